Imports System.IO
Imports System.Threading
Imports System.Text
Imports System.Text.RegularExpressions

' Simple class to detect if we are the first instance of our application.
' It creates a file with our current PID in a application data subfolder.
' On subsequent runs we will check for existence of the file and check if the
' PID is still valid. If yes we know there is still a previous instance running.
Namespace [Shared].Util

''' <summary>
''' A lock file stores the owner's PID and process name. A lock whose process is gone, has another
''' name or started after the lock was written is taken over.
''' </summary>
Public Class BxSingleInstanceController
    Implements IDisposable


    Public Event ArgumentsReceived As EventHandler(Of BxStringCollectionEventArgs)
    Private ReadOnly _manufacturerDir As String

    Private ReadOnly _applicationDataDir As String
    Private ReadOnly _lockFilePath As String

    Private WithEvents _w As FileSystemWatcher

    Private _isFirstInstance As Boolean = False
    Private _isInitialized As Boolean = False

    Private _lockProcessId As Integer
    Private _lockProcessName As String

    'Arguments passing;

    Private Sub EnsureDirectoriesExists()
        If Not IO.Directory.Exists(_applicationDataDir) Then
            If Not IO.Directory.Exists(_manufacturerDir) Then
                IO.Directory.CreateDirectory(_manufacturerDir)
            End If
            IO.Directory.CreateDirectory(_applicationDataDir)
        End If
    End Sub

    Private Sub SetupArgumentsIPC()
        'clean up all left over files
        For Each F In IO.Directory.GetFiles(_applicationDataDir, "*.args")
            IO.File.Delete(F)
        Next

        'Watch for incoming files with args
        _w = New FileSystemWatcher(_applicationDataDir)
        _w.Path = _applicationDataDir
        _w.NotifyFilter = NotifyFilters.FileName Or
                          NotifyFilters.DirectoryName Or
                          NotifyFilters.Size Or
                          NotifyFilters.LastWrite Or
                          NotifyFilters.LastAccess Or
                          NotifyFilters.CreationTime
        _w.EnableRaisingEvents = True
    End Sub

    Public Sub New(Optional lockName As String = "instance.lock")
        'fetches data directory
        Dim appData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

        ' Roaming AppData\CompanyName\ProductName, so products of the same company share the
        ' parent folder.
        _manufacturerDir = Path.Combine(appData, My.Application.Info.CompanyName)
        _applicationDataDir = Path.Combine(_manufacturerDir, My.Application.Info.ProductName)
        _lockFilePath = Path.Combine(_applicationDataDir, lockName)


        EnsureDirectoriesExists()


    End Sub

    Private Sub CreateLockFile()
        If System.IO.File.Exists(_lockFilePath) Then
            IO.File.Delete(_lockFilePath)
        End If

        IO.File.WriteAllText(_lockFilePath, LockFileText())
    End Sub

    ' The format "ID=<pid>:ProcessName=<name>" must match the pattern read back in
    ' ReadMetadataFromLockfile.
    Private Shared Function LockFileText() As String
        Dim curentProcess As Process = Process.GetCurrentProcess
        Return "ID=" & curentProcess.Id & ":ProcessName=" & curentProcess.ProcessName
    End Function

    Private Function TryCreateLockFileExclusive() As Boolean
        Dim content As Byte() = Encoding.UTF8.GetBytes(LockFileText())
        Try
            Using fs As New FileStream(_lockFilePath, FileMode.CreateNew, FileAccess.Write, FileShare.Read)
                fs.Write(content, 0, content.Length)
            End Using
        Catch ex As IOException When IO.File.Exists(_lockFilePath)
            Return False
        End Try
        Return True
    End Function

    Private Function ReadMetadataFromLockfile() As Boolean


        Dim m As Match = System.Text.RegularExpressions.Regex.Match(IO.File.ReadAllText(_lockFilePath), "ID=(?<id>\d+):ProcessName=(?<name>.*)")

        If m.Success Then
            _lockProcessId = Integer.Parse(m.Groups("id").Value)
            _lockProcessName = m.Groups("name").Value
        Else
            ' Unreadable content marks the lock as stale and returns False.
            _lockProcessId = -1
            _lockProcessName = "INVALID"
        End If

        Return m.Success
    End Function

    Private Function LockProcessExists() As Boolean
        Dim result As Boolean = False

        Try
            Dim p As Process = Process.GetProcessById(_lockProcessId)
            If p IsNot Nothing Then
                ' The name and a start before the lock was written keep a reused PID from counting
                ' as the owner. A process named mono-sgen also counts.
                If (p.ProcessName = _lockProcessName OrElse p.ProcessName = "mono-sgen") AndAlso p.StartTime <= IO.File.GetLastWriteTime(_lockFilePath) Then
                    result = True
                End If
            End If
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    Public Function IsFirstInstance() As Boolean
        ' The result is cached, so only the first call touches the lock file or starts the
        ' watcher.
        If _isInitialized Then
            Return _isFirstInstance
        End If

        Dim result As Boolean
        If Not IO.File.Exists(_lockFilePath) Then
            If TryCreateLockFileExclusive() Then
                SetupArgumentsIPC()
                result = True
            Else
                result = False
            End If
        ElseIf ReadMetadataFromLockfile() AndAlso LockProcessExists() Then
            result = False
        Else
            'if we end up here, we can re-use the existing lock file for the current process
            CreateLockFile()
            SetupArgumentsIPC()
            result = True
        End If

        _isFirstInstance = result
        _isInitialized = True
        Return result

    End Function

    ''' <summary>
    ''' Each argument becomes one LF-terminated line; {"a","b"} gives "a\nb\n". An empty list writes
    ''' nothing.
    ''' </summary>
    Public Sub SendArgumentsToRunningInstance(args As IList(Of String))

        Try

            Dim myFileContent As String = ""
            If args.Count > 0 Then


                For Each arg As String In args
                    myFileContent &= arg & vbLf
                Next

                Dim tempFilename As String = IO.Path.Combine(_applicationDataDir, String.Format("{0:yyyyMMdd-hhmmssfff}.temp", Now))

                'file need to be written
                Dim bArgs As Byte() = Encoding.UTF8.GetBytes(myFileContent)

                ' The file is written under a .temp name and then renamed, so the watcher sees an
                ' .args file only when it is complete.
                Using tempFileStream As FileStream = New FileStream(tempFilename, FileMode.Append, FileAccess.Write, FileShare.Read)
                    tempFileStream.Write(bArgs, 0, bArgs.Length)
                End Using
                IO.File.Move(tempFilename, IO.Path.ChangeExtension(tempFilename, ".args"))
            End If

        Catch ex As Exception
            ' Errors are shown in a message box instead of being thrown.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

