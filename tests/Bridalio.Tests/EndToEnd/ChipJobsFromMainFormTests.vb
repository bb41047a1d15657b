Imports System.Threading
Imports System.Windows.Forms
Imports Bridalio.Hardware
Imports Bridalio.Localizer
Imports Bridalio.Tests.ProgExpressTests
Imports MonoLibUsb
Imports ProgExpress

Namespace EndToEnd
    ''' <summary>
    ''' The chip jobs as a user runs them: from the main window that Main creates, through its mode panels and
    ''' the remote commands that drive them, on the simulated BX40 of the MonoLibUsb stand-in.
    ''' </summary>
    <Collection("MainForm")>
    Public Class ChipJobsFromMainFormTests
        Implements IDisposable

        Private Const Flash29F010 As Integer = 2
        Private Const Flash29F010Plcc As Integer = 4
        Private ReadOnly fx As MainFormFixture
        ''' <summary>
        ''' The simulated programmer each test drives; tests swap its socket chip and unplug it, and
        ''' Dispose puts both back.
        ''' </summary>
        Private ReadOnly Device As SimulatedProgrammer = SimulatedProgrammer.Connected(0)

        ''' <summary>
        ''' xUnit builds a new instance for each test, so this runs before every test and gives each
        ''' one the same blank chip, a re-plugged programmer and the start screen.
        ''' </summary>
        Public Sub New(fixture As MainFormFixture)
            fx = fixture
            ' Dialogs are answered OK by default; tests that set Yes or None set OK again
            ' afterwards.
            fx.Answer = DialogResult.OK
            ' A fresh chip with every byte 0xFF, which the refused-job test checks is still
            ' untouched.
            Device.Socket = SimulatedChip.Create("29F010")
            ' Plugged in anew, so that the window's thread owns the programmer, as when the program finds it.
            fx.Run(Sub(f)
                       ' Must run before the re-plug, so that the programmer's job callbacks reach
                       ' the window thread.
                       ReportToTheWindowsThread()
                       ' Unplugging and plugging in again, with an update after each, makes the
                       ' manager drop the programmer and then add it anew from this thread.
                       Device.IsConnected = False
                       BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
                       Device.IsConnected = True
                       BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
                       ' Whatever mode the previous test left, each test starts from the start
                       ' screen.
                       f.ChangeMode(ProgExpressModeEnum.StartScreen, True)
                   End Sub)
        End Sub

        ''' <summary>Mono's WindowsFormsSynchronizationContext hands every callback to one shared control, made by the
        ''' first thread that used it; jobs report to the window as in the program only while that control is the window thread's.</summary>
        Private Shared Sub ReportToTheWindowsThread()
            ' A private static field of Mono, read by reflection; where the field does not exist,
            ' invoker is Nothing, the conditional access yields Nothing and nothing is changed.
            Dim invoker = GetType(WindowsFormsSynchronizationContext).GetField("invoke_control", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
            Dim current = TryCast(invoker?.GetValue(Nothing), Control)
            ' If no control has been made yet, nothing is done; the first use from the window
            ' thread then makes it there.
            If current IsNot Nothing AndAlso current.InvokeRequired Then
                ' Called inside fx.Run, so the new control and its handle, forced by
                ' CreateControl, belong to the window thread.
                Dim windows As New Control()
                windows.CreateControl()
                ' The field is static, so every later callback through this context goes to the
                ' window thread.
                invoker.SetValue(Nothing, windows)
            End If
        End Sub

        ''' <summary>
        ''' Reconnects the device that some tests leave unplugged, and restores the socket chip
        ''' chosen for the whole run.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Device.IsConnected = True
            Device.Socket = SimulatedChip.FromEnvironment()
        End Sub

        ''' <summary>Gives the commands as a second start does, and waits until the last one has run.</summary>
        Private Sub Remote(line As String)
            fx.Run(Sub(f)
                       ' ParseCommands must accept the whole line; StartNextCommand then starts
                       ' the queue, which runs the commands one after another.
                       Assert.True(f.RemoteControl.ParseCommands(line & " -show"))
                       f.RemoteControl.StartNextCommand()
                   End Sub)
            ' The count drops to zero only after the last command, so callers can check results as
            ' soon as Remote returns; WaitFor fails after 60 seconds.
            WaitFor(Function() fx.Form.RemoteControl.CommandCount() = 0)
        End Sub

        ''' <summary>Starts an action that opens a dialog, and acts while the dialog shows, before it is answered.</summary>
        Private Sub WhileNextDialogShows(start As Action(Of MainForm), during As Action)
            ' With no answer set, the next dialog stays open, so during() sees it on screen.
            fx.Answer = DialogResult.None
            ' Counting the dialogs first lets the loop notice the one the action opens.
            Dim seen As Integer = fx.Dialogs.Count
            ' BeginInvoke, not Invoke: the dialog blocks the window thread, and this thread must
            ' go on to act during it.
            fx.Form.BeginInvoke(start, fx.Form)
            Dim until As Date = Now.AddSeconds(60)
            ' Gives up after 60 seconds without failing; during() runs anyway and the test's own
            ' assertions then fail.
            While fx.Dialogs.Count = seen AndAlso Now < until
                Thread.Sleep(20)
            End While
            during()
            ' Later dialogs are answered OK again.
            fx.Answer = DialogResult.OK
        End Sub

        ''' <summary>
        ''' Polls every 50 ms for up to 60 seconds, then checks once more so a timeout fails with
        ''' "timed out".
        ''' </summary>
        Private Sub WaitFor(condition As Func(Of Boolean))
            Dim until As Date = Now.AddSeconds(60)
            ' Invoke runs the condition on the window thread, since the controls it reads belong
            ' to that thread.
            While Not CBool(fx.Form.Invoke(condition)) AndAlso Now < until
                Thread.Sleep(50)
            End While
            Assert.True(CBool(fx.Form.Invoke(condition)), "timed out")
        End Sub

        Private Function TempFile(name As String) As String
            ' Every test file goes into the fixture's directory and is overwritten by a later test
            ' using the same name.
            Return Path.Combine(fx.Dir, name)
        End Function

        Private Shared Function Pattern(length As Integer, seed As Integer) As Byte()
            ' Byte i is (i × seed + i \ 256) And &HFF, so each 256-byte block differs; with seed
            ' 7, byte 1 is 7 and byte 256 is 1792 + 1 = 0x701, kept as 0x01, so data shifted by
            ' 256 does not match.
            Return Enumerable.Range(0, length).Select(Function(i) CByte((i * seed + i \ 256) And &HFF)).ToArray()
        End Function

        Private Function BinaryFile(name As String, data As Byte()) As String
            File.WriteAllBytes(TempFile(name), data)
            Return TempFile(name)
        End Function

        ''' <summary>Intel HEX with extended linear address records, 16 bytes a line.</summary>
        Private Function IntelHexFile(name As String, data As Byte()) As String
            ' Count, address high, address low and type, then the data, then a checksum that
            ' brings the sum of all bytes to zero mod 256: the end record 00 00 00 01 sums to 1
            ' and gets FF.
            Dim record = Function(type As Integer, address As Integer, bytes As Byte())
                             Dim all = {CByte(bytes.Length), CByte(address >> 8), CByte(address And &HFF), CByte(type)}.Concat(bytes).ToArray()
                             ' The outer Mod 256 turns a sum already divisible by 256 into 00;
                             ' without it CByte(256) would throw an OverflowException.
                             Return ":" & String.Concat(all.Select(Function(b) b.ToString("X2"))) & CByte((256 - all.Sum(Function(b) CInt(b)) Mod 256) Mod 256).ToString("X2")
                         End Function
            Dim lines As New List(Of String)
            For offset As Integer = 0 To data.Length - 1 Step 16
                ' A type 4 record every 64 KiB gives the upper 16 address bits: for 0x20000 bytes,
                ' :020000040000FA at offset 0 and :020000040001F9 at 0x10000.
                If offset Mod &H10000 = 0 Then lines.Add(record(4, 0, {0, CByte(offset >> 16)}))
                ' Data records carry only the low 16 bits of the address; a last chunk of fewer
                ' than 16 bytes makes a shorter record.
                lines.Add(record(0, offset And &HFFFF, data.Skip(offset).Take(16).ToArray()))
            Next
            lines.Add(":00000001FF")
            File.WriteAllLines(TempFile(name), lines)
            Return TempFile(name)
        End Function

        Private Function SavedLog() As String
            ' Saves through the remote command, so the log is the one the window shows; log.txt is
            ' overwritten on each call.
            Remote("-savelog " & TempFile("log.txt"))
            Return File.ReadAllText(TempFile("log.txt"))
        End Function

        Private Shared ReadOnly Property Passed As Integer
            Get
                ' A program-wide counter that is not reset between tests, so tests compare it
                ' before and after a run.
                Return Bridalio.Windows.Forms.BxProgExpressStatistics.Instance.PassedChips
            End Get
        End Property

        <Fact>
        Public Sub ProgramModeProgramsAnIntelHexFileStepByStep()
            ' 0x20000 bytes, the size of the chip's memory that the assertion below compares
            ' whole.
            Dim data As Byte() = Pattern(&H20000, 7)
            ' A zero byte makes the chip not blank, so the job has something to erase before the
            ' blank check.
            Device.Socket.Memory(9) = 0
            ' The log is cleared first so the steps checked below come from this run alone.
            Remote("-clearlog -mode program -selectchipvariant 2 -selectfile " & IntelHexFile("a.hex", data))
            Dim before As Integer = Passed
            Remote("-run")
            Assert.Equal(data, Device.Socket.Memory)
            Assert.Equal(before + 1, Passed)
            Dim log As String = SavedLog()
            For Each job In {BxProcessJob.LoadFileIntoBuffer, BxProcessJob.EraseChip, BxProcessJob.CheckChipIsEmpty, BxProcessJob.ProgramChipDataWithBuffer, BxProcessJob.VerifyDestinationChipDataWithBuffer}
                ' Each of the five steps must have written its name to the log.
                Assert.Contains(BxProgrammerUtilities.GetProcessJobDoingName(job), log)
            Next
        End Sub

        <Fact>
        Public Sub ProgramModeProgramsABinaryFileAndAVerifyAgainstOtherDataFails()
            Dim data As Byte() = Pattern(&H20000, 5)
            ' The first run programs the chip, so its memory is known before the failing verify.
            Remote("-mode program -selectchipvariant 2 -selectfile " & BinaryFile("a.bin", data) & " -run")
            Assert.Equal(data, Device.Socket.Memory)
            ' Steps 3 to 6 are switched off for this one run and on again in the same line, so
            ' later tests see the default steps; the chip keeps the first data, which other.bin
            ' does not match.
            Remote("-clearlog -selectfile " & BinaryFile("other.bin", Pattern(&H20000, 3)) &
                   " -processstep 3 off -processstep 4 off -processstep 5 off -processstep 6 off -run -processstep 3 on -processstep 4 on -processstep 5 on -processstep 6 on")
            Assert.Equal(data, Device.Socket.Memory)
            ' The verify step's name must be followed by two "++" entries, the second being Fail.
            Assert.Matches(BxProgrammerUtilities.GetProcessJobDoingName(BxProcessJob.VerifyDestinationChipDataWithBuffer) & "\s+\+\+[^\n]+\s+\+\+Fail", SavedLog())
        End Sub

        <Fact>
        Public Sub ReadModeReadsTheChipIntoAFileAndTheHexEditor()
            Dim data As Byte() = Pattern(&H20000, 11)
            ' The chip's memory is filled directly, as if it had been programmed before.
            Array.Copy(data, Device.Socket.Memory, data.Length)
            Remote("-mode read -selectchipvariant 2 -selectfile " & TempFile("read.bin") & " -run")
            ' The file must hold the chip's bytes exactly.
            Assert.Equal(data, File.ReadAllBytes(TempFile("read.bin")))
            fx.Run(Sub(f)
                       ' After reading, the window must have switched to the hex editor with the
                       ' chip's data.
                       Assert.Equal(ProgExpressModeEnum.HexEditor, f.ProgExpressMode)
                       Dim document = fx.Panel(Of BxHexDataControl)().ActiveHexEditor.Document
                       Assert.Equal(data.Length, CInt(document.ByteCount))
                       ' Only the first and last bytes are compared; the byte count above checks
                       ' the length.
                       Assert.Equal({data(0), data(&H1FFFF)}, {document(0), document(&H1FFFF)})
                   End Sub)
        End Sub

        <Fact>
        Public Sub AutoIdentifyFindsTheChipInTheSocket()
            ' Yes takes the chip that auto-identify finds.
            fx.Answer = DialogResult.Yes
            ' Variant 3 is selected first, the AT24C16 in the exported list, so a change to 2
            ' shows the socket chip was found.
            Remote("-mode program -selectchipvariant 3 -autoidentify " & TempFile("chip.txt"))
            ' The file holds exactly these two lines: the variant ID and the name.
            Assert.Equal({"ChipVariantID: 2", "Name: AM29F010"}, File.ReadAllLines(TempFile("chip.txt")))
            fx.Run(Sub(f) Assert.Equal(Flash29F010, fx.Panel(Of ProcessControl)().ChooseDestinationChipControl.ChipVariantID))
        End Sub

        <Fact>
        Public Sub DeviceInfoAndChipListAreSavedAndTheFirmwareIsUpToDate()
            ' Several commands in one line; the last switches to copy mode, checked below.
            Remote("-checkprogrammerfirmwareuptodate -savedeviceinfo " & TempFile("device.txt") & " -savechiplist BX40 I " & TempFile("chips.csv") & " -mode copy")
            Assert.Contains("Serial number=" & Device.SerialNumber, File.ReadAllText(TempFile("device.txt")))
            ' Manufacturer, name, package and variant ID, separated by semicolons.
            Assert.Contains("AMD; AM29F010;DIP 32 ;2;", File.ReadAllText(TempFile("chips.csv")))
            fx.Run(Sub(f) Assert.Equal(ProgExpressModeEnum.CopyChip, f.ProgExpressMode))
        End Sub

        <Fact>
        Public Sub ProgrammerIsListedInEveryModeAndFoundAgainOnRefresh()
            ' Programmer index 0, the only one plugged in.
            Remote("-mode read -selectprogrammerbyindex 0")
            Dim chooser As ChooseProgrammer = Nothing
            fx.Run(Sub(f) chooser = fx.Panel(Of ProcessControl)().ChooseProgrammerControl)
            Assert.Equal(Device.SerialNumber, chooser.SelectedBxProgrammer.SerialNumber)
            ' A refresh with the device still plugged in keeps it selected.
            fx.Run(Sub(f) chooser.RefreshButton.PerformClick())
            Assert.Equal(Device.SerialNumber, chooser.SelectedBxProgrammer.SerialNumber)
            ' Unplugged, the next refresh must show the no-programmer message and clear the
            ' selection.
            Device.IsConnected = False
            fx.Run(Sub(f) chooser.RefreshButton.PerformClick())
            Assert.Contains(StringProvider.Strings.Programmer.NoBridalioProgrammerDetected, fx.Dialogs.Last())
            Assert.Null(chooser.SelectedBxProgrammer)
            Device.IsConnected = True
            ' Plugged in again, so selecting by serial number can find it.
            fx.Run(Sub(f) chooser.RefreshButton.PerformClick())
            Remote("-selectprogrammerbyserial " & Device.SerialNumber & " -mode production")
            Assert.Equal(Device.SerialNumber, chooser.SelectedBxProgrammer.SerialNumber)
            ' Production mode lists exactly one programmer, the one plugged in.
            fx.Run(Sub(f) Assert.Equal(Device.SerialNumber, BxProductionControlList.Singleton.ProductionControlList.Single().BXProgrammer.SerialNumber))
        End Sub

        <Fact>
        Public Sub ChipBrowserChoosesTheChipByItsFilteredTree()
            ' Variant 3 first, so choosing variant 2 in the browser shows as a change.
            Remote("-mode program -selectchipvariant 3")
            Dim chooser As ChooseChip = Nothing
            fx.Run(Sub(f) chooser = fx.Panel(Of ProcessControl)().ChooseDestinationChipControl)
            ' The chip browser is a modal dialog, so its tree is driven while it is shown.
            WhileNextDialogShows(Sub(f) chooser.btnChooseChip.PerformClick(),
                                 Sub() fx.Run(Sub(f)
                                                  Dim tree As ChipTreeView = ChipBrowser.GetInstance().ChipTreeView
                                                  tree.FilterCombobox.ComboBox.Text = "29F010"
                                                  tree.FilterButton.Checked = True
                                                  tree.UpdateView()
                                                  ' With the filter on, the levels are technology,
                                                  ' manufacturer and chip; a chip's variants appear
                                                  ' once it is expanded, and the first is DIP 32,
                                                  ' variant 2.
                                                  Dim chip As TreeNode = tree.TV_Chips.Nodes(0).Nodes(0).Nodes(0)
                                                  chip.Expand()
                                                  tree.TV_Chips.SelectedNode = chip.Nodes(0)
                                                  ChipBrowser.GetInstance().btnOK.PerformClick()
                                              End Sub))
            ' The choice reaches the chooser after the dialog closes, so the test waits for it.
            WaitFor(Function() chooser.ChipVariantID = Flash29F010)
        End Sub

        <Fact>
        Public Sub CopyModeCopiesOneChipsContentToAnother()
            Dim data As Byte() = Pattern(&H20000, 13)
            ' The source chip in the socket holds the data to copy.
            Array.Copy(data, Device.Socket.Memory, data.Length)
            Dim destination As SimulatedChip = SimulatedChip.Create("29F010")
            ' The destination is not blank, so the copy must erase it.
            destination.Memory(3) = 0
            Remote("-mode copy")
            fx.Run(Sub(f)
                       ' Both chips are set directly on their choosers rather than through a
                       ' remote command.
                       fx.Panel(Of ProcessControl)().ChooseSourceChipControl.SetChipVariant(Flash29F010, "", False)
                       fx.Panel(Of ProcessControl)().ChooseDestinationChipControl.SetChipVariant(Flash29F010, "", False)
                   End Sub)
            ' The code asks for the destination chip once the source is read; the user swaps the chips then.
            WhileNextDialogShows(Sub(f)
                                     ' Runs on the window thread through BeginInvoke; the remote
                                     ' line is not waited for here but at the WaitFor below.
                                     f.RemoteControl.ParseCommands("-run -show")
                                     f.RemoteControl.StartNextCommand()
                                 End Sub, Sub() Device.Socket = destination)
            WaitFor(Function() fx.Form.RemoteControl.CommandCount() = 0)
            ' The last dialog must be the one asking for the destination chip.
            Assert.Contains(StringProvider.Strings.Chip.Process.InsertDestinationChip, fx.Dialogs.Last())
            Assert.Equal(data, destination.Memory)
        End Sub

        <Fact>
        Public Sub ProductionModeProgramsCopiesEachWithItsSerialNumber()
            Dim data As Byte() = Pattern(&H20000, 3)
            Remote("-mode production -selectchipvariant 2 -selectfile " & BinaryFile("p.bin", data))
            ' Generator serial numbers: 4 bytes written at address 0x10, starting at 41.
            fx.Run(Sub(f) fx.Panel(Of ProcessControl)().ChooseSerialControl.SerNumSet = New SerialNumberSettings With {
                       .SerialNumberMode = SerialNumberSettings.SerialNumberModeEnum.UseSerialNumberGenerator,
                       .NumberOfBytesGenerator = 4, .ChipAddressStartSerialNumberFromGenerator = &H10, .NextSerialNumberDec = 41})
            fx.Run(Sub(f)
                       ' "-run 3" programs three chips one after another, waiting for the operator
                       ' between them.
                       f.RemoteControl.ParseCommands("-run 3 -show")
                       f.RemoteControl.StartNextCommand()
                   End Sub)
            ' The operator takes each programmed chip out and puts a blank one in.
            Dim programmer As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(Device.SerialNumber)
            Dim programmed As New List(Of Byte())
            Dim until As Date = Now.AddSeconds(90)
            ' Up to 90 seconds; CommandCount is read on the window thread, the programmer's job
            ' from here.
            While CInt(fx.Form.Invoke(Function() fx.Form.RemoteControl.CommandCount())) > 0 AndAlso Now < until
                ' When the programmer waits for removal, the chip is taken out and its memory
                ' kept; when it waits for a chip, a blank one goes in. The socket checks keep each
                ' step from running twice.
                If programmer.CurrentProgrammerJob = BxProgrammerJob.WaitForChipRemoved AndAlso Device.Socket IsNot Nothing Then
                    programmed.Add(Device.Socket.Memory)
                    Device.Socket = Nothing
                ElseIf programmer.CurrentProgrammerJob = BxProgrammerJob.WaitForChipInserted AndAlso Device.Socket Is Nothing Then
                    Device.Socket = SimulatedChip.Create("29F010")
                End If
                Thread.Sleep(20)
            End While
            ' Serial numbers are written as four ASCII decimal digits, zero padded: 41, 42 and 43
            ' become "0041", "0042" and "0043".
            Assert.Equal({"0041", "0042", "0043"}, programmed.Select(Function(m) Text.Encoding.ASCII.GetString(m, &H10, 4)).ToArray())
            ' The last chip must hold the file's data with its serial number written in at 0x10.
            Array.Copy(Text.Encoding.ASCII.GetBytes("0043"), 0, data, &H10, 4)
            Assert.Equal(data, programmed.Last())
        End Sub

        <Fact>
        Public Sub HexEditorEditsSavesInAnotherFormatAndProgramsTheData()
            Dim data As Byte() = Pattern(&H20000, 17)
            Dim file As String = BinaryFile("edit.bin", data)
            ' The file is opened, all documents closed, and the file opened again, so exactly the
            ' one document is active.
            Remote("-mode hexeditor -open " & file & " -closealldocuments -open " & file)
            ' Yes accepts the chip that auto-identify proposes.
            fx.Answer = DialogResult.Yes
            fx.Run(Sub(f)
                       Dim editor As BxHexDataControl = fx.Panel(Of BxHexDataControl)()
                       editor.AutoIdentifyChipButton.PerformClick()
                       ' Changes the byte at 0x20 to 0xA5 in the editor only, not in the file.
                       editor.ActiveHexEditor.Document.Edit(&H20, 1, {&HA5}, 0, 1)
                       ' Saves as Intel HEX over the same file, as the check for a leading ":"
                       ' shows.
                       editor.SaveFileAs(False, Bridalio.Shared.HexFileFormat.Intel)
                   End Sub)
            fx.Answer = DialogResult.OK
            ' The expected data gets the same edit as the editor's document.
            data(&H20) = &HA5
            ' The editor is checked to be enabled again before the file is read.
            WaitFor(Function() fx.Panel(Of BxHexDataControl)().ActiveHexEditor.Enabled)
            Assert.StartsWith(":", IO.File.ReadAllText(file))
            ' "-run" in hex editor mode programs the editor's data, edit included, into the chip.
            Remote("-run")
            Assert.Equal(data, Device.Socket.Memory)
        End Sub

        <Fact>
        Public Sub HexEditorReadsTheChipIntoTheActiveEditorInPlaceOfItsDocument()
            Dim data As Byte() = Pattern(&H20000, 19)
            ' The chip holds 128 KiB of data, the document only 16 bytes, so the length shows
            ' which one the editor holds.
            Array.Copy(data, Device.Socket.Memory, data.Length)
            Remote("-mode hexeditor -closealldocuments -open " & BinaryFile("old.bin", Pattern(16, 1)))
            Dim dialogs As Integer = fx.Dialogs.Count
            fx.Answer = DialogResult.Yes
            fx.Run(Sub(f)
                       Dim editor As BxHexDataControl = fx.Panel(Of BxHexDataControl)()
                       editor.AutoIdentifyChipButton.PerformClick()
                       ' Counted after auto-identify's dialog, so any dialog the read opens would
                       ' make the check below fail.
                       dialogs = fx.Dialogs.Count
                       ' Chooses reading into the active editor before starting the read.
                       editor.ReadJobReadIntoActiveEditorButton.PerformClick()
                       editor.ReadButton.PerformClick()
                   End Sub)
            fx.Answer = DialogResult.OK
            ' Waits until the editor holds all the chip's bytes and is enabled again.
            WaitFor(Function() fx.Panel(Of BxHexDataControl)().ActiveHexEditor.Document.ByteCount = data.Length AndAlso fx.Panel(Of BxHexDataControl)().ActiveHexEditor.Enabled)
            ' The read into the active editor must open no dialog.
            Assert.Equal(dialogs, fx.Dialogs.Count)
            fx.Run(Sub(f)
                       Dim editor = fx.Panel(Of BxHexDataControl)().ActiveHexEditor
                       ' One document in the editor's container: the read replaced the old
                       ' document rather than adding one.
                       Assert.Single(editor.Parent.Parent.Controls.OfType(Of BxHexDataDocument)())
                       Assert.Equal({data(0), data(&H1FFFF)}, {editor.Document(0), editor.Document(&H1FFFF)})
                   End Sub)
        End Sub

        <Fact>
        Public Sub UnsupportedChipIsRefusedWithTheCodesMessage()
            ' Variant 4 is the PLCC package, which the BX40 does not support.
            Remote("-mode program -selectchipvariant " & Flash29F010Plcc & " -selectfile " & BinaryFile("a.bin", Pattern(16, 1)))
            Remote("-run")
            ' Only the message's text before its first "{" placeholder is compared, since the rest
            ' is filled in when shown.
            Assert.Contains(StringProvider.Strings.Programmer.ProgrammerDoesntSupportChip.Split("{"c)(0), fx.Dialogs.Last())
            ' Every byte still 0xFF: the refused job wrote nothing.
            Assert.True(Device.Socket.Memory.All(Function(b) b = &HFF))
        End Sub

        <Fact>
        Public Sub JobWithNoProgrammerConnectedEndsWithTheCodesMessage()
            Remote("-mode program -selectchipvariant 2 -selectfile " & BinaryFile("a.bin", Pattern(16, 1)))
            ' Unplugged after the chip and file were chosen, so only the programmer is missing
            ' when the job starts.
            Device.IsConnected = False
            fx.Run(Sub(f)
                       ' The collection update and the start run on the window thread, as a click
                       ' would.
                       BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
                       fx.Panel(Of ProcessControl)().StartProcessClick()
                   End Sub)
            Assert.Contains(StringProvider.Strings.Programmer.NoBridalioProgrammerDetected, fx.Dialogs.Last())
            ' After the message the window stays in program mode.
            fx.Run(Sub(f) Assert.Equal(ProgExpressModeEnum.ProgramChip, f.ProgExpressMode))
        End Sub

    End Class
End Namespace
