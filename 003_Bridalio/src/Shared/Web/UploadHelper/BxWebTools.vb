' Builds and sends multipart/form-data requests from form fields and file streams. Upload turns
' each form value into a BxStringMimePart and each BxUploadFile into a BxStreamMimePart. It then
' asks every part for its header and size through GenerateHeaderFooterData to fix ContentLength in
' advance. Finally it streams the headers, the data, a line break per part and the closing
' boundary. Each part's stream is disposed after it is written, and on any exception all part and
' file streams are disposed before the exception is rethrown.
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Text

Namespace [Shared].Web.UploadHelper

Public Class BxHttpUploadHelper

    ''' <summary>
    ''' Creates the request from a URL and returns the reply body as text, disposing the response
    ''' stream.
    ''' </summary>
    Public Shared Function Upload(ByVal url As String, ByVal files() As BxUploadFile, ByVal formdata As System.Collections.Specialized.NameValueCollection) As String
        Using postresp As System.IO.Stream = _
            Upload(CType(WebRequest.Create(url), HttpWebRequest), files, formdata).GetResponseStream

            Using respreader As New StreamReader(postresp)
                Return respreader.ReadToEnd()
            End Using
        End Using
    End Function

    Public Shared Function Upload(ByVal req As HttpWebRequest, ByVal files() As BxUploadFile, ByVal formdata As System.Collections.Specialized.NameValueCollection) As HttpWebResponse
        Dim mimeParts As New List(Of BxMimePart)
        Try
            'add form data parts
            For Each key As String In formdata
                Dim part As New BxStringMimePart
                part.Headers("Content-Disposition") = "form-data; name=""" & key & """"
                part.StringData = formdata(key)
                mimeParts.Add(part)
            Next

            'add files parts
            Dim filecount As Integer = 0
            For Each file As BxUploadFile In files
                Dim part As New BxStreamMimePart
                ' Only unnamed files consume the counter, so files named Nothing, "x", Nothing
                ' become file0, x, file1. The generated name is written back into the caller's
                ' BxUploadFile.
                If String.IsNullOrEmpty(file.FieldName) Then
                    file.FieldName = "file" & filecount
                    filecount += 1
                End If

                part.Headers("Content-Disposition") = "form-data; name=""" & file.FieldName & """; filename=""" & file.FileName & """"
                part.Headers("Content-Type") = file.ContentType
                part.SetStream(file.Data)
                mimeParts.Add(part)
            Next

            Dim boundary As String = "----------" & DateTime.Now.Ticks.ToString("x")
            req.ContentType = "multipart/form-data; boundary=" & boundary
            req.Method = "POST"

            Dim footer() As Byte = System.Text.UTF8Encoding.UTF8.GetBytes("--" & boundary & "--" & vbCrLf)
            Dim contentLength As Long = 0
            ' This must run before writing, because GenerateHeaderFooterData also fills the Header
            ' bytes that the write loop sends. HttpWebRequest requires the body to be exactly
            ' ContentLength bytes, so every part's Data must report its true Length.
            For Each part As BxMimePart In mimeParts
                contentLength += part.GenerateHeaderFooterData(boundary)
            Next

            req.ContentLength = contentLength + footer.Length

            Dim buffer(8192 - 1) As Byte
            Dim newline() As Byte = System.Text.Encoding.UTF8.GetBytes(vbCrLf)
            Dim actualcontentsize As Long = 0
            Using reqst As System.IO.Stream = req.GetRequestStream()
                For Each part As BxMimePart In mimeParts
                    reqst.Write(part.Header, 0, part.Header.Length)
                    actualcontentsize += part.Header.Length
                    Dim size As Integer
                    Do
                        ' Copies the stream in 8 KB chunks from its current position until Read
                        ' returns 0.
                        size = part.Data.Read(buffer, 0, buffer.Length)
                        If size > 0 Then
                            reqst.Write(buffer, 0, size)
                            actualcontentsize += size
                        End If
                    Loop While size <> 0
                    ' The stream is disposed as soon as it has been sent, so file handles also
                    ' close on success.
                    part.Data.Dispose()

                    reqst.Write(newline, 0, newline.Length)
                    actualcontentsize += newline.Length
                Next
                reqst.Write(footer, 0, footer.Length)
                ' Compares the bytes written for all parts against the precomputed total, with the
                ' footer excluded on both sides. They differ when a stream yields a byte count
                ' other than its Length, for example a stream not positioned at its start.
                If actualcontentsize <> contentLength Then
                    Debugger.Break()
                End If
            End Using
            Return CType(req.GetResponse(), HttpWebResponse)
        Catch ex As Exception
            'make sure to close all attached streams.
            For Each part As BxMimePart In mimeParts
                If part.Data IsNot Nothing Then
                    part.Data.Dispose()
                End If
            Next
            'file streams not yet wrapped in a part are closed as well.
            If files IsNot Nothing Then
                For Each upfile As BxUploadFile In files
                    If upfile IsNot Nothing AndAlso upfile.Data IsNot Nothing Then
                        upfile.Data.Dispose()
                    End If
                Next
            End If
            Throw ex
        End Try
    End Function
End Class


Public MustInherit Class BxMimePart
    Private myHeaders As System.Collections.Specialized.NameValueCollection = New System.Collections.Specialized.NameValueCollection()

    Private myHeader As Byte()

    Public ReadOnly Property Headers() As System.Collections.Specialized.NameValueCollection
        Get
            Return myHeaders
        End Get
    End Property

    Public ReadOnly Property Header() As Byte()
        Get
            Return myHeader
        End Get
    End Property

    Public MustOverride ReadOnly Property Data() As System.IO.Stream

    ''' <summary>
    ''' Writes "--", the boundary, one "Key: value" line per header and then a blank line, encoded
    ''' as UTF-8 so that non-ASCII file names are counted in bytes. AppendLine uses
    ''' Environment.NewLine, while Upload writes the line after each part's data as CRLF. Example:
    ''' 120 header bytes and 1000 data bytes return 1122, the 2 being that trailing CRLF.
    ''' </summary>
    Public Function GenerateHeaderFooterData(ByVal boundery As String) As Long
        Dim sb As New StringBuilder()
        sb.Append("--")
        sb.Append(boundery)
        sb.AppendLine()

        For Each key As String In Headers.AllKeys
            sb.Append(key)
            sb.Append(": ")
            sb.AppendLine(Headers(key))
        Next

        sb.AppendLine()

        myHeader = System.Text.UTF8Encoding.UTF8.GetBytes(sb.ToString())
        Return Header.Length + Data.Length + 2
    End Function
End Class

''' <summary>
''' Wraps a stream supplied by the caller; Upload takes ownership of it and disposes it.
''' </summary>
Public Class BxStreamMimePart
    Inherits BxMimePart

    Private myData As Stream

    Public Sub New()
    End Sub

    Public Overrides ReadOnly Property Data() As System.IO.Stream
        Get
            Return myData
        End Get
    End Property


    Public Sub SetStream(ByVal value As Stream)
        myData = value
    End Sub
End Class

Public Class BxStringMimePart
    Inherits BxMimePart

    Private myData As Stream

    Public Sub New()
    End Sub

    Public Overrides ReadOnly Property Data() As System.IO.Stream
        Get
            Return myData
        End Get
    End Property

    ''' <summary>
    ''' Each assignment encodes the text as UTF-8 into a new MemoryStream. A Nothing value makes
    ''' GetBytes throw ArgumentNullException, and a part that is never assigned has Data Nothing,
    ''' which GenerateHeaderFooterData cannot measure.
    ''' </summary>
    Public WriteOnly Property StringData() As String
        Set(ByVal value As String)
            myData = New System.IO.MemoryStream(System.Text.UTF8Encoding.UTF8.GetBytes(value))
        End Set
    End Property
End Class

Public Class BxUploadFile
    Private myData As System.IO.Stream
    Public ReadOnly Property Data() As System.IO.Stream
        Get
            Return myData
        End Get
    End Property

    Private myFileName As String
    Public ReadOnly Property FileName() As String
        Get
            Return myFileName
        End Get
    End Property

    Private myFieldname As String
    Public Property FieldName() As String
        Get
            Return myFieldname
        End Get
        Set(ByVal value As String)
            myFieldname = value
        End Set
    End Property

    Private myContentType As String
    Public ReadOnly Property ContentType() As String
        Get
            Return myContentType
        End Get
    End Property

    ''' <summary>
    ''' The stream is read from its current position and must support Length, since the upload
    ''' measures it before sending.
    ''' </summary>
    Public Sub New(ByVal aStream As System.IO.Stream, ByVal aFilename As String, ByVal aFieldname As String, ByVal aContentType As String)
        myData = aStream
        myFileName = aFilename
        myFieldname = aFieldname
        myContentType = aContentType
    End Sub

    Public Sub New(ByVal aFilename As String, ByVal aFieldname As String, ByVal aContentType As String)
        Me.New(File.OpenRead(aFilename), IO.Path.GetFileName(aFilename), aFieldname, aContentType)
    End Sub

    Public Sub New(ByVal aFileName As String)
        ' Opens the file for reading immediately and uses only its name part as FileName. It
        ' leaves FieldName Nothing so that Upload assigns fileN, and it sends the file as
        ' application/octet-stream. File.OpenRead throws if the file cannot be opened.
        Me.New(aFileName, Nothing, "application/octet-stream")
    End Sub
End Class

End Namespace
