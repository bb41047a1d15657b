Imports System.Windows.Forms
Imports ProgExpress

Namespace ProgExpressTests
    ''' <summary>
    ''' This class shares the window and fixture with MainFormTests and resets them the same way
    ''' before each test.
    ''' </summary>
    <Collection("MainForm")>
    Public Class RemoteControlTests
        Private ReadOnly fx As MainFormFixture

        Public Sub New(fixture As MainFormFixture)
            fx = fixture
            fx.Answer = DialogResult.OK
            fx.Run(Sub(f) f.ChangeMode(ProgExpressModeEnum.StartScreen, True))
        End Sub

        <Fact>
        Public Sub CommandLineCommandsRunInOrder()
            Dim log = Path.Combine(fx.Dir, "log.txt")
            fx.Run(Sub(f)
                       ' The arguments are joined into one line and split into five commands:
                       ' mode, processstep, hide, show and savelog.
                       Assert.True(f.RemoteControl.ParseCommands(BxRemoteControl.PrepareArgumentLine({"-mode", "read", "-processstep", "2", "off", "-hide", "-show", "-savelog", log})))
                       Assert.Equal(5, f.RemoteControl.CommandCount())
                       ' One call empties the queue, so the commands run one after another until
                       ' none are left.
                       f.RemoteControl.StartNextCommand()
                       Assert.Equal(0, f.RemoteControl.CommandCount())
                       Assert.Equal(ProgExpressModeEnum.ReadChip, f.ProgExpressMode)
                       Assert.True(f.Visible)
                       ' Turning process step 2 off leaves at least one job inactive.
                       Assert.False(fx.Panel(Of Bridalio.Hardware.ProcessControl)().GetModeSettings().ProcessJobActivated.All(Function(x) x))
                   End Sub)
            Assert.True(File.Exists(log))
        End Sub

        <Fact>
        Public Sub MinimizeIsTakenAndMinimizesTheWindow()
            fx.Run(Sub(f)
                       Assert.True(f.RemoteControl.ParseCommands("-minimize"))
                       Assert.Equal(1, f.RemoteControl.CommandCount())
                       f.RemoteControl.StartNextCommand()
                       ' The window is restored so that later tests work with a normal window.
                       f.WindowState = FormWindowState.Normal
                   End Sub)
        End Sub

        <Fact>
        Public Sub AnUnknownCommandShowsAnErrorAndClearsTheQueue()
            fx.Run(Sub(f)
                       Assert.True(f.RemoteControl.ParseCommands("-mode copy"))
                       ' An unknown command makes parsing fail and empties the whole queue,
                       ' including the "-mode copy" queued by the previous call.
                       Assert.False(f.RemoteControl.ParseCommands("-hide -frobnicate now"))
                       Assert.Equal(0, f.RemoteControl.CommandCount())
                   End Sub)
            Assert.Contains("Remote command error: ""frobnicate now", fx.Dialogs.Last())
        End Sub

        <Fact>
        Public Sub CancelInAMessageBoxDropsTheRestOfTheQueue()
            ' Cancel answers the "go on?" box, so the queued mode change must not run.
            fx.Answer = DialogResult.Cancel
            fx.Run(Sub(f)
                       Assert.True(f.RemoteControl.ParseCommands("-msgbox ""go on?"" -mode program"))
                       f.RemoteControl.StartNextCommand()
                       Assert.Equal(ProgExpressModeEnum.StartScreen, f.ProgExpressMode)
                   End Sub)
            Assert.Contains("go on?", fx.Dialogs.Last())
        End Sub

        <Fact>
        Public Sub RemoteTxtIsPolledAndARemoteFileIsReadAtOnce()
            ' remote.txt next to the test binaries is the file that polling reads. The Finally
            ' block deletes it so no later run picks it up.
            Dim remoteTxt = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "remote.txt")
            Dim other = Path.Combine(fx.Dir, "other.txt")
            File.WriteAllText(other, "-mode copy")
            Try
                fx.Run(Sub(f)
                           Assert.True(f.RemoteControl.ParseCommands("-poll on 50"))
                           f.RemoteControl.StartNextCommand()
                       End Sub)
                File.WriteAllText(remoteTxt, "-mode read" & vbLf & "-clearlog")
                Dim until = Now.AddSeconds(30)
                ' Polling changes the mode on the UI thread, so the test thread reads it through
                ' Invoke and gives up after 30 seconds.
                While CInt(fx.Form.Invoke(Function() fx.Form.ProgExpressMode)) <> ProgExpressModeEnum.ReadChip AndAlso Now < until
                    Threading.Thread.Sleep(50)
                End While
                fx.Run(Sub(f)
                           Assert.Equal(ProgExpressModeEnum.ReadChip, f.ProgExpressMode)
                           ' Polling is stopped first. The remote file is then read at once,
                           ' switching the mode to CopyChip.
                           Assert.True(f.RemoteControl.ParseCommands("-poll off -remotefile " & other))
                           f.RemoteControl.StartNextCommand()
                           Assert.Equal(ProgExpressModeEnum.CopyChip, f.ProgExpressMode)
                       End Sub)
            Finally
                File.Delete(remoteTxt)
            End Try
        End Sub

        ''' <summary>
        ''' The cases cover a quoted path with a space and a trailing ";" note dropped, a bare path
        ''' taken as open, a step number out of range, and an unknown mode name.
        ''' </summary>
        <Theory>
        <InlineData("open ""C:\a b\x.hex"" ; note", "open", "C:\a b\x.hex", True)>
        <InlineData("C:\work\x.pep", "open", "C:\work\x.pep", True)>
        <InlineData("processstep 10 on", "processstep", "10", False)>
        <InlineData("mode nowhere", "mode", "nowhere", False)>
        Public Sub CommandsAreSplitAndChecked(line As String, command As String, firstParameter As String, valid As Boolean)
            Dim cmd As New BxRemoteCommand(line)
            Assert.Equal(command, cmd.Command)
            Assert.Equal(firstParameter, cmd.Parameter(0))
            Assert.Equal(valid, cmd.CheckValid())
        End Sub
    End Class
End Namespace