#Region "IDisposable Support"
    Private _disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me._disposedValue Then
            If disposing Then
                ' Only the first instance deletes the lock and stops the watcher; a second
                ' instance leaves the owner's lock in place.
                If _isInitialized Then
                    If IsFirstInstance() Then
                        System.IO.File.Delete(_lockFilePath)
                        ' hier zerstörern
                        If _w IsNot Nothing Then
                            _w.EnableRaisingEvents = False
                            _w.Dispose()
                        End If
                    End If
                End If
            End If
        End If
        Me._disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


    Private Sub _w_Created(sender As Object, e As FileSystemEventArgs) Handles _w.Created
        If e.FullPath.EndsWith(".args") Then
            LoadAndProcessArguments(e.FullPath)
        End If
    End Sub

    Private Sub _w_Changed(sender As Object, e As FileSystemEventArgs) Handles _w.Changed


    End Sub

    Private Sub _w_Renamed(sender As Object, e As RenamedEventArgs) Handles _w.Renamed
        If e.FullPath.EndsWith(".args") Then LoadAndProcessArguments(e.FullPath)
    End Sub

    'In a thread!
    Private Sub LoadAndProcessArguments(filePath As String)
        Dim pingPongCounter As Int32 = 0
        Dim success As Boolean = False
        Dim args As String() = Nothing


        ' Gives the writer a moment. The loop then tries at once, without delay, until one read
        ' succeeds or six reads fail; after that the arguments are dropped.
        Thread.Sleep(10)
        Do
            Try
                Using fs As FileStream = New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    'we are able to read
                    If fs.Length > 0 Then
                        Dim bytes(0 To Math.Max(fs.Length - 1, 0)) As Byte
                        fs.Read(bytes, 0, bytes.Length)
                        ' The last byte, the trailing LF, is dropped before splitting, so "a\nb\n"
                        ' gives {"a","b"}. An empty file raises no event.
                        args = Split(Encoding.UTF8.GetString(bytes, 0, bytes.Length - 1), vbLf)
                    End If
                End Using
                success = True
            Catch ex As Exception
                'we can't read now
                pingPongCounter += 1
            End Try
        Loop Until success Or pingPongCounter > 5


        ' The .args file is not deleted here; the next first instance removes it at startup.
        If args IsNot Nothing Then
            'do it
            RaiseEvent ArgumentsReceived(Me, New BxStringCollectionEventArgs(args))
        End If
    End Sub
End Class

End Namespace
