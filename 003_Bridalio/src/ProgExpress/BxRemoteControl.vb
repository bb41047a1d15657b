' Queues remote-control commands taken from a command line or from a text file, then runs them one
' after another against the owning main form. ParseCommands splits a line into hyphen-led segments
' and appends them to a shared FIFO queue. CheckRemoteFile feeds each line of the remote file
' through ParseCommands, either on demand or on a poll timer tick when the file's write time has
' changed. StartNextCommand drains the queue through DoCommand, but pauses after a run command
' until ProcessFinished resumes it. Option Compare Text makes the = comparisons and Select Case
' matches below case-insensitive.
Option Compare Text

Imports Bridalio
Imports Bridalio.Hardware
Imports Bridalio.Windows.Forms

Namespace Global.ProgExpress
''' <summary>
''' Provides support for remote control of ProgExpress.
''' </summary>
''' <remarks>
''' This class provides a simple file-based (text file remote.txt) remote control for ProgExpress.
''' Following commands are supported:
''' - Open filename
''' - Edit filename
''' - SuppressErrorDialog
''' - Run number
''' - Minimize
''' - Hide
''' - Show
''' - Exit
''' - ClearLog
''' - SaveLog Path/file name
''' - SaveDeviceInfo Path/file name
''' - SaveChiplist Designator|II|NumberOfProgrammer Path/file name
''' </remarks>
Public Class BxRemoteControl
    Private ReadOnly _myOwner As MainForm
    ''' <summary>
    ''' Stays disabled until a "poll on" command enables it; each tick rechecks the remote file for
    ''' changes.
    ''' </summary>
    Private WithEvents _myPollTimer As New Timer
    Private ReadOnly _commands As New List(Of BxRemoteCommand)
    ''' <summary>
    ''' While set, StartNextCommand leaves the queue untouched; only a run command sets it and only
    ''' ProcessFinished clears it.
    ''' </summary>
    Private _waitForProcessFinished As Boolean
    ''' <summary>
    ''' Defaults to remote.txt next to the executable; the "remotefile" command can replace it.
    ''' </summary>
    Private _remoteFile As String = AppDomain.CurrentDomain.BaseDirectory + "remote.txt"
    ''' <summary>
    ''' Last write time seen for the remote file, used to skip re-reading an unchanged file while
    ''' polling.
    ''' </summary>
    Private _remoteFileTimeStamp As DateTime

    Public Sub New(anOwner As MainForm)
        _myOwner = anOwner
    End Sub

    ''' <summary>
    ''' Every "-" starts a new segment, so "-open a.pep -run 3" yields "open a.pep " and "run 3 ",
    ''' and the empty text before the first hyphen is skipped. One invalid segment discards the
    ''' whole queue, including commands queued earlier, and returns False.
    ''' </summary>
    Friend Function ParseCommands(argumentLine As String) As Boolean
        argumentLine = argumentLine.Trim
        Dim arguments As String() = argumentLine.Split("-"c)
        For idx As Integer = 0 To arguments.GetUpperBound(0)
            If arguments(idx).Trim = "" Then Continue For
            Dim cmd As New BxRemoteCommand(arguments(idx) + " ")
            If Not cmd.CheckValid() Then
                BxMsgBox.ShowDialog("Remote command error: """ + arguments(idx) + """")
                _commands.Clear()
                Return False
            End If
            ' Segments that parse to an empty command are dropped rather than queued.
            If cmd.Command <> "" Then
                _commands.Add(cmd)
            End If
        Next
        Return True
    End Function

    Friend Function CommandCount() As Integer
        Return _commands.Count
    End Function

    Private Sub RemoteTimerTick(sender As Object, e As EventArgs) Handles _myPollTimer.Tick
        CheckRemoteFile(True)
    End Sub

    ''' <summary>
    ''' A timer tick passes True so the file is read only after its write time changes; the
    ''' "remotefile" command passes False to force a read.
    ''' </summary>
    Private Sub CheckRemoteFile(waitForChangedFile As Boolean)
        Dim fi As New IO.FileInfo(_remoteFile)
        If fi.Exists = False Then Exit Sub
        If waitForChangedFile AndAlso fi.LastWriteTime = _remoteFileTimeStamp Then Exit Sub
        ' The stamp is stored before reading, so a file that fails to parse is not read again
        ' until it is written again.
        _remoteFileTimeStamp = fi.LastWriteTime
        Using sr As New IO.StreamReader(fi.FullName)
            Do Until sr.EndOfStream
                ' Each line is parsed as its own command line; reading stops at the first line
                ' ParseCommands rejects.
                If ParseCommands(sr.ReadLine) = False Then Exit Do
            Loop
            sr.Close()
        End Using
        StartNextCommand()
    End Sub

    ''' <summary>
    ''' Called when a process is finished.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Sets the flag <see cref="_waitForProcessFinished"/> to false and starts the next command (if any)
    ''' </remarks>
    Friend Sub ProcessFinished(sender As Object, e As EventArgs)
        ' The flag must be cleared first, because StartNextCommand exits immediately while it is
        ' set.
        _waitForProcessFinished = False
        StartNextCommand()
    End Sub

    ''' <summary>
    ''' Only the head of the queue is checked, and a match ignores case.
    ''' </summary>
    Friend Function FirstCommandIsHide() As Boolean
        If _commands.Count = 0 Then Return False
        If _commands(0).Command = "hide" Then Return True
        Return False
    End Function

    Friend Sub StartNextCommand()
        Do While _commands.Count > 0
            ' A queued run command has started work, so the remaining commands wait for
            ' ProcessFinished.
            If _waitForProcessFinished Then Exit Do
            ' Pending UI messages, including poll timer ticks, can add to or clear the queue here,
            ' so the count is checked again before taking the head.
            Application.DoEvents()
            If _commands.Count > 0 Then
                Dim cmd As BxRemoteCommand = _commands(0)
                ' The command is removed before it runs, so a command that clears the queue or
                ' re-enters this loop cannot run twice.
                _commands.RemoveAt(0)
                DoCommand(cmd)
            End If
        Loop
    End Sub

    Private Sub DoCommand(cmd As BxRemoteCommand)
        Select Case cmd.Command.ToLower
            Case "open", "edit"
                ' A missing file only shows a message; the loop then goes on with the next queued
                ' command.
                If New IO.FileInfo(cmd.Parameter(0)).Exists = False Then
                    BxMsgBox.ShowDialog(String.Format(Localizer.StringProvider.Strings.Files.Messages.FileXNotFound, cmd.Parameter(0)))
                    Exit Sub
                End If
                ' Files ending in .pep load as projects; any other file opens in the hex editor.
                ' Both kinds are recorded in their own last-used list.
                If cmd.Parameter(0).ToLower().EndsWith(".pep") Then
                    _myOwner.LoadProjectFile(cmd.Parameter(0), True)
                    Hardware.LastUsed.LastUsedProjects.GetInstance().SetIntoLastUsed(cmd.Parameter(0))
                Else
                    _myOwner.HexEditorLoadFile(cmd.Parameter(0), 0, False)
                    Hardware.LastUsed.LastUsedFiles.GetInstance().SetIntoLastUsed(cmd.Parameter(0))
                End If

            Case "run"
                Dim count As Integer = 1
                ' The count is clamped to at least 1, so "run 0" runs once and "run 5" runs five
                ' times.
                If cmd.CountParameter > 0 Then count = Math.Max(1, CInt([Shared].Number.BxValPlus(cmd.Parameter(0))))
                ' In the options, start screen or unspecified modes nothing starts and the wait
                ' flag stays clear, so the queue continues at once.
                If _myOwner.ProgExpressMode <> ProgExpressModeEnum.SoftwareOptions And
                   _myOwner.ProgExpressMode <> ProgExpressModeEnum.StartScreen And
                   _myOwner.ProgExpressMode <> ProgExpressModeEnum.NotSpecified Then
                    _waitForProcessFinished = True
                    _myOwner.RemoteStart(count)
                End If

            Case "suppresserrordialog"
                _myOwner.SuppressErrorDialog = True

            Case "minimize"
                _myOwner.WindowState = FormWindowState.Minimized

            Case "hide"
                _myOwner.Visible = False

            Case "show"
                _myOwner.WindowState = FormWindowState.Normal
                _myOwner.Visible = True

            Case "exit"
                Application.Exit()

            Case "clearlog"
                _myOwner.RemoteClearLog()

            Case "savelog"
                Dim path As String
                If cmd.CountParameter = 0 Then
                    path = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\log.txt"
                Else
                    ' Straight double quotes and the two characters given by code are stripped
                    ' from the path.
                    path = cmd.Parameter(0).Replace("""", "").Replace(Chr(&H84), "").Replace(Chr(&H93), "")
                End If
                ' The log is saved only when the target path passes the writability check.
                If [Shared].BXIO.BxFileInfo.IsWriteable(path, True) Then _
                _myOwner.RemoteSaveLog(path)

            Case "savedeviceinfo"
                Dim path As String
                If cmd.CountParameter = 0 Then
                    path = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\deviceinfo.txt"
                Else
                    path = cmd.Parameter(0).Replace("""", "").Replace(Chr(&H84), "").Replace(Chr(&H93), "")
                End If
                If [Shared].BXIO.BxFileInfo.IsWriteable(path, True) Then
                    Hardware.BxUsbDeviceManager.Singleton.SaveDeviceInfoFile(path)
                End If

            '$SaveChipList I|II|NumberOfProgrammer Path|FileName
            Case "savechiplist"
                Dim path As String
                ' With exactly two parameters the file goes to the desktop; otherwise the third
                ' parameter is the path.
                If cmd.CountParameter = 2 Then
                    path = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "\chiplist.csv"
                Else
                    path = cmd.Parameter(2).Replace("""", "").Replace(Chr(&H84), "").Replace(Chr(&H93), "")
                End If
                If [Shared].BXIO.BxFileInfo.IsWriteable(path, True) Then
                    ' "I" maps to &H10000 (65536) and "II" to 2 * &H10000 (131072). Any other
                    ' value is read as a number and scaled the same way, so "3" gives 196608.
                    Dim studio As String = cmd.Parameter(1).ToUpper
                    Dim programmer As Integer
                    If studio = "I" Then
                        programmer = 1 * &H10000
                    ElseIf studio = "II" Then
                        programmer = 2 * &H10000
                    Else
                        programmer = CInt([Shared].Number.BxValPlus(cmd.Parameter(1))) * &H10000
                    End If
                    Hardware.BxChipListExport.Singleton.SaveChipListFile(cmd.Parameter(0), programmer, path)
                End If

            Case "mode"
                ' Mode names that are not listed are ignored without a message.
                Select Case cmd.Parameter(0).ToLower
                    Case "startscreen"
                        _myOwner.ChangeMode(ProgExpressModeEnum.StartScreen, False)
                    Case "program"
                        _myOwner.ChangeMode(ProgExpressModeEnum.ProgramChip, False)
                    Case "copy"
                        _myOwner.ChangeMode(ProgExpressModeEnum.CopyChip, False)
                    Case "read"
                        _myOwner.ChangeMode(ProgExpressModeEnum.ReadChip, False)
                    Case "production"
                        _myOwner.ChangeMode(ProgExpressModeEnum.ProductionMode, False)
                    Case "hexeditor", "editor"
                        _myOwner.ChangeMode(ProgExpressModeEnum.HexEditor, False)
                    Case "options"
                        _myOwner.ChangeMode(ProgExpressModeEnum.SoftwareOptions, False)
                End Select

            Case "poll"
                ' Any value other than "on" turns polling off.
                If cmd.Parameter(0) = "on" Then
                    _myPollTimer.Enabled = True
                Else
                    _myPollTimer.Enabled = False
                End If
                If cmd.CountParameter = 2 Then
                    ' The optional second parameter sets the interval, clamped to at least 1.
                    _myPollTimer.Interval = Math.Max(CInt(cmd.Parameter(1)), 1)
                End If

            Case "remotefile"
                ' The new file is read at once, without waiting for a change, and its write time
                ' becomes the stamp for later polling.
                _remoteFile = cmd.Parameter(0)
                CheckRemoteFile(False)

            Case "processstep"
                ' Steps are given 1-based, so "processstep 3 on" sets index 2 of the current mode
                ' to True.
                Dim idx As Integer = CInt(cmd.Parameter(0)) - 1
                Dim state As Boolean
                If cmd.Parameter(1) = "on" Then
                    state = True
                Else
                    state = False
                End If
                _myOwner.SetJobState(_myOwner.ProgExpressMode, idx, state)

            Case "autoidentify"
                If cmd.CountParameter = 0 Then
                    _myOwner.AutoIdentifyChip("")
                Else
                    _myOwner.AutoIdentifyChip(cmd.Parameter(0))
                End If

            Case "selectfile"
                _myOwner.SelectFile(cmd.Parameter(0))

            Case "selectchipvariant"
                _myOwner.SetDestinationChipVariantCurrentModeByVal(CInt([Shared].Number.BxValPlus(cmd.Parameter(0))), "", False)

            Case "selectprogrammerbyindex"
                _myOwner.SetProgrammerByIndex(CInt([Shared].Number.BxValPlus(cmd.Parameter(0))))

            Case "selectprogrammerbyserial"
                _myOwner.SetProgrammerBySerial(cmd.Parameter(0))

            Case "closealldocuments"
                _myOwner.HexEditorCloseAllDocuments()

            Case "msgbox"
                Dim message As String = ""
                ' All parameters are joined with spaces into the message text.
                For idx As Integer = 0 To cmd.Parameter.Length - 1
                    message += cmd.Parameter(idx) & " "
                Next
                ' Cancel discards the rest of the queue, so the user can abort a command script
                ' here.
                If BxMsgBox.ShowDialog(message.Trim, MessageBoxButtons.OKCancel, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing) = DialogResult.Cancel Then
                    _commands.Clear()
                End If

            Case "checkprogrammerfirmwareuptodate"
                If Not Hardware.BxUsbDeviceManager.Singleton.IsProgrammerFirmwareUpToDate Then
                    MsgBox("Programmer with outdated firmware version detected!")
                    ' Outdated firmware stops the script by discarding every remaining command.
                    _commands.Clear()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Joins all arguments from an enumeration to a single line. Used to make sure (recombined) arguments are Nothing, "" or does not contain spaces. 
    ''' </summary>
    ''' <param name="args">An enumeration (normally an array) of arguments, normally just Environment.GetCommandLineArgs</param>
    ''' <returns>A single string with the arguments (packed in quotes).</returns>
    ''' <remarks>
    ''' For "standard" purposes, its sufficient to just use
    ''' <code>
    ''' Dim aLine As String = PrepareArgumentLine(System.Environment.GetCommandLineArgs)
    ''' </code>
    ''' or if you're passing a argument string to an console application,
    ''' <code>
    ''' Dim p = new Process
    ''' p.StartInfo.FileName = ...
    ''' p.StartInfo.Arguments = PrepareArgumentLine(commandlineargs)
    ''' p.Start
    ''' </code>
    ''' </remarks>
    Public Shared Function PrepareArgumentLine(args As IEnumerable(Of String)) As String
        Dim aLine = ""
        ' Arguments containing a space are quoted, so {"a", "b c"} becomes a "b c".
        For Each arg As String In args
            If arg.Contains(" ") Then
                aLine += """" & arg & """ "
            Else
                aLine += arg & " "
            End If
        Next
        ' Trim removes the separator space left after the last argument.
        Return aLine.Trim
    End Function
End Class
End Namespace
