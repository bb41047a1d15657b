' Runs asynchronous string and file downloads through WebClient instances, each kept in a shared
' collection from start until its completion handler removes it. Every download first checks for a
' TCP connection to a fixed host on port 80 and gives up after showing a message box if that
' fails. Progress and completion from any client are raised again as this object's own events,
' with itself as sender. Listeners can only tell clients apart by the user token on file
' downloads. DownloadInWork and StopDownload act on every client still in the collection.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices
Imports System.Net
Imports Bridalio.Localizer
Imports Bridalio.Shared

Namespace Windows.Forms
<ComVisible(True)> _
   Public Class BxDownloader

    Public Event DownloadProgressEvent(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
    Public Event DownloadFileCompletedEvent(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    Public Event DownloadStringCompletedEvent(ByVal sender As Object, ByVal e As System.Net.DownloadStringCompletedEventArgs)

    Private WebClientCollection As New ObjectModel.Collection(Of WebClient)

    ''' <summary>
    ''' True while any tracked client is still busy; false when the collection is empty.
    ''' </summary>
    Public ReadOnly Property DownloadInWork() As Boolean
        Get
            For Each oWebClient As WebClient In WebClientCollection
                If oWebClient.IsBusy Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Cancellation is asynchronous: each client stays in the collection until its completed
    ''' handler runs, with Cancelled set in the event args.
    ''' </summary>
    Public Sub StopDownload()
        For Each oWebClient As WebClient In WebClientCollection
            oWebClient.CancelAsync()
        Next
    End Sub

    ''' <summary>
    ''' Succeeds if a TCP connection to port 80 opens. Any failure shows a localized message
    ''' formatted with the host name and returns False.
    ''' </summary>
    Public Function CheckForInternetConnectionToBriviTo() As Boolean
        Dim dNow As Date = Now()
        Try

            Dim oTcp As New System.Net.Sockets.TcpClient("www.shop.example", 80)
            oTcp.Close()
            Return True
        Catch ex As Exception
            MsgBox(String.Format(StringProvider.Strings.Web.InternetConnectionFailed, "www.shop.example"))
            Return False
        End Try
    End Function

    Public Sub DownloadWebUrlToString(ByVal Url As String)
        If Not CheckForInternetConnectionToBriviTo() Then Exit Sub
        Try
            Dim oWebClient As New WebClient
            AddHandler oWebClient.DownloadProgressChanged, AddressOf DownloadProgressChanged
            AddHandler oWebClient.DownloadStringCompleted, AddressOf DownloadStringCompleted
            WebClientCollection.Add(oWebClient)

            oWebClient.DownloadStringAsync(New Uri(Url))
        Catch ex As Exception
            BxMsgBox.ShowDialog(ex.Message)
        End Try
    End Sub

    Public Sub DownloadWebUrlToFile(ByVal Url As String, ByVal FileName As String, ByVal UserToken As String)
        If Not CheckForInternetConnectionToBriviTo() Then Exit Sub
        Dim oWebClient As New WebClient
        Try
            AddHandler oWebClient.DownloadProgressChanged, AddressOf DownloadProgressChanged
            AddHandler oWebClient.DownloadFileCompleted, AddressOf DownloadFileCompleted
            WebClientCollection.Add(oWebClient)

            oWebClient.DownloadFileAsync(New Uri(Url), FileName, UserToken)
        Catch ex As Exception
            ' A malformed URL or a file name of Nothing throws before the download starts. It is
            ' reported as a completed download with that error, which also drops the client.
            DownloadFileCompleted(oWebClient, New System.ComponentModel.AsyncCompletedEventArgs(ex, False, UserToken))
        End Try
    End Sub

    Private Sub DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
        RaiseEvent DownloadProgressEvent(Me, e)
    End Sub

    Private Sub DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        ' TryCast yields Nothing for a sender that is not a WebClient, and removing Nothing from
        ' the collection changes nothing.
        WebClientCollection.Remove(TryCast(sender, WebClient))
        RaiseEvent DownloadFileCompletedEvent(Me, e)
    End Sub

    Private Sub DownloadStringCompleted(ByVal sender As Object, ByVal e As System.Net.DownloadStringCompletedEventArgs)
        WebClientCollection.Remove(TryCast(sender, WebClient))
        RaiseEvent DownloadStringCompletedEvent(Me, e)
    End Sub

    ''' <summary>
    ''' Sends a HEAD request with a five-second timeout and parses the first Content-Length header.
    ''' No connection, a missing header, a value too large for Integer or any other error yields 0.
    ''' </summary>
    Public Function GetUrlFileSize(ByVal Uri As String) As Integer
        If Not CheckForInternetConnectionToBriviTo() Then Return 0

        Try
            Dim oWebClient = New WebClient()
            Dim webReq As HttpWebRequest
            webReq = CType(WebRequest.Create(Uri), HttpWebRequest)
            webReq.Timeout = 5000
            webReq.Method = "HEAD"
            GetUrlFileSize = CInt(Number.BxValPlus(webReq.GetResponse.Headers.GetValues("Content-Length")(0)))
        Catch
            Return 0
        End Try
    End Function

End Class
End Namespace
