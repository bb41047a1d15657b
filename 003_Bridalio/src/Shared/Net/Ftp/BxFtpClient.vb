Imports System.IO
Imports System.Net

Namespace [Shared].Net.Ftp
	''' <summary>
	''' Static helpers each send one FTP command on their own connection. An instance runs at most
	''' one background upload at a time, guarded by Busy.
	''' </summary>
	Public Class BxFtpClient
		Implements IDisposable

        Private myIsBusy As Boolean

        Public ReadOnly Property Busy As Boolean
            Get
                Return myIsBusy
            End Get
        End Property

        ''' <summary>
        ''' will request the directory listing of the Ftp-Folder, and return the parsed directory information
        ''' </summary>
        ''' <param name="url"></param>
        ''' <param name="credentials"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function ListFtpDirectory(ByVal url As String, ByVal credentials As NetworkCredential) As BxFtpFolderInfo
            Dim Request = DirectCast(WebRequest.Create(url), FtpWebRequest)
            Request.Credentials = credentials
            ' With no proxy, the request goes straight to the server and ignores the system proxy
            ' settings. With KeepAlive off, the control connection closes after each command.
            Request.Proxy = Nothing
            Request.KeepAlive = False
            Request.Method = "LIST"

            Dim rawData As String = ""
            ' Errors such as a missing folder or bad credentials raise WebException here. They are
            ' not caught, so they reach the caller.
            Dim response = DirectCast(Request.GetResponse, FtpWebResponse)
            Using stream = response.GetResponseStream
                Using reader = New StreamReader(stream)
                    rawData = reader.ReadToEnd
                End Using
            End Using
            response.Close()

            ' The raw LIST text is split into folders and files by BxFtpFolderInfo. The url must
            ' be an absolute URI, because it is parsed again there.
            Return New BxFtpFolderInfo(url, rawData)
        End Function

        ''' <summary>
        ''' will create a ftp - directory - return true on success or false in case of error.
        ''' </summary>
        ''' <param name="url"></param>
        ''' <param name="credentials"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CreateFtpDirectory(ByVal url As String, ByVal credentials As NetworkCredential) As Boolean
            Dim request = DirectCast(WebRequest.Create(url), FtpWebRequest)
            request.Credentials = credentials
            request.Proxy = Nothing
            request.KeepAlive = False
            request.Method = "MKD"
            Dim TriumphantSuccess As Boolean = False
            'Create Directory
            Try
                Dim response = DirectCast(request.GetResponse, FtpWebResponse)
                ' Only status 257 (PathnameCreated) counts as success. Any exception, for example
                ' because the folder already exists, yields False.
                TriumphantSuccess = (response.StatusCode = FtpStatusCode.PathnameCreated)
                response.Close()
            Catch ex As Exception
                TriumphantSuccess = False
            End Try
            Return TriumphantSuccess
        End Function

        ''' <summary>
        ''' will delete a ftp - directory , returns true if successful or false in case of error, you can also use this to check if a folder exist or not
        ''' </summary>
        ''' <param name="url"></param>
        ''' <param name="credentials"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function DeleteFtpDirectory(ByVal url As String, ByVal credentials As NetworkCredential) As Boolean
            Dim request = DirectCast(WebRequest.Create(url), FtpWebRequest)
            request.Credentials = credentials
            request.Proxy = Nothing
            request.KeepAlive = False
            request.Method = "RMD"
            Dim TriumphantSuccess As Boolean = False
            'Delete Directory
            Try
                Dim response = DirectCast(request.GetResponse, FtpWebResponse)
                ' Only status 250 (FileActionOK) counts as success. A folder that does not exist
                ' raises WebException and also yields False.
                TriumphantSuccess = (response.StatusCode = FtpStatusCode.FileActionOK)
                response.Close()
            Catch ex As WebException
                'Exception is also returned if directory does not exist so TriumphantSuccess will remain false
            Catch ex As Exception
                TriumphantSuccess = False
            End Try
            Return TriumphantSuccess
        End Function

        ''' <summary>
        ''' will delete a file on the ftp server
        ''' </summary>
        ''' <param name="url"></param>
        ''' <param name="credentials"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function DeleteFtpFile(ByVal url As String, ByVal credentials As NetworkCredential) As Boolean
            Dim request = DirectCast(WebRequest.Create(url), FtpWebRequest)
            request.Credentials = credentials
            request.Proxy = Nothing
            request.KeepAlive = False
            request.Method = "DELE"
            Dim TriumphantSuccess As Boolean = False
            'Delete File
            Try
                Dim response = DirectCast(request.GetResponse, FtpWebResponse)
                ' A missing file yields False, the same as any other failure, so the result cannot
                ' tell the two apart.
                TriumphantSuccess = (response.StatusCode = FtpStatusCode.FileActionOK)
                response.Close()
            Catch ex As WebException
                'Exception is also returned if file does not exist so TriumphantSuccess will remain false
            Catch ex As Exception
                TriumphantSuccess = False
            End Try
            Return TriumphantSuccess
        End Function

