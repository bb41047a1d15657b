Imports System.Windows.Forms
Imports Bridalio.Hardware
Imports ProgExpress

Namespace ProgExpressTests
    ''' <summary>
    ''' Every class marked with this collection shares one MainFormFixture, so its window, settings
    ''' and dialog log carry over from test to test; the constructor below puts the shared state
    ''' back first.
    ''' </summary>
    <Collection("MainForm")>
    Public Class MainFormTests
        Private ReadOnly fx As MainFormFixture

        ''' <summary>
        ''' xUnit builds a new instance for each test, so this runs before every test. Answer is set
        ''' back to OK because some tests leave it at Cancel, and the window is returned to the
        ''' start screen from whatever mode the previous test ended in.
        ''' </summary>
        Public Sub New(fixture As MainFormFixture)
            fx = fixture
            fx.Answer = DialogResult.OK
            fx.Run(Sub(f) f.ChangeMode(ProgExpressModeEnum.StartScreen, True))
        End Sub

        <Fact>
        Public Sub MainWindowOpensOnTheStartScreen()
            ' StartMode is captured only once by the fixture, when the window first loads, so it
            ' shows the mode of the first start and not the reset in the constructor.
            Assert.Equal(ProgExpressModeEnum.StartScreen, fx.StartMode)
            fx.Run(Sub(f)
                       Assert.True(f.Visible)
                       Assert.StartsWith("Bridalio Prog-Express V", f.Text)
                       ' Panel uses Single, so this also fails if the main display holds no
                       ' StartScreen or more than one.
                       Assert.True(fx.Panel(Of StartScreen)().Visible)
                       Assert.False(f.LeftToolbar.Visible)
                   End Sub)
        End Sub

        <Fact>
        Public Sub ModeAndStartScreenButtonsSwitchThePanel()
            fx.Run(Sub(f)
                       ' Each button is paired with the mode it must select. StartButton comes
                       ' last, so the loop ends back on the start screen where the next buttons
                       ' are.
                       Dim buttons = {
                           Tuple.Create(f.ProgramModeButton, ProgExpressModeEnum.ProgramChip),
                           Tuple.Create(f.CopyChipModeButton, ProgExpressModeEnum.CopyChip),
                           Tuple.Create(f.ReadChipModeButton, ProgExpressModeEnum.ReadChip),
                           Tuple.Create(f.ProductionModeButton, ProgExpressModeEnum.ProductionMode),
                           Tuple.Create(f.EditModeButton, ProgExpressModeEnum.HexEditor),
                           Tuple.Create(f.SettingsModeButton, ProgExpressModeEnum.SoftwareOptions),
                           Tuple.Create(f.StartButton, ProgExpressModeEnum.StartScreen)}
                       For Each b In buttons
                           b.Item1.PerformClick()
                           Assert.Equal(b.Item2, f.ProgExpressMode)
                           Assert.True(b.Item1.Checked)
                           ' Exactly one filled user control may be visible after each switch, so
                           ' panels of earlier modes must have been hidden.
                           Assert.Single(f.hctlMainDisplay.Controls.OfType(Of UserControl)().Where(Function(c) c.Visible AndAlso c.Dock = DockStyle.Fill))
                       Next
                       Dim screen = fx.Panel(Of StartScreen)()
                       screen.btnReadChip.PerformClick()
                       Assert.Equal(ProgExpressModeEnum.ReadChip, f.ProgExpressMode)
                       Assert.True(fx.Panel(Of ProcessControl)().Visible)
                       ' The start screen must be shown again before its options button can be
                       ' clicked.
                       f.StartButton.PerformClick()
                       screen.btnSoftwareOptions.PerformClick()
                       Assert.Equal(ProgExpressModeEnum.SoftwareOptions, f.ProgExpressMode)
                   End Sub)
        End Sub

        <Fact>
        Public Sub SavedProjectOpensAgainWithItsModeAndJobs()
            ' fx.Dir is the fixture's temporary folder, made fresh for each fixture by its Guid
            ' name.
            Dim project = Path.Combine(fx.Dir, "board.pep")
            Dim saved As Boolean() = Nothing
            fx.Run(Sub(f)
                       f.ChangeMode(ProgExpressModeEnum.CopyChip)
                       ' Job 1 is switched off before saving and switched back on after it, so the
                       ' comparison after loading shows that the saved job list was restored, not
                       ' the current one.
                       f.SetJobState(ProgExpressModeEnum.CopyChip, 1, False)
                       saved = fx.Panel(Of ProcessControl)().GetModeSettings().ProcessJobActivated.ToArray()
                       f.SaveProjectFile(project)
                       f.SetJobState(ProgExpressModeEnum.CopyChip, 1, True)
                       f.ChangeMode(ProgExpressModeEnum.StartScreen)
                   End Sub)
            ' The file can be read here because Run waits until the UI thread has finished the
            ' save.
            Assert.Contains("Active Prog-Express mode: Copy", File.ReadAllText(project))
            fx.Run(Sub(f)
                       f.LoadProjectFile(project, True)
                       Assert.Equal(ProgExpressModeEnum.CopyChip, f.ProgExpressMode)
                       Assert.Equal(saved, fx.Panel(Of ProcessControl)().GetModeSettings().ProcessJobActivated)
                       Assert.Contains("(board.pep)", f.Text)
                   End Sub)
            ' Any question or error about the project file would have been answered by the fixture
            ' and logged, so an empty match means loading opened no dialog.
            Assert.Empty(fx.Dialogs.Where(Function(d) d.Contains("board.pep")))
        End Sub

        <Fact>
        Public Sub ClosingAsksToSaveTheOpenProject()
            Dim project = Path.Combine(fx.Dir, "close.pep")
            ' Auto-save is turned off so that ExitProgram has to ask. It is restored in Finally
            ' because the setting outlives this test.
            SettingsSoftware.AutoSaveProject = False
            Try
                fx.Run(Sub(f)
                           f.ChangeMode(ProgExpressModeEnum.ProgramChip)
                           f.SaveProjectFile(project)
                           f.ChangeMode(ProgExpressModeEnum.ReadChip)
                       End Sub)
                ' Cancel makes ExitProgram return False and leaves the file holding the saved
                ' Program mode. Yes then saves it, so the file switches to Read.
                fx.Answer = DialogResult.Cancel
                fx.Run(Sub(f) Assert.False(f.ExitProgram()))
                Assert.Contains(project, fx.Dialogs.Last())
                Assert.Contains("Active Prog-Express mode: Program", File.ReadAllText(project))
                fx.Answer = DialogResult.Yes
                fx.Run(Sub(f) Assert.True(f.ExitProgram()))
                Assert.Contains("Active Prog-Express mode: Read", File.ReadAllText(project))
            Finally
                SettingsSoftware.AutoSaveProject = True
            End Try
        End Sub

        <Fact>
        Public Sub NextStartLoadsTheLastProjectWhichTheRecentListOpensAgain()
            Dim project = Path.Combine(fx.Dir, "last.pep")
            fx.Run(Sub(f)
                       f.SettingsModeButton.PerformClick()
                       ' Auto-loading the last project makes the next start open last.pep. The end
                       ' of the test selects auto-load of the last settings again, so later tests
                       ' and starts are not affected.
                       fx.Panel(Of SettingsGUI)().rbnAutoLoadLastProject.Checked = True
                       f.ChangeMode(ProgExpressModeEnum.ProductionMode)
                       f.SaveProjectFile(project)
                       LastUsed.LastUsedProjects.GetInstance().SetIntoLastUsed(project)
                       Assert.True(f.ExitProgram())
                       ' StartAgain creates the second window on the UI thread, because this runs
                       ' inside Run. The fixture keeps that window and disposes it at shutdown.
                       Dim nextStart = fx.StartAgain()
                       Assert.Equal(ProgExpressModeEnum.ProductionMode, nextStart.ProgExpressMode)
                       Assert.Contains("(last.pep)", nextStart.Text)
                       ' The recent list of the toolbar opens it again.
                       nextStart.ChangeMode(ProgExpressModeEnum.StartScreen)
                       ' Only last.pep was saved in ProductionMode, so reaching that mode again
                       ' from the start screen shows that the first recent entry opened it.
                       nextStart.btnOpenProject.DropDownItems(0).PerformClick()
                       Assert.Equal(ProgExpressModeEnum.ProductionMode, nextStart.ProgExpressMode)
                       ' The option is switched back on the fixture's own window.
                       f.SettingsModeButton.PerformClick()
                       fx.Panel(Of SettingsGUI)().rbnAutoLoadLastSettings.Checked = True
                   End Sub)
        End Sub

        <Fact>
        Public Sub OptionsAreSavedAndComeBackAfterARestart()
            Dim work = Path.Combine(fx.Dir, "work")
            Dim verifyMax As Boolean
            fx.Run(Sub(f)
                       f.SettingsModeButton.PerformClick()
                       Dim page = fx.Panel(Of SettingsGUI)()
                       page.rbnAutoLoadLastProject.Checked = True
                       page.txtWorkDirectoryPath.Text = work
                       page.chkWorkDirectoryUsed.Checked = True
                       ' Flipping the current value lets the check after restart detect a change,
                       ' whatever the default was.
                       verifyMax = Not page.chkVerifyMax.Checked
                       page.chkVerifyMax.Checked = verifyMax
                       page.SoftwareLockModeSelectionCheckbox.Checked = True
                       f.StartButton.PerformClick()
                       Assert.True(f.ExitProgram())
                   End Sub)
            ' The settings are reread from storage in order: restart the store, load it, then copy
            ' the values into the static settings classes that the assertions read.
            App.AppTestEnvironment.RestartSettings()
            Bridalio.Software.Settings.Load()
            GlobalProgrammerSettings.GetFromSettingsProvider()
            SettingsSoftware.GetFromSettingsProvider()
            Assert.Equal(AutoLoadOption.LastProject, SettingsSoftware.AutoLoad)
            Assert.True(GlobalProgrammerSettings.WorkDirectoryUsed)
            Assert.Equal(work, GlobalProgrammerSettings.WorkDirectoryPath)
            Assert.Equal(verifyMax, GlobalProgrammerSettings.RunVerifyMax)
            Assert.True(Bridalio.Software.Settings.ProgExpress.OperatorMode.LockModeSelection)
            fx.Run(Sub(f)
                       f.SettingsModeButton.PerformClick()
                       Dim page = fx.Panel(Of SettingsGUI)()
                       Assert.True(page.rbnAutoLoadLastProject.Checked)
                       Assert.Equal(work, page.txtWorkDirectoryPath.Text)
                       ' The lock and auto-load options are put back so that later tests start
                       ' unlocked.
                       page.SoftwareLockModeSelectionCheckbox.Checked = False
                       page.rbnAutoLoadLastSettings.Checked = True
                   End Sub)
        End Sub

        <Fact>
        Public Sub WarningOptionIsKeptAfterASessionThatStartedOnTheOptionsPage()
            fx.Run(Sub(f)
                       f.SettingsModeButton.PerformClick()
                       fx.Panel(Of SettingsGUI)().chkMsgWarningChipPositionSpecial.Checked = True
                       Assert.True(f.ExitProgram())
                       ' The original window leaves the options page, but the session that was
                       ' just exited had ended on it.
                       f.StartButton.PerformClick()
                       ' The next start opens on the options page, which is left at once.
                       Dim nextStart = fx.StartAgain()
                       Assert.Equal(ProgExpressModeEnum.SoftwareOptions, nextStart.ProgExpressMode)
                       nextStart.ChangeMode(ProgExpressModeEnum.StartScreen)
                       Assert.True(f.ExitProgram())
                   End Sub)
            ' Only a value that comes back from storage shows that the second session's exit did
            ' not overwrite the option.
            App.AppTestEnvironment.RestartSettings()
            Bridalio.Software.Settings.Load()
            GlobalProgrammerSettings.GetFromSettingsProvider()
            Assert.True(GlobalProgrammerSettings.MsgWarningChipPositionSpecial)
        End Sub

        <Fact>
        Public Sub TraceMessageWithBracesIsShown()
            Using listener As New MessageBoxListener()
                ' The line holds literal braces. The fixture answers the box it opens while Run
                ' waits and logs its text.
                fx.Run(Sub(f) listener.WriteLine("{""chip"": ""AT28C256""}"))
            End Using
            Assert.Contains("{""chip"": ""AT28C256""}", fx.Dialogs.Last())
        End Sub

        <Fact>
        Public Sub OperatorLockNeedsTheRightPasswordToOpen()
            SettingsProject.LockByPasswordActiv = True
            SettingsProject.LockModeSelection = True
            ' The stored hash of "secret" has its dashes removed. The Finally block clears the
            ' hash and both lock flags, because these settings are shared.
            SettingsProject.LockPasswordHash = Bridalio.Shared.HashAlgorithmForStrings.ConvertToHash("secret").Replace("-", "")
            Try
                fx.Run(Sub(f) f.btnOperatorLock.PerformClick())
                fx.Run(Sub(f)
                           ' While the lock is on, the mode button is refused, the window stays on
                           ' the start screen and an operator-mode error is answered.
                           Assert.True(f.btnOperatorLock.Checked)
                           f.ProgramModeButton.PerformClick()
                           Assert.Equal(ProgExpressModeEnum.StartScreen, f.ProgExpressMode)
                       End Sub)
                Assert.Contains(Bridalio.Localizer.StringProvider.Strings.Security.OperatorMode.ErrorOperatorModeIsOn, fx.Dialogs.Last())
                ' The fixture enters this password in any BxPasswordDialog it answers. A wrong one
                ' leaves the lock on and shows the wrong-password message.
                fx.Password = "wrong"
                fx.Run(Sub(f) f.btnOperatorLock.PerformClick())
                fx.Run(Sub(f) Assert.True(f.btnOperatorLock.Checked))
                Assert.Contains(Bridalio.Localizer.StringProvider.Strings.Security.Password.WrongPassword, fx.Dialogs.Last())
                ' The right password releases the lock, and mode switching works again.
                fx.Password = "secret"
                fx.Run(Sub(f) f.btnOperatorLock.PerformClick())
                fx.Run(Sub(f)
                           Assert.False(f.btnOperatorLock.Checked)
                           f.ProgramModeButton.PerformClick()
                           Assert.Equal(ProgExpressModeEnum.ProgramChip, f.ProgExpressMode)
                       End Sub)
            Finally
                SettingsProject.LockByPasswordActiv = False
                SettingsProject.LockModeSelection = False
                SettingsProject.LockPasswordHash = ""
                fx.Password = ""
            End Try
        End Sub
    End Class
End Namespace
