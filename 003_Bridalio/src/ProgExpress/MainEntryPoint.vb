' Starts the application as a single instance: the first process runs the main form's message
' loop, and any later process passes its command line to that first one and ends. Arguments that
' reach the first process are moved onto the form's UI thread and handed to its remote-control
' command parser. Any exception that escapes startup or the message loop is shown in a bug-report
' dialog, and the form is disposed on the way out.
Imports Bridalio
Imports System.Threading
Imports Bridalio.Shared.Util
Imports Bridalio.Windows.Forms
Imports Bridalio.Shared.BXIO

Namespace Global.ProgExpress

Friend Module MainEntryPoint
    Delegate Sub SendArgumentsDelegate(args As String)
    Private _progExpress As MainForm

    ''' <summary>
    ''' Visual styles must be enabled before the first form is created, which is why
    ''' StartFirstInstance calls this before constructing the main form.
    ''' </summary>
    Private Sub EnableVisualStyles()

        If Bridalio.Shared.Utitilities.BxOSInfo.IsWindowsXpOrBetter() Then
            System.Windows.Forms.Application.EnableVisualStyles()
        End If
    End Sub

    Private Sub StartFirstInstance(args As String())
        EnableVisualStyles()
        ' Temporary files are cleaned only on the first-instance path; a second process never
        ' reaches this call.
        BxTemporaryFileProvider.ForceCleanUpTemporaryFiles()
        _progExpress = New MainForm
        System.Windows.Forms.Application.Run(_progExpress)
    End Sub

    Private Sub HandleUnexpectedExceptionAndQuit(ex As Exception)
        Using dialog As New BxBugReportDialog() ' my own error dialog box
            dialog.TheException = ex
            dialog.ShowExitApplicationButton = True
            ' Abort ends the process with exit code -1; any other result returns to Main, which
            ' then runs its Finally block.
            If dialog.ShowDialog() = DialogResult.Abort Then Environment.[Exit](-1)
        End Using
    End Sub

    Public Sub Main(args() As String)
        Try
            ' The bug report service's address comes from the application settings (Prog-Express.exe.config),
            ' handed over first, so that a report from a start that fails below goes there too.
            Bridalio.Shared.Web.BxReport.ReportUrl = My.Settings.BugReportUrl
            ' Application.Run blocks inside this Using block until the main form closes, so the
            ' controller stays undisposed for the whole run of the first instance.
            Using [single] = New Bridalio.Shared.Util.BxSingleInstanceController("instance.lock")
                If [single].IsFirstInstance() Then
                    AddHandler [single].ArgumentsReceived, AddressOf ArgumentsReceived
                    StartFirstInstance(args)
                Else
                    [single].SendArgumentsToRunningInstance(args)
                End If
            End Using


        Catch ex As Exception
            HandleUnexpectedExceptionAndQuit(ex)
        Finally
            If _progExpress IsNot Nothing Then _progExpress.Dispose()
        End Try
    End Sub

    Private Sub ArgumentsReceived(sender As Object, e As Bridalio.Shared.BxStringCollectionEventArgs)
        ' The handler is attached before the form is created, so arguments that arrive that early
        ' are dropped.
        If _progExpress Is Nothing Then Return
        HandleCommandLineArgumentsThreadSafe(BxRemoteControl.PrepareArgumentLine(e.Data))
    End Sub

    Private Sub HandleCommandLineArgumentsThreadSafe(argument As String)
        ' When called off the UI thread, the method re-enters itself through Invoke on the form's
        ' thread, and Invoke waits until the commands are parsed and the next one has started.
        If _progExpress.InvokeRequired Then
            Dim d As New SendArgumentsDelegate(AddressOf HandleCommandLineArgumentsThreadSafe)
            _progExpress.Invoke(d, New Object() {argument})
        Else
            _progExpress.RemoteControl.ParseCommands(argument)
            _progExpress.RemoteControl.StartNextCommand()
        End If

    End Sub

End Module

End Namespace
