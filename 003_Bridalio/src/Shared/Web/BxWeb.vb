' Sends form posts and single-file uploads over HTTP and wraps the outcome in a BxWebResponse.
' Both senders time the exchange with a Stopwatch. Each turns any WebException into a response
' whose WebError is set, including error status codes, timeouts and connection failures, so
' callers test WebError instead of catching. Other exceptions propagate. PostData encodes the form
' itself, while UploadFile hands the multipart work to BxHttpUploadHelper.
Imports Bridalio.Shared.Web.UploadHelper
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Collections.Specialized

Namespace [Shared].Web
Public Class BxWebResponse
    Private myWebError As System.Net.WebException
    Public ReadOnly Property WebError() As System.Net.WebException
        Get
            Return myWebError
        End Get
    End Property

    Private myResponseDocument As String
    Public ReadOnly Property ResponseDocument() As String
        Get
            Return myResponseDocument
        End Get
    End Property

    Private myStatus As HttpStatusCode
    Public ReadOnly Property Status() As HttpStatusCode
        Get
            Return myStatus
        End Get
    End Property

    Private myServer As String
    Public ReadOnly Property Server() As String
        Get
            Return myServer
        End Get
    End Property

    Private myStatusDescription As String
    Public ReadOnly Property StatusDescription() As String
        Get
            Return myStatusDescription
        End Get
    End Property

    Private myUrl As String
    Public ReadOnly Property Url() As String
        Get
            Return myUrl
        End Get
    End Property

    Private myElapsedTime As TimeSpan
    Public ReadOnly Property ElapsedTime() As TimeSpan
        Get
            Return myElapsedTime
        End Get
    End Property

    Public Sub New(ByVal aStatus As HttpStatusCode, ByVal aDocument As String, ByVal aServer As String, ByVal aStatusDescription As String, ByVal aUrl As String, ByVal aElapsedTime As TimeSpan)
        myStatus = aStatus
        myResponseDocument = aDocument
        myServer = aServer
        myStatusDescription = aStatusDescription
        myUrl = aUrl
        myElapsedTime = aElapsedTime
        myWebError = Nothing
    End Sub

    ''' <summary>
    ''' In this failure form, Status is set to BadRequest whatever actually happened and Url stays
    ''' Nothing. ResponseDocument ends up holding the exception message, replacing the empty string
    ''' assigned above.
    ''' </summary>
    Public Sub New(ByVal aException As System.Net.WebException, ByVal aElapsedTime As TimeSpan)
        myStatus = System.Net.HttpStatusCode.BadRequest
        myResponseDocument = String.Empty
        myServer = String.Empty
        myStatusDescription = "WebException was raised"
        myElapsedTime = aElapsedTime
        myWebError = aException
        myResponseDocument = aException.Message
    End Sub
End Class

Public Class BxWeb
    ''' <summary>
    ''' Joins the non-empty pairs as key=value with "&amp;", inserting keys and values as they are;
    ''' for example, a="1", b="", c="x" gives "a=1&amp;c=x". A key holding several values yields
    ''' them comma-separated, as the NameValueCollection indexer does.
    ''' </summary>
    Private Shared Function PreparePostData(ByVal value As NameValueCollection) As String
        Dim list As New List(Of String)
        For Each key As String In value.AllKeys
            If Not String.IsNullOrEmpty(value(key)) Then
                list.Add(String.Format("{0}={1}", key, value(key)))
            End If
        Next

        Dim val As String = Join(list.ToArray, "&")
        If val Is Nothing Then
            val = String.Empty
        End If

        Return val
    End Function

    Public Shared Function PostData(ByVal url As String, ByVal data As NameValueCollection, Optional ByVal proxy As IWebProxy = Nothing) As BxWebResponse
        Dim timer As Stopwatch = New Stopwatch()
        Try
            timer.Start()

            ' This is thrown inside the Try but not caught there, because only WebException is
            ' handled, so an empty URL reaches the caller as an exception.
            If String.IsNullOrEmpty(url) Then
                Throw New ArgumentException("url is Null or Empty", "url")
            End If
            url = url.Trim()

            Dim postdatastr As String = PreparePostData(data)
            ' ContentLength counts these bytes, which are sent as they are: a writer would put the
            ' encoding's preamble (UTF-8's byte order mark under Mono) in front of them.
            Dim postdatabin() As Byte = System.Text.Encoding.Default.GetBytes(postdatastr)

            Dim httpWReq As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            httpWReq.Method = "Post"
            httpWReq.ContentType = "application/x-www-form-urlencoded"
            httpWReq.ContentLength = postdatabin.Length
            ' Timeout is in milliseconds, so this is 50 seconds. When no proxy is passed, Proxy is
            ' set to Nothing, which makes the request connect directly instead of using the system
            ' default proxy.
            httpWReq.Timeout = 50000
            httpWReq.Proxy = proxy

            Using requestStream As Stream = httpWReq.GetRequestStream()
                requestStream.Write(postdatabin, 0, postdatabin.Length)
            End Using

            Dim response As HttpWebResponse = CType(httpWReq.GetResponse(), HttpWebResponse)

            Dim responseString As String = String.Empty

            Using rstream As IO.Stream = response.GetResponseStream()
                Using sr As New IO.StreamReader(rstream)
                    responseString = sr.ReadToEnd()
                End Using
            End Using

            timer.Stop()

            Return New BxWebResponse(response.StatusCode, responseString, response.Server, response.StatusDescription, response.ResponseUri.ToString, timer.Elapsed)
        Catch ex As WebException
            timer.Stop()
            If ex.Response IsNot Nothing Then
                ex.Response.Close()
            End If
            Return New BxWebResponse(ex, timer.Elapsed)
        End Try
    End Function

    Public Shared Function UploadFile(ByVal url As String, ByVal filePath As String, Optional ByVal formdata As NameValueCollection = Nothing) As BxWebResponse
        Dim timer As Stopwatch = New Stopwatch()
        ' Timing starts before the request is created, so ElapsedTime also covers building and
        ' sending the multipart body.
        timer.Start()

        Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)

        ' The file is opened here, outside the Try, so a missing or unreadable file throws
        ' straight to the caller instead of becoming a failed response.
        Dim files() As BxUploadFile = _
            {New BxUploadFile(filePath)}

        ' An empty collection is substituted because the helper enumerates formdata without a null
        ' check.
        If formdata Is Nothing Then
            formdata = New NameValueCollection()
        End If

        Try
            Dim result As HttpWebResponse = BxHttpUploadHelper.Upload(request, files, formdata)

            Dim responseString As String = ""
            Using respstream As Stream = result.GetResponseStream()
                Using respreader As New StreamReader(respstream)
                    responseString = respreader.ReadToEnd()
                End Using
            End Using
            timer.Stop()

            Return New BxWebResponse(result.StatusCode, responseString, result.Server, result.StatusDescription, result.ResponseUri.ToString, timer.Elapsed)
        Catch ex As WebException
            timer.Stop()
            If ex.Response IsNot Nothing Then
                ex.Response.Close()
            End If
            Return New BxWebResponse(ex, timer.Elapsed)
        End Try
    End Function

End Class
End Namespace
