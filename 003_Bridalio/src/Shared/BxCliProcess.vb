Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Text

Namespace [Shared]
    ''' <summary>
    ''' Runs a console program on a BackgroundWorker. Its standard output is passed on in chunks
    ''' through StdOutputReceived, and Exits follows once it has ended.
    ''' </summary>
    Public Class BxCliProcess
        Inherits Component

        ''' <summary>
        ''' UInteger values are not CLS-compliant, hence the attribute. The values are those of the
        ''' Win32 SW_ constants.
        ''' </summary>
        <CLSCompliant(False)>
        Public Enum WindowShowStyle As UInteger
            ''' <summary>Hides the window and activates another window.</summary>
            Hide = 0
            ''' <summary>Activates and displays a window. If the window is minimized or 
            ''' maximized, the system restores it to its original size and position.
            ''' An application should specify this flag when displaying the window 
            ''' for the first time.</summary>
            ShowNormal = 1
            ''' <summary>Activates the window and displays it as a minimized window.</summary>
            ShowMinimized = 2
            ''' <summary>Activates the window and displays it as a maximized window.</summary>       
            ShowMaximized = 3
            ''' <summary>Maximizes the specified window.</summary>
            Maximize = 3
            ''' <summary>Displays a window in its most recent size and position. This value 
            ''' is similar to <see cref="WindowShowStyle.ShowNormal"/>, except 
            ''' the window is not actived.</summary>
            ShowNormalNoActivate = 4
            ''' <summary>Activates the window and displays it in its current size and position.</summary>
            Show = 5
            ''' <summary>Minimizes the specified window and activates the next top-level 
            ''' window in the Z order.</summary>
            Minimize = 6
            ''' <summary>Displays the window as a minimized window. This value is similar to
            ''' <see cref="WindowShowStyle.ShowMinimized"/>, except the 
            ''' window is not activated.</summary>
            ShowMinNoActivate = 7
            ''' <summary>Displays the window in its current size and position. This value is 
            ''' similar to <see cref="WindowShowStyle.Show"/>, except the 
            ''' window is not activated.</summary>
            ShowNoActivate = 8
            ''' <summary>Activates and displays the window. If the window is minimized or 
            ''' maximized, the system restores it to its original size and position. 
            ''' An application should specify this flag when restoring a minimized window.</summary>
            Restore = 9
            ''' <summary>Sets the show state based on the SW_* value specified in the 
            ''' STARTUPINFO structure passed to the CreateProcess function by the 
            ''' program that started the application.</summary>
            ShowDefault = 10
            ''' <summary>  <b>Windows 2000/XP:</b> Minimizes a window, even if the thread 
            ''' that owns the window is not responding. This flag should only be 
            ''' used when minimizing windows from a different thread.</summary>
            ForceMinimized = 11
        End Enum

        <DllImport("user32.dll", EntryPoint:="ShowWindow", CharSet:=CharSet.Auto, SetLastError:=True)>
        Private Shared Function ShowWindow(ByVal hwnd As IntPtr, ByVal nCmdShow As WindowShowStyle) As Boolean
        End Function

        <DebuggerNonUserCode()>
        Public Sub New(container As IContainer)
            ' Registering with a container lets a designer-owned instance be disposed together
            ' with its form.
            MyClass.New()
            If container IsNot Nothing Then
                container.Add(Me)
            End If
        End Sub

        <DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

        Private components As System.ComponentModel.IContainer

        Private WithEvents BackgroundProcess As BackgroundWorker
        <DebuggerStepThrough()>
        Private Sub InitializeComponent()
            Me.BackgroundProcess = New System.ComponentModel.BackgroundWorker()
            Me.BackgroundProcess.WorkerReportsProgress = True
            Me.BackgroundProcess.WorkerSupportsCancellation = True
        End Sub

        Public Event StdOutputReceived As EventHandler(Of BxStringReceivedEventArgs)
        Public Event Exits As EventHandler

        Private myFile As String
        Public Property Filename As String
            Get
                Return myFile
            End Get
            Set(value As String)
                myFile = value
            End Set
        End Property

        Private myArguments As String
        Public Property Arguments As String
            Get
                Return myArguments
            End Get
            Set(value As String)
                myArguments = value
            End Set
        End Property

        Private myExitCode As Integer
        Public ReadOnly Property ExitCode As Integer
            Get
                Return myExitCode
            End Get
        End Property

        Public ReadOnly Property IsBusy As Boolean
            Get
                Return BackgroundProcess.IsBusy
            End Get
        End Property

        Public Sub RunAsync()
            ' A call while a run is active is ignored, not queued. Filename and Arguments are read
            ' at this moment.
            If Not BackgroundProcess.IsBusy Then
                ' Output can only be redirected with UseShellExecute off. Standard error is not
                ' redirected.
                Dim info = New ProcessStartInfo With {
                    .FileName = Filename,
                    .RedirectStandardOutput = True,
                    .UseShellExecute = False,
                    .CreateNoWindow = True,
                    .Arguments = Arguments,
                    .WindowStyle = ProcessWindowStyle.Hidden
                }
                BackgroundProcess.RunWorkerAsync(info)
            End If
        End Sub

        Private Sub BackgroundProcess_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundProcess.DoWork
            ' If the start fails, DoWork ends. RunWorkerCompleted then finds that error in
            ' e.Error and does not read e.Result.
            Dim proc = Process.Start(DirectCast(e.Argument, ProcessStartInfo))
            Dim myStopwatch As New Stopwatch()
            myStopwatch.Start()
            Dim buffer As New StringBuilder

            ' ReadLine blocks until a line or end of stream, so a chunk is sent only after a line
            ' arrives. Output is batched into chunks of at least 50 ms to limit how often events
            ' reach the UI. A chunk can be empty.
            While (Not proc.HasExited)
                Dim line = proc.StandardOutput.ReadLine
                If line IsNot Nothing Then
                    buffer.AppendLine(line)
                End If
                If myStopwatch.ElapsedMilliseconds > 50 Then
                    BackgroundProcess.ReportProgress(1, buffer.ToString)
                    buffer.Length = 0
                    myStopwatch.Restart()
                End If
            End While

            ' Reads any output left after the exit, so trailing lines are not lost.
            Dim lastLine = proc.StandardOutput.ReadToEnd
            ' Progress value 2 marks the last chunk. It is posted before the completion, so
            ' StdOutputReceived for it arrives before Exits.
            BackgroundProcess.ReportProgress(2, buffer.ToString & lastLine)
            e.Result = proc.ExitCode
            proc.Dispose()
        End Sub

        Private Sub BackgroundProcess_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) _
            Handles BackgroundProcess.ProgressChanged
            RaiseEvent StdOutputReceived(Me, New BxStringReceivedEventArgs(CStr(e.UserState)))
        End Sub

        Private Sub BackgroundProcess_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
            Handles BackgroundProcess.RunWorkerCompleted
            ' ExitCode is set before Exits is raised, so handlers can read it. A failed start
            ' gives -1, so no earlier exit code is reported for this run.
            If e.Error Is Nothing Then
                myExitCode = CInt(e.Result)
            Else
                myExitCode = -1
            End If
            RaiseEvent Exits(Me, EventArgs.Empty)
        End Sub
    End Class
End Namespace
