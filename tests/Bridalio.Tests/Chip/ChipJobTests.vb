Imports System.Threading
Imports Bridalio.Hardware
Imports Bridalio.Shared.BXIO
Imports MonoLibUsb

Namespace Chip
    ''' <summary>
    ''' The chip jobs of BXProgrammer, run by BxProgrammerBX3248 on the simulated BX40 of the MonoLibUsb
    ''' stand-in, with the chip in its socket chosen per test.
    ''' </summary>
    <Collection("SimulatedProgrammer")>
    Public Class ChipJobTests
        Implements IDisposable

        ''' <summary>
        ''' These are chip variant IDs passed to SetChipVariant and to the chip database. The PLCC
        ''' variant is expected to be unsupported by this programmer.
        ''' </summary>
        Private Const Flash29F010 As Integer = 2
        Private Const Eeprom24C16 As Integer = 3
        Private Const Flash29F010Plcc As Integer = 4

        ''' <summary>
        ''' This is the simulated device that the programmer code drives. Tests read and change it
        ''' directly through Socket, IsConnected and ControlRegister to set up a chip and check what
        ''' a job did.
        ''' </summary>
        Private ReadOnly Device As SimulatedProgrammer = SimulatedProgrammer.Connected(0)
        ''' <summary>
        ''' WithEvents lets CloseDialogs handle Tick. A Windows Forms timer ticks only while
        ''' messages are pumped, which Run's DoEvents loop and any open modal dialog do.
        ''' </summary>
        Private WithEvents DialogCloser As New System.Windows.Forms.Timer With {.Interval = 100}

        ''' <summary>Answers the message boxes a failed job opens, as the user closes them.</summary>
        Private Sub CloseDialogs(sender As Object, e As EventArgs) Handles DialogCloser.Tick
            ' OpenForms is copied to a list first, because setting DialogResult closes a modal
            ' form and so changes the collection being walked.
            For Each f As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)().ToList()
                If f.Modal Then f.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Next
        End Sub

        ''' <summary>Leaves the socket as the program starts with it.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Disposing the timer stops it ticking into later tests. The device is reconnected and
            ' given back the socket content from SimulatedChip.FromEnvironment.
            DialogCloser.Dispose()
            Device.IsConnected = True
            Device.Socket = SimulatedChip.FromEnvironment()
        End Sub

        ''' <summary>Puts the chip into the socket and returns the programmer as the program finds it,
        ''' with the chip variant chosen and empty read and program documents.</summary>
        Private Function Programmer(chip As String, chipVariantID As Integer) As BXProgrammer
            App.AppTestEnvironment.UseBuiltDatabases()
            ' Jobs report to the thread that starts them, as they report to the main window's thread.
            If Not TypeOf SynchronizationContext.Current Is System.Windows.Forms.WindowsFormsSynchronizationContext Then SynchronizationContext.SetSynchronizationContext(New System.Windows.Forms.WindowsFormsSynchronizationContext())
            ' The device is connected and holds the chip before the collection is updated, so the
            ' programmer found by serial number already sees that chip.
            Device.IsConnected = True
            Device.Socket = SimulatedChip.Create(chip)
            BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
            Dim p As BXProgrammer = BxUsbDeviceManager.Singleton.GetProgrammerFromCollection(Device.SerialNumber)
            DialogCloser.Start()
            ' Setting the invalid variant first keeps the choice from starting at whatever variant
            ' an earlier test left on the shared programmer.
            p.SetChipVariant(BxConst.InvalidChipVariantID, "")
            p.SetChipVariant(chipVariantID, chip)
            ' The documents are fresh ones on new temporary files, so no read or program data
            ' carries over from an earlier test.
            p.ChipWorkData.ReadDataBinaryDocument = New BxBinaryDocument(BxTemporaryFileProvider.GetNewTemporaryFile())
            p.ChipWorkData.ProgramDataBinaryDocument = New BxBinaryDocument(BxTemporaryFileProvider.GetNewTemporaryFile())
            Return p
        End Function

        ''' <summary>Runs one job as the process control does and waits for it to end.</summary>
        Private Shared Function Run(p As BXProgrammer, job As BxProgrammerJob) As Boolean
            ' The job is started, then its end is awaited by polling CurrentProgrammerJob until
            ' None, for at most 60 seconds. Meanwhile DoEvents lets posted reports and the dialog
            ' timer run.
            p.DoProgrammerJob(job, Nothing)
            Dim Until As Date = Now.AddSeconds(60)
            While p.CurrentProgrammerJob <> BxProgrammerJob.None AndAlso Now < Until
                System.Windows.Forms.Application.DoEvents()
                Thread.Sleep(5)
            End While
            Return p.ChipWorkData.JobFinishedSuccessfully
        End Function

        Private Shared Function Pattern(length As Integer) As Byte()
            ' Byte i is (7*i + i \ 256) And &HFF. The 7*i part alone repeats every 256 bytes, so
            ' the i \ 256 term shifts each page. For example, i = 0 gives 0, i = 256 gives 1, and
            ' i = 37 gives 259 And &HFF = 3.
            Return Enumerable.Range(0, length).Select(Function(i) CByte((i * 7 + i \ 256) And &HFF)).ToArray()
        End Function

        Private Shared Sub SetProgramData(p As BXProgrammer, data As Byte())
            ' Seeking to the start first makes the data be written from offset 0, whatever
            ' position the document was at.
            p.ChipWorkData.ProgramDataBinaryDocument.Seek(0, SeekOrigin.Begin)
            p.ChipWorkData.ProgramDataBinaryDocument.Write(data, 0, data.Length)
        End Sub

        <Fact>
        Public Sub ProgramWritesTheBufferIntoTheFlash()
            Dim p As BXProgrammer = Programmer("29F010", Flash29F010)
            ' &H20000 is 131072 bytes, the whole simulated 29F010, since the assertion compares it
            ' with all of Socket.Memory.
            Dim data As Byte() = Pattern(&H20000)
            SetProgramData(p, data)
            Assert.True(Run(p, BxProgrammerJob.ProgramChip))
            Assert.Equal(data, Device.Socket.Memory)
        End Sub

        <Fact>
        Public Sub ProgramFailsOnAFlashThatIsNotErased()
            Dim p As BXProgrammer = Programmer("29F010", Flash29F010)
            ' An erased flash reads &HFF, as the erase test shows, so a 0 at address 5 makes the
            ' chip not blank.
            Device.Socket.Memory(5) = 0
            SetProgramData(p, Pattern(&H20000))
            Assert.False(Run(p, BxProgrammerJob.ProgramChip))
        End Sub

        ''' <summary>
        ''' With the buffer mirrored on the higher address lines, a 17000-byte buffer starts again at
        ''' each 32 KiB of the flash, and the rest of each 32 KiB keeps the fill value.
        ''' </summary>
        <Fact>
        Public Sub ProgramMirrorsABufferOfNoPowerOfTwoSizeInto32KiBBlocks()
            Dim p As BXProgrammer = Programmer("29F010", Flash29F010)
            Dim data As Byte() = Pattern(17000)
            SetProgramData(p, data)
            ' The global setting is on only around the two jobs and off again in Finally, so other
            ' tests keep the default.
            GlobalProgrammerSettings.MirrorBufferDataOnHigherChipAddressLines = True
            Try
                Assert.True(Run(p, BxProgrammerJob.ProgramChip))
                Assert.True(Run(p, BxProgrammerJob.VerifyChip))
            Finally
                GlobalProgrammerSettings.MirrorBufferDataOnHigherChipAddressLines = False
            End Try
            ' Each checked block starts with the 17000 bytes, followed by &H8000 - 17000 = 15768
            ' bytes of &HFF.
            For Each block As Integer In {0, &H8000, &H18000}
                Assert.Equal(data, Device.Socket.Memory.Skip(block).Take(data.Length).ToArray())
                Assert.True(Device.Socket.Memory.Skip(block + data.Length).Take(&H8000 - data.Length).All(Function(b) b = &HFF))
            Next
        End Sub

        <Fact>
        Public Sub ReadReturnsTheChipMemory()
            Dim p As BXProgrammer = Programmer("29F010", Flash29F010)
            Dim data As Byte() = Pattern(&H20000)
            ' The data is put straight into the simulated chip, so the read job has known content
            ' to return.
            Array.Copy(data, Device.Socket.Memory, data.Length)
            Assert.True(Run(p, BxProgrammerJob.ReadChip))
            ' VB array bounds are upper indexes, so read holds data.Length bytes.
            Dim read(data.Length - 1) As Byte
            p.ChipWorkData.ReadDataBinaryDocument.Seek(0, SeekOrigin.Begin)
            p.ChipWorkData.ReadDataBinaryDocument.Read(read, 0, read.Length)
            Assert.Equal(data, read)
        End Sub

        <Fact>
        Public Sub ShowProgrammerBlinksTheGreenLedAndLeavesItAsItWas()
            Dim p As BXProgrammer = Programmer("29F010", Flash29F010)
            Dim before As Byte = Device.ControlRegister
            Dim blinked As Boolean
            ' ShowProgrammer runs on its own thread while this thread samples ControlRegister
            ' every 10 ms. Any change of bit 0 counts as a blink, and the register must end as it
            ' began.
            Dim show As New Thread(Sub() p.ShowProgrammer())
            show.Start()
            While show.IsAlive
                blinked = blinked OrElse ((Device.ControlRegister Xor before) And 1) <> 0
                Thread.Sleep(10)
            End While
            Assert.True(blinked)
            Assert.Equal(before, Device.ControlRegister)
        End Sub

        <Fact>
        Public Sub ReadAlsoReadsTheSectorProtectionAsTheChipsOptions()
            Dim p As BXProgrammer = Programmer("29F010", Flash29F010)
            ' Only sector 2 is protected in the chip. The read is expected to give Protect there
            ' and NoAction for sector 1.
            Device.Socket.SectorProtected(2) = True
            Assert.True(Run(p, BxProgrammerJob.ReadChip))
            Dim protection = p.ChipWorkData.ChipData.ChipMemories(0).UserSettings.SectorProtection
            Assert.Equal(BxLockBit.Protect, protection(2))
            Assert.Equal(BxLockBit.NoAction, protection(1))
        End Sub

        <Fact>
        Public Sub VerifyPassesOnEqualDataAndFailsOnOtherData()
            Dim p As BXProgrammer = Programmer("29F010", Flash29F010)
            Dim data As Byte() = Pattern(&H20000)
            Array.Copy(data, Device.Socket.Memory, data.Length)
            SetProgramData(p, data)
            Assert.True(Run(p, BxProgrammerJob.VerifyChip))
            ' Flipping the lowest bit of the byte at &H1234 makes exactly one byte differ.
            Device.Socket.Memory(&H1234) = CByte(data(&H1234) Xor 1)
            Assert.False(Run(p, BxProgrammerJob.VerifyChip))
        End Sub

        <Fact>
        Public Sub EraseBlanksTheFlashAndBlankCheckSeesIt()
            Dim p As BXProgrammer = Programmer("29F010", Flash29F010)
            Device.Socket.Memory(&H100) = &H42
            ' One byte of &H42 makes the blank check fail. After the erase every byte is &HFF and
            ' the check passes.
            Assert.False(Run(p, BxProgrammerJob.CheckChipIsEmpty))
            Assert.True(Run(p, BxProgrammerJob.EraseChip))
            Assert.True(Device.Socket.Memory.All(Function(b) b = &HFF))
            Assert.True(Run(p, BxProgrammerJob.CheckChipIsEmpty))
        End Sub

        <Fact>
        Public Sub SignatureMatchesOnlyTheChipInTheSocket()
            Assert.True(Run(Programmer("29F010", Flash29F010), BxProgrammerJob.ReadSignatur))
            ' A 24C16 in the socket with the 29F010 variant chosen must not match the signature.
            Assert.False(Run(Programmer("24C16", Flash29F010), BxProgrammerJob.ReadSignatur))
        End Sub

        <Fact>
        Public Sub AutoIdentifyFindsTheFlashInTheSocket()
            Dim p As BXProgrammer = Programmer("29F010", Flash29F010)
            p.SetChipVariant(BxConst.InvalidChipVariantID, "")
            ' The assertion comes right after DoProgrammerJob returns, without Run's wait, so
            ' detection is expected to have set ChipVariantId by then.
            p.DoProgrammerJob(BxProgrammerJob.GetChipWorkDataByAutoDetect, Nothing)
            Assert.Equal(Flash29F010, p.ChipVariantId)
        End Sub

        <Fact>
        Public Sub ProtectProtectsOnlyTheChosenSectorsAndTheOthersStillProgram()
            Dim p As BXProgrammer = Programmer("29F010", Flash29F010)
            Dim settings = p.ChipWorkData.ChipData.ChipMemories(0).UserSettings
            settings.SectorProtection(0) = BxLockBit.Protect
            settings.SectorProtection(3) = BxLockBit.Protect
            Assert.True(Run(p, BxProgrammerJob.ProtectChip))
            ' Only sectors 0 and 3 of the eight end up protected, and a full-size program over
            ' them is expected to fail.
            Assert.Equal({True, False, False, True, False, False, False, False}, Device.Socket.SectorProtected)
            SetProgramData(p, Pattern(&H20000))
            Assert.False(Run(p, BxProgrammerJob.ProgramChip))
            ' With eight equal sectors over 128 KiB, each is &H4000 bytes. The range &H4000 to
            ' &HBFFF therefore covers only sectors 1 and 2, and programming succeeds.
            settings.SetChipMemoryFirstUsedWordAddress(&H4000)
            settings.SetChipMemoryLastUsedWordAddress(&HBFFF)
            Assert.True(Run(p, BxProgrammerJob.ProgramChip))
            Assert.True(Run(p, BxProgrammerJob.UnprotectChip))
            Assert.True(Device.Socket.SectorProtected.All(Function(s) Not s))
        End Sub

        <Fact>
        Public Sub SerialEepromIsProgrammedAndErasedByOverprogramming()
            Dim p As BXProgrammer = Programmer("24C16", Eeprom24C16)
            ' &H800 is 2048 bytes, the whole simulated 24C16. The erase is expected to leave every
            ' byte &HFF.
            Dim data As Byte() = Pattern(&H800)
            SetProgramData(p, data)
            Assert.True(Run(p, BxProgrammerJob.ProgramChip))
            Assert.Equal(data, Device.Socket.Memory)
            Assert.True(Run(p, BxProgrammerJob.EraseChip))
            Assert.True(Device.Socket.Memory.All(Function(b) b = &HFF))
        End Sub

        <Fact>
        Public Sub UnsupportedVariantAndTooOldFirmwareAreRefused()
            Dim p As BXProgrammer = Programmer("29F010", Flash29F010)
            ' The chip database must not list the PLCC variant for this programmer's ID and
            ' hardware version. The firmware check refuses that variant but accepts the 29F010.
            Assert.False(DBAccess.GetInstance(Database.DataBaseEnum.ChipDb).GetChipVariantIsSupportedByProgrammer(Flash29F010Plcc, p.ProgrammerID, p.HardwareVersion))
            Assert.False(p.ValidateProgrammerFirmwareIDIsSufficient(Flash29F010Plcc, False))
            Assert.True(p.ValidateProgrammerFirmwareIDIsSufficient(Flash29F010, False))
        End Sub

        <Fact>
        Public Sub JobOnADisconnectedProgrammerEndsWithTheDisconnectedError()
            Dim p As BXProgrammer = Programmer("29F010", Flash29F010)
            Device.IsConnected = False
            Try
                ' The disconnect must show as an exception from DoProgrammerJob itself. Finally
                ' reconnects the device for later tests.
                Assert.Throws(Of BxErrors.ProgrammerDisconnected)(Sub() p.DoProgrammerJob(BxProgrammerJob.ReadChip, Nothing))
            Finally
                Device.IsConnected = True
            End Try
        End Sub

        <Fact>
        Public Sub SelfTestPassesAndSeesTheRails()
            ' With "none" as the socket content, the self-test must stay within its limits and
            ' report three steps.
            Dim p As BXProgrammer = Programmer("none", Flash29F010)
            Dim test As BxProgrammerTest = p.TestAndCalibrate(False, Nothing)
            Assert.True(test.CheckLimits(True))
            Assert.Equal(3, test.ProgrammerTestSteps.Count)
        End Sub

    End Class
End Namespace