#Region "Upload"

#Region "Upload Events"
#Region "UploadFileComplete"
        Public Event UploadFileComplete As System.Net.UploadFileCompletedEventHandler
#End Region
#Region "UploadProgressChanged"
        Public Event UploadProgressChanged As EventHandler(Of BxFtpUploadProgessChangedEventArgs)
#End Region
#End Region

#Region "Upload Properties"
        Private WithEvents myUploadClient As WebClient
#End Region

#Region "Upload"
        ''' <summary>
        ''' These fields hold the values of the upload most recently started by this instance.
        ''' </summary>
        Private UploadStartTime As DateTime
        Private UploadFtpUri As String
        Private UploadCredentials As NetworkCredential
        Private UploadedBytesTotal As Long
        Public Sub UploadFileAsync(ByVal localFile As String, ByVal serverFtpUri As String, ByVal credentials As NetworkCredential)

            ' A second upload is rejected, not queued. Callers check Busy first.
            If myIsBusy Then
                Throw New NotSupportedException("multiple Uploads are not supported. Please Check the Busy Property first")
            End If

            Dim uploadUri As New Uri(serverFtpUri)

            ' Busy is set before the upload starts and cleared only in the completion handler.
            myIsBusy = True

            ' The client is created on first use and reused for later uploads, so its event
            ' handlers stay attached.
            If myUploadClient Is Nothing Then
                myUploadClient = New WebClient()
            End If
            myUploadClient.Proxy = Nothing
            myUploadClient.Credentials = credentials
            UploadStartTime = Now
            UploadCredentials = credentials
            UploadFtpUri = serverFtpUri
            UploadedBytesTotal = 0
            ' WebClient raises its progress and completion events through the synchronization
            ' context of the starting thread. Started from a form, the handlers below run on the
            ' UI thread.
            myUploadClient.UploadFileAsync(uploadUri, localFile)
        End Sub

        Private Sub myUploadClient_UploadFileCompleted(ByVal sender As Object, ByVal e As System.Net.UploadFileCompletedEventArgs) Handles myUploadClient.UploadFileCompleted
            ' Cleanup is offered only if at least one byte was reported sent, since only then can
            ' a partial file be on the server.
            If e.Cancelled = True AndAlso UploadedBytesTotal > 0 Then
                'delete file...
                If MsgBox("Der Upload wurde abgebrochen. Soll die bereits auf den Server Übertragende Datei gelöscht werden?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    If Not DeleteFtpFile(UploadFtpUri, UploadCredentials) Then
                        MsgBox("Die Datei konnte auf dem Server nicht gelöscht werden.", MsgBoxStyle.Critical)
                    End If
                End If
            End If
            ' The event is raised while Busy is still True. Starting a new upload from inside this
            ' handler therefore throws.
            RaiseEvent UploadFileComplete(Me, e)
            myIsBusy = False
        End Sub

        Private Sub myUploadClient_UploadProgressChanged(ByVal sender As Object, ByVal e As System.Net.UploadProgressChangedEventArgs) Handles myUploadClient.UploadProgressChanged

            ' Kept so the completion handler can tell whether anything reached the server.
            UploadedBytesTotal = e.BytesSent

            Dim elapsedSeconds = Now.Subtract(UploadStartTime).TotalMilliseconds / 1000
            Dim sentBytesPerSecond As Double
            ' The first callback can arrive with no measurable elapsed time, and this guard keeps
            ' it from dividing by zero.
            If elapsedSeconds <> 0 Then
                ' The value is bytes per second. For example, 5,242,880
                ' bytes after 10 s gives 524,288.
                sentBytesPerSecond = e.BytesSent / elapsedSeconds
            Else
                sentBytesPerSecond = 0
            End If
            Dim myProgressEvent As New BxFtpUploadProgessChangedEventArgs(e.TotalBytesToSend, e.BytesSent, sentBytesPerSecond)
            RaiseEvent UploadProgressChanged(Me, myProgressEvent)
        End Sub

        Public Sub CancelAsyncUpload()
            ' The client exists whenever Busy is True, so it is never Nothing here.
            If Busy Then
                myUploadClient.CancelAsync()
            End If
        End Sub

#End Region

#End Region
#Region "IDisposable Support"
        Private disposedValue As Boolean ' So ermitteln Sie überflüssige Aufrufe.

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    If myUploadClient IsNot Nothing Then
                        myUploadClient.Dispose()
                    End If
                End If
            End If
            Me.disposedValue = True
        End Sub

        ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Ändern Sie diesen Code nicht. Fügen Sie oben in "Dispose(ByVal disposing As Boolean)" Bereinigungscode ein.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

#End Region

    End Class
End Namespace
