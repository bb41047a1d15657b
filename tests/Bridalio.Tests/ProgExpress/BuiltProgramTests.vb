Imports System.Diagnostics
Imports System.Threading
Imports System.Windows.Forms
Imports ProgExpress

Namespace ProgExpressTests

    ''' <summary>
    ''' Starts the built program from lib/prog-express, as a user would: with the splash beside it and bin/bxusb-gui in
    ''' the folder above.
    ''' </summary>
    <Collection("MainForm")>
    Public Class BuiltProgramTests
        ''' <summary>
        ''' Shared fixture of the "MainForm" collection; it runs code on its form's thread and gives
        ''' the working folder, the dialog answer and the dialogs seen.
        ''' </summary>
        Private ReadOnly fx As MainFormFixture

        ''' <summary>
        ''' xUnit passes in the collection's single fixture instance.
        ''' </summary>
        Public Sub New(fixture As MainFormFixture)
            fx = fixture
        End Sub

        ''' <summary>
        ''' BRIDALIO_ROOT, when set, names the repository root; otherwise the search climbs from the
        ''' test's base folder until a folder holds Bridalio.slnx.
        ''' </summary>
        Private Shared Function Root() As String
            Dim dir = Environment.GetEnvironmentVariable("BRIDALIO_ROOT")
            If Not String.IsNullOrEmpty(dir) Then Return dir
            Dim info As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until info Is Nothing OrElse File.Exists(Path.Combine(info.FullName, "Bridalio.slnx"))
                info = info.Parent
            Loop
            Return info.FullName
        End Function

        Private Shared Function Start(home As String, arguments As String) As Process
            ' Runs the built program under mono; its path is quoted, and the arguments follow
            ' unquoted.
            Dim info As New ProcessStartInfo("mono", """" & Path.Combine(Root(), "lib", "prog-express", "Prog-Express.exe") & """ " & arguments)
            info.UseShellExecute = False
            ' Config and data folders under home keep each run's settings and instance state apart
            ' from the user's and from other tests.
            info.EnvironmentVariables("XDG_CONFIG_HOME") = Path.Combine(home, "config")
            info.EnvironmentVariables("XDG_DATA_HOME") = Path.Combine(home, "data")
            ' The desktop's programs, such as xdg-open, may stand in <home>/bin.
            info.EnvironmentVariables("PATH") = Path.Combine(home, "bin") & ":" & Environment.GetEnvironmentVariable("PATH")
            ' The caller owns the returned Process and must dispose it.
            Return Process.Start(info)
        End Function

        ''' <summary>
        ''' Runs xdotool and returns its standard output; reading to the end before WaitForExit
        ''' keeps a full pipe from blocking both sides.
        ''' </summary>
        Private Shared Function Xdotool(arguments As String) As String
            Dim info As New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
            Using p = Process.Start(info)
                Dim output = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                Return output
            End Using
        End Function

        ''' <summary>The command lines of the running processes, by process id.</summary>
        Private Shared Function CommandLines() As Dictionary(Of Integer, String)
            ' Every folder under /proc with a numeric name is a process id; its cmdline file
            ' separates arguments with NUL characters, which become spaces so Contains can match.
            Dim lines As New Dictionary(Of Integer, String)
            For Each folder In Directory.GetDirectories("/proc")
                Dim id As Integer
                If Not Integer.TryParse(Path.GetFileName(folder), id) Then Continue For
                ' A process can end between listing and reading, so a failed read just leaves it
                ' out.
                Try
                    lines(id) = File.ReadAllText(Path.Combine(folder, "cmdline")).Replace(ControlChars.NullChar, " "c)
                Catch ex As Exception
                End Try
            Next
            Return lines
        End Function

        ''' <summary>Waits for a process started after <paramref name="before"/> whose command line holds every part.</summary>
        Private Shared Function NewProcess(before As Dictionary(Of Integer, String), ParamArray parts As String()) As Integer
            ' Polls every 250 ms for up to 60 seconds; 0 means no such process appeared.
            Dim until = DateTime.Now.AddSeconds(60)
            Do
                For Each p In CommandLines()
                    ' New means the id was absent from the snapshot taken before the click.
                    If Not before.ContainsKey(p.Key) AndAlso parts.All(Function(x) p.Value.Contains(x)) Then Return p.Key
                Next
                Thread.Sleep(250)
            Loop Until DateTime.Now > until
            Return 0
        End Function

        ''' <summary>Clicks a right-aligned button of the started program's top toolbar, where the test's own window has it.</summary>
        Private Sub Click(toolbarWindow As String, button As Func(Of MainForm, ToolStripItem))
            ' The test's own MainForm has the same toolbar, so the button's centre is measured
            ' there: from the right edge, since right-aligned buttons keep that distance at any
            ' window width, and from the top.
            Dim fromRight, fromTop As Integer
            fx.Run(Sub(f)
                       Dim bounds = button(f).Bounds
                       fromRight = f.TopToolbar.Width - (bounds.Left + bounds.Width \ 2)
                       fromTop = bounds.Top + bounds.Height \ 2
                   End Sub)
            ' getwindowgeometry --shell prints KEY=VALUE lines, read here into X, Y, WIDTH and the
            ' rest.
            Dim geometry = Xdotool("getwindowgeometry --shell " & toolbarWindow).Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).
                Select(Function(l) l.Split("="c)).ToDictionary(Function(kv) kv(0), Function(kv) CInt(kv(1)))
            ' Example: a button centred 50 pixels from the right, on a toolbar at X 100 with WIDTH
            ' 1000, is clicked at x 1050; --sync waits for the pointer to arrive before clicking.
            Xdotool($"mousemove --sync {geometry("X") + geometry("WIDTH") - fromRight} {geometry("Y") + fromTop} click 1")
        End Sub

        Private Shared Function Toolbars() As String()
            ' Ids of the visible windows whose name is exactly BxWindowsFormsToolbar1; the anchors
            ' keep longer names out.
            Return Xdotool("search --onlyvisible --name ^BxWindowsFormsToolbar1$").Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        End Function

        ''' <summary>
        ''' Polls every 250 ms for up to 90 seconds and returns whether the file is there at the
        ''' end.
        ''' </summary>
        Private Shared Function WaitFor(file As String) As Boolean
            Dim until = DateTime.Now.AddSeconds(90)
            Do Until IO.File.Exists(file) OrElse DateTime.Now > until
                Thread.Sleep(250)
            Loop
            Return IO.File.Exists(file)
        End Function

        <Fact>
        Public Sub SecondStartForwardsItsCommandsToTheRunningProgram()
            ' No '-' in the folder: the remote parser splits its commands there.
            Dim home = Path.Combine(Path.GetTempPath(), "bxsecond" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(home)
            ' The program writes its log to the -savelog file; the file's appearance shows the
            ' first instance is up.
            Using first = Start(home, "-savelog " & Path.Combine(home, "first.txt"))
                Try
                    Assert.True(WaitFor(Path.Combine(home, "first.txt")))
                    ' A second start that took over would keep running as a window of its own.
                    Using second = Start(home, "-savelog " & Path.Combine(home, "second.txt"))
                        ' The second start must end by itself within 60 seconds after handing its
                        ' commands to the first.
                        Assert.True(second.WaitForExit(60000))
                    End Using
                    ' The log named in the second start's command still appears, written by the
                    ' running program.
                    Assert.True(WaitFor(Path.Combine(home, "second.txt")))
                    Assert.False(first.HasExited)
                    ' -exit goes through the same forwarding; Dispose only frees the handle of the
                    ' short-lived start.
                    Start(home, "-exit").Dispose()
                    Assert.True(first.WaitForExit(60000))
                Finally
                    ' A failed assertion must not leave the program running for the next test.
                    If Not first.HasExited Then first.Kill()
                End Try
            End Using
        End Sub

        <Fact>
        Public Sub AReportFromAFailingStartArrivesAtTheStandInServer()
            Dim folder = Path.Combine(fx.Dir, "reports")
            Dim program = Global.Bridalio.My.MyProject.Application.Info
            Dim lockFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), program.CompanyName, program.ProductName, "instance.lock")
            Dim attachment = Path.Combine(fx.Dir, "board.log")
            File.WriteAllText(attachment, "read error at 0x0100")
            ' Listening on port 0 lets the system pick a free port; the listener stops again so
            ' that the server can take it.
            Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            free.Start()
            Dim port = CType(free.LocalEndpoint, Net.IPEndPoint).Port
            free.Stop()
            ' The server gets the folder to store reports in and the port to listen on; its output
            ' is read for its start line.
            Dim info As New ProcessStartInfo("mono", $"""{Path.Combine(Root(), "stubs", "BugReportServer", "bin", "Debug", "BugReportServer.exe")}"" ""{folder}"" {port}") With {.UseShellExecute = False, .RedirectStandardOutput = True}
            ' Kept to restore the fixture's own dialog answer afterwards.
            Dim answer = fx.Answer
            Using server = Process.Start(info)
                Try
                    ' It listens once it has said so.
                    Assert.StartsWith("Bug report stand-in", server.StandardOutput.ReadLine())
                    ' The setting points at the stand-in; the program's start hands it to BxReport, also a start that
                    ' fails: here its instance lock is a folder, so Main shows the bug-report dialog.
                    Global.Bridalio.My.MySettings.Default("BugReportUrl") = $"http://127.0.0.1:{port}/bug/index.php"
                    Directory.CreateDirectory(lockFolder)
                    Dim sent As String = Nothing
                    ' Started on the window's thread, the program's only one with windows: Mono's caret, one for the whole
                    ' process, breaks when windows on two threads take it. The fixture leaves this dialog to the test.
                    fx.Answer = DialogResult.None
                    fx.Run(Sub(f)
                               ' Handles the next bug report dialog shown: fills it in, submits it
                               ' and closes it, so Main can return.
                               Global.Bridalio.Tests.Windows.HexEditorTests.WhenShown(Of Bridalio.Windows.Forms.BxBugReportDialog)(
                                   Sub(dialog)
                                       ' A failed post says so and leaves the dialog open: both are closed, so that the test fails.
                                       Global.Bridalio.Tests.Windows.HexEditorTests.WhenShown(Of Form)(Sub(box) box.Close(), "Commit failed!")
                                       ' Subject and attachment are what the checks below look for
                                       ' in the stored report.
                                       dialog.SubjectTextbox.Text = "Chip not found"
                                       dialog.AttachmentsListBox.Items.Add(attachment)
                                       ' The submit button is found by name among all nested
                                       ' controls; Single fails if there is not exactly one.
                                       CType(dialog.Controls.Find("SubmitBugBtn", True).Single(), Button).PerformClick()
                                       ' The report's id, which is also the name of its folder on
                                       ' the server.
                                       sent = dialog.LastReportGuid
                                       dialog.Close()
                                   End Sub)
                               ' Main runs here on the window thread and returns once the dialog
                               ' is closed.
                               MainEntryPoint.Main({})
                           End Sub)
                    ' On failure the message lists the dialogs the fixture saw.
                    Assert.True(sent IsNot Nothing, String.Join(" | ", fx.Dialogs))
                    ' The server stores each report in a folder named by its id, with report.txt,
                    ' the attachments and a notification file.
                    Dim report = Path.Combine(folder, sent)
                    Assert.Contains("Bug_Summary=Chip not found", File.ReadAllLines(Path.Combine(report, "report.txt")))
                    Assert.Equal("read error at 0x0100", File.ReadAllText(Path.Combine(report, "attachments", "board.log")))
                    Assert.True(File.Exists(Path.Combine(report, "notification.txt")))
                Finally
                    ' Restores the dialog answer, stops the server, removes the lock folder so
                    ' later starts succeed, and reloads the settings; BxReport gets the saved URL
                    ' back, as Main handed it the test's URL.
                    fx.Answer = answer
                    server.Kill()
                    Directory.Delete(lockFolder)
                    Global.Bridalio.My.MySettings.Default.Reload()
                    Bridalio.Shared.Web.BxReport.ReportUrl = Global.Bridalio.My.MySettings.Default.BugReportUrl
                End Try
            End Using
        End Sub

        <Fact>
        Public Sub AboutShowsTheSplashHelpOpensTheManualAndFirmwareUpdateStartsBxusbGui()
            ' A fresh home for this run, so its config, data and bin folders start empty.
            Dim home = Path.Combine(Path.GetTempPath(), "bxabout" & Guid.NewGuid().ToString("N"))
            ' xdg-open writes down what it was asked to open.
            Directory.CreateDirectory(Path.Combine(home, "bin"))
            ' The script writes its first argument into opened.txt, so the test can see what the
            ' program asked the desktop to open.
            File.WriteAllText(Path.Combine(home, "bin", "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & Path.Combine(home, "opened.txt") & """" & vbLf)
            ' The script has to be executable before the program can run it through PATH.
            Process.Start("chmod", "+x " & Path.Combine(home, "bin", "xdg-open")).WaitForExit()
            ' The toolbars already visible, the test's own among them, so the started program's
            ' toolbar can be told apart.
            Dim ours = Toolbars()
            Using program = Start(home, "-savelog " & Path.Combine(home, "ready.txt"))
                Try
                    Assert.True(WaitFor(Path.Combine(home, "ready.txt")))
                    Dim toolbar As String = Nothing
                    Dim until = DateTime.Now.AddSeconds(60)
                    ' Polls for up to 60 seconds for a toolbar window that was not there before
                    ' the start.
                    Do Until toolbar IsNot Nothing OrElse DateTime.Now > until
                        toolbar = Toolbars().Except(ours).FirstOrDefault()
                        Thread.Sleep(250)
                    Loop
                    Assert.NotNull(toolbar)

                    ' Snapshot of the running processes, so that only processes started by the
                    ' click count.
                    Dim before = CommandLines()
                    Click(toolbar, Function(f) f.AboutProgExpressButton)
                    ' The About button starts the splash with full progress and an empty footer.
                    Dim splash = NewProcess(before, Path.Combine("lib", "prog-express", "splash.exe"), "--progress=100", "--footer=")
                    Assert.NotEqual(0, splash)
                    ' The splash stays open on its own, so it is ended here.
                    Process.GetProcessById(splash).Kill()

                    Click(toolbar, Function(f) f.ProgExpressHelpButton)
                    Assert.True(WaitFor(Path.Combine(home, "opened.txt")))
                    ' TrimEnd drops the newline that echo adds.
                    Assert.Equal(Path.Combine(Root(), "lib", "prog-express", "Manuals", "Prog-Express Manual English.pdf"), File.ReadAllText(Path.Combine(home, "opened.txt")).TrimEnd())

                    before = CommandLines()
                    Click(toolbar, Function(f) f.FirmwareUpdateButton)
                    ' The firmware update button starts the updater from lib/bxusb.
                    Dim updater = NewProcess(before, Path.Combine("lib", "bxusb", "FirmwareUpdateGUI.exe"))
                    Assert.NotEqual(0, updater)
                    Process.GetProcessById(updater).Kill()

                    ' Asks the running program to exit through a further start, as in the
                    ' forwarding test.
                    Start(home, "-exit").Dispose()
                    Assert.True(program.WaitForExit(60000))
                Finally
                    ' Ends the program if a check failed before it exited.
                    If Not program.HasExited Then program.Kill()
                End Try
            End Using
        End Sub

    End Class

End Namespace
