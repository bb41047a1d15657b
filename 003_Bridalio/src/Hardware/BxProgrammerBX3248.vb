Imports System.ComponentModel
Imports Bridalio.Database
Imports Bridalio.Hardware.Nix
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Windows.Forms

Namespace Hardware
''' <summary>
''' The programmer class of the BX32, BX32P, BX40 and BX48 models; BxUsbDeviceManager creates one for
''' every programmer it finds. It holds the chip-level side of the USB protocol:
''' - Method start: the parameter block of DBAccess.GetChipParameterArray on MethodDataOut (byte 0
'''   the method type's command byte, 1 the method byte, 2 bits per address, 5-8 start address, 9-12
'''   address count, both big-endian). Read data follows on ReadDataIn, program data goes out on
'''   ProgramDataOut; program, erase, protect and unprotect end with the status reply [command, &amp;H5A].
''' - Command sequence of a method (table SeqStep): [&amp;H60, steps, FitSequenceToA15A8, then per step
'''   the address (4 bytes, big-endian) and the data byte], answered [&amp;H60, &amp;H5A].
''' - Voltages: the DAC command &amp;H90 (AMP pin, then 8 channels of channel, high, low in mV or mA:
'''   VCC, VCCIO, V1, V2, Imax, VPP, VHH, LCD), answered [&amp;H90, &amp;H5A].
''' - Pins: BX32/BX40 get the masks of BxPinConnectionBx3240 through the latch command &amp;HDE; the BX48
'''   gets [&amp;HB4, socket pin, PinMode code] per pin (socket pin 0 means every pin).
''' - LEDs and VPP driver: bits of control register &amp;HE8 (DirectAccess): 1 green, 2 red, 4 yellow,
'''   &amp;H80 VPP driver.
''' - Pin contact test &amp;HB5 (pairs of socket pin and contact), ADC &amp;H91 and pin voltages &amp;H92 as the
'''   test screens read them.
''' BX48 units with firmware 03.00 or later run code snippets compiled by BxCodeSnippetCompiler instead.
''' </summary>
Public Class BxProgrammerBX3248
    Inherits BXProgrammer

    Private Const CmdSequence As Byte = &H60
    Private Const CmdDac As Byte = &H90
    Private Const CmdAdc As Byte = &H91
    Private Const CmdPinVoltages As Byte = &H92
    Private Const CmdPinConnect As Byte = &HB4
    Private Const CmdPinContactTest As Byte = &HB5
    Private Const RegControl As Byte = &HE8
    Private Const Acknowledge As Byte = &H5A
    Private Const SocketPinCount As Integer = 48

    Private mControlRegister As Byte

    Public Sub New(aUsbConnection As BxNixUsbConnection)
        MyBase.New(aUsbConnection)
    End Sub

    ''' <summary>
    ''' Set while BxProgrammerLock keeps this programmer in its queue.
    ''' </summary>
    Public Property ProgrammerIsWaiting As Boolean

    Private ReadOnly Property Db As DBAccess
        Get
            Return DBAccess.GetInstance(DataBaseEnum.ChipDb)
        End Get
    End Property

    Private ReadOnly Property IsBX48 As Boolean
        Get
            Return DeviceModel = BxDeviceModel.BX48 OrElse DeviceModel = BxDeviceModel.BX48c676x2
        End Get
    End Property

#Region " LEDs, voltages and pins "

    Private Sub SetControlBit(Mask As Byte, State As Boolean)
        If State Then
            mControlRegister = mControlRegister Or Mask
        Else
            mControlRegister = mControlRegister And Not Mask
        End If
        DirectAccess(RegControl, mControlRegister)
    End Sub

    Public Overrides Sub SetGreenLed(State As Boolean)
        SetControlBit(&H1, State)
    End Sub

    Public Overrides Sub SetRedLed(State As Boolean)
        SetControlBit(&H2, State)
    End Sub

    Protected Overrides Sub SetYellowLedLegacy(State As Boolean)
        SetControlBit(&H4, State)
    End Sub

    Friend Overrides Sub SetVppDriver(State As Boolean)
        SetControlBit(&H80, State)
    End Sub

    ''' <summary>
    ''' Blinks the green LED three times and leaves it as it was.
    ''' </summary>
    Protected Overrides Sub ShowProgrammerMethod()
        Dim GreenWasOn As Boolean = (mControlRegister And &H1) <> 0
        For i As Integer = 1 To 3
            SetGreenLed(Not GreenWasOn)
            Threading.Thread.Sleep(150)
            SetGreenLed(GreenWasOn)
            Threading.Thread.Sleep(150)
        Next
    End Sub

    ''' <summary>
    ''' Voltages in volts, Imax in mA. V1 and V2 are the rails, 2 V above the higher value of their pair.
    ''' </summary>
    Friend Overrides Sub SetVoltages(VPP As Double, VHH As Double, VCC As Double, VCCIO As Double, Imax As Double)
        Dim Values As Double() = {VCC * 1000, VCCIO * 1000, (Math.Max(VPP, VHH) + 2) * 1000, (Math.Max(VCC, VCCIO) + 2) * 1000, Imax, VPP * 1000, VHH * 1000, 0}
        Dim Cmd(25) As Byte
        Cmd(0) = CmdDac
        For Channel As Integer = 0 To 7
            Dim Value As Integer = CInt(Math.Max(0, Math.Min(65535, Math.Round(Values(Channel)))))
            Cmd(2 + Channel * 3) = CByte(Channel)
            Cmd(3 + Channel * 3) = CByte(Value \ 256)
            Cmd(4 + Channel * 3) = CByte(Value Mod 256)
        Next
        UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, Cmd, Cmd.Length)
        ExpectAcknowledge(CmdDac)
    End Sub

    ''' <summary>
    ''' Sends the pin masks of a BX32/BX40 through the latches: VPP, VCC/GND and second VCC mask, the
    ''' socket pins of OE#, WE#, CE, RESET#, A14, A15, A18, MODE0 and MODE1, the start address
    ''' (big-endian), the data width and the technology (BxChipTechnology + 1, 0 when unknown).
    ''' </summary>
    Public Sub BX3240PinConnect(Address As Long, PinConnection As BxPinConnectionBx3240, DataBits As Integer, Technology As String)
        Dim Latch(17) As Byte
        Latch(0) = PinConnection.VPPMaskOn
        Latch(1) = PinConnection.VCCMaskOn
        Latch(2) = PinConnection.VCCMaskOn2
        Latch(3) = PinConnection.OEPinNumber
        Latch(4) = PinConnection.WEPinNumber
        Latch(5) = PinConnection.CE2PinNumber
        Latch(6) = PinConnection.ResetPinNumber
        Latch(7) = PinConnection.A14PinNumber
        Latch(8) = PinConnection.A15PinNumber
        Latch(9) = PinConnection.A18PinNumber
        Latch(10) = PinConnection.SpecificPin0
        Latch(11) = PinConnection.SpecificPin1
        For i As Integer = 0 To 3
            Latch(12 + i) = CByte((Address >> (24 - 8 * i)) And &HFF)
        Next
        Latch(16) = CByte(DataBits And &HFF)
        Dim TechnologyValue As BxChipTechnology
        If [Enum].TryParse(Technology, True, TechnologyValue) Then Latch(17) = CByte(TechnologyValue + 1)
        DirectLatchAccess(Latch)
    End Sub

    ''' <summary>
    ''' Powers the chip for the job in ChipWorkData.JobType: pins first, then the voltages of the chip's
    ''' DC settings, then the VPP driver when VPP or VHH is needed.
    ''' </summary>
    Public Overrides Sub SetupVoltageAndPinConnect(ChipWorkData As BxChipWorkData, VerifyVoltage As BxVerifyVoltages, PinConnectMode As BxPinConnectMode)
        Dim Voltages As New BxProgrammerVoltages(ChipWorkData, VerifyVoltage, PinConnectMode, HardwareVersion, DeviceModel)
        WaitTimePowerUpDown(ChipWorkData, BxPowerTransactions.BeforePowerUp)
        Dim VariantData As BxChipVariantData = ChipWorkData.SelectedChipVariantData
        If IsBX48 Then
            Dim Offset As Integer = (SocketPinCount - VariantData.AdaptedPinCount) \ 2
            For i As Integer = 0 To VariantData.AdaptedPinCount - 1
                Dim Cmd As Byte() = {CmdPinConnect, CByte(i + 1 + Offset), VariantData.AdaptedPinCode(i)}
                UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, Cmd, Cmd.Length)
            Next
        Else
            BX3240PinConnect(ChipWorkData.GetActivChipMemory.ChipMemoryFirstWordAddress, New BxPinConnectionBx3240(ChipWorkData, DeviceModel, HardwareVersion),
                             ChipWorkData.GetActivChipMemory.BitsPerAddress, ChipWorkData.ChipData.Technology.ToString)
        End If
        SetVoltages(Voltages.VPP, Voltages.VHH, Voltages.VCC, Voltages.VCCIO, Voltages.Imax)
        SetVppDriver(Voltages.VPP > 0 OrElse Voltages.VHH > 0)
        WaitTimePowerUpDown(ChipWorkData, BxPowerTransactions.AfterPowerUp)
        If ChipWorkData.ChipData.WaitTimeAfterPowerUp > 0 Then Threading.Thread.Sleep(ChipWorkData.ChipData.WaitTimeAfterPowerUp)
    End Sub

    ''' <summary>
    ''' Switches the VPP driver off, every voltage to 0 and every pin to not connected.
    ''' </summary>
    Public Overrides Sub DeactivatePinDriver(LastJobDoneOrCanceled As Boolean)
        SetVppDriver(False)
        SetVoltages(0, 0, 0, 0, 0)
        If IsBX48 Then
            Dim Cmd As Byte() = {CmdPinConnect, 0, 127}
            UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, Cmd, Cmd.Length)
        Else
            BX3240PinConnect(0, New BxPinConnectionBx3240(), 8, "")
        End If
    End Sub

    Public Overrides Sub SendSequenzToProgrammer(ChipWorkData As BxChipWorkData, ChipMethod As BxMethod)
        If ChipMethod Is Nothing Then Exit Sub
        Dim Steps As Integer = ChipMethod.SequenceSteps
        Dim Cmd(2 + Steps * 5) As Byte
        Cmd(0) = CmdSequence
        Cmd(1) = CByte(Steps)
        Cmd(2) = If(ChipMethod.FitSequenceToA15A8, CByte(1), CByte(0))
        For i As Integer = 0 To Steps - 1
            For b As Integer = 0 To 3
                Cmd(3 + i * 5 + b) = CByte((ChipMethod.SequenceAddress(i) >> (24 - 8 * b)) And &HFF)
            Next
            Cmd(7 + i * 5) = CByte(ChipMethod.SequenceData(i) And &HFF)
        Next
        UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, Cmd, Cmd.Length)
        ExpectAcknowledge(CmdSequence)
    End Sub

#End Region

#Region " Transfers "

    Private Sub ExpectAcknowledge(Command As Byte)
        If ReadStatus(Command) <> Acknowledge Then Throw New BxErrors.ProgrammerBxProgrammerSendUnexpectedAnswer
    End Sub

    ''' <summary>
    ''' Reads the two-byte status reply [command, status] of a command.
    ''' </summary>
    Private Function ReadStatus(Command As Byte) As Byte
        Dim Answer(1) As Byte
        Dim Length As Integer = UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, Answer, 2)
        If Length <> 2 OrElse Answer(0) <> Command Then Throw New BxErrors.ProgrammerBxProgrammerSendUnexpectedAnswer
        Return Answer(1)
    End Function

    ''' <summary>
    ''' Starts a chip method with the parameter block of the database and returns its command byte.
    ''' </summary>
    Private Function StartMethod(ChipWorkData As BxChipWorkData, ChipMethod As BxMethod, StartAddress As Long, AddressCount As Long) As Byte
        Dim ParameterModel As BxDeviceModel = If(IsBX48, BxDeviceModel.BX48, BxDeviceModel.BX32P40)
        Dim Parameters As Byte() = Db.GetChipParameterArray(ChipWorkData, ChipMethod, StartAddress, AddressCount, ParameterModel, FirmwareVersion)
        UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, Parameters, Parameters.Length)
        Return Parameters(0)
    End Function

    ''' <summary>
    ''' Collects ByteCount bytes from ReadDataIn, each read taking up to the pipe's transfer size.
    ''' </summary>
    Private Function ReceiveData(ByteCount As Integer) As Byte()
        Dim Result(ByteCount - 1) As Byte
        Dim Received As Integer = 0
        Dim Buffer As Byte() = Nothing
        While Received < ByteCount
            Dim Length As Integer = UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, Buffer, UsbConnection.GetMaxTransferSize(BxUsbPipes.ReadDataIn))
            If Length <= 0 OrElse Received + Length > ByteCount Then Throw New BxErrors.ProgrammerBxGetBulkCommunicationError
            Array.Copy(Buffer, 0, Result, Received, Length)
            Received += Length
        End While
        Return Result
    End Function

    ''' <summary>
    ''' Continues the chip checksums with one block, in address order (backgroundWorker_CalculateChecksums).
    ''' </summary>
    Private Sub AddToChecksums(DataBlock As Byte())
        WaitWhileBusy(mChecksumBackgroundWorker)
        mChecksumBackgroundWorker.RunWorkerAsync(DataBlock)
    End Sub

    Private Shared Sub WaitWhileBusy(Worker As BackgroundWorker)
        While Worker.IsBusy
            Threading.Thread.Sleep(1)
        End While
    End Sub

    Private Shared Function WordsToBytes(Words As Long, BitsPerAddress As Integer) As Integer
        Return CInt(Math.Ceiling(Words * BitsPerAddress / 8))
    End Function

    ''' <summary>
    ''' Words per method call: the USB limit of the memory, or the pipe's transfer size.
    ''' </summary>
    Private Function WordsPerTransfer(Memory As BxChipMemory, LimitBytes As Integer, Pipe As BxUsbPipes) As Integer
        Dim Bytes As Integer = If(LimitBytes > 0, LimitBytes, UsbConnection.GetMaxTransferSize(Pipe))
        Dim Words As Integer = Math.Max(1, Bytes * 8 \ Memory.BitsPerAddress)
        If Memory.WordsPerPage > 1 AndAlso Words > Memory.WordsPerPage Then Words -= Words Mod Memory.WordsPerPage
        Return Words
    End Function

    Private Shared Function Cancelled(worker As BackgroundWorker, e As DoWorkEventArgs) As Boolean
        If worker IsNot Nothing AndAlso worker.CancellationPending Then
            If e IsNot Nothing Then e.Cancel = True
            Return True
        End If
        Return False
    End Function

#End Region

#Region " Chip methods "

    ''' <summary>
    ''' Reads the used range of the active memory with ChipMethod, outside the skip spans. Read puts the
    ''' data into the read document; Verify puts it into the verify result document and compares it with
    ''' the program document under the memory's data mask; CheckEmpty compares it with the erased
    ''' state (the data mask). JobFinishedSuccessfully tells the result.
    ''' </summary>
    Private Function ReadMemory(ChipWorkData As BxChipWorkData, ChipMethod As BxMethod, MethodFlags As BxReadChipMethodFlags, worker As BackgroundWorker, e As DoWorkEventArgs) As BxChipWorkData
        Dim Memory As BxChipMemory = ChipWorkData.GetActivChipMemory
        Dim First As Long = Memory.UserSettings.ChipMemoryFirstUsedWordAddress
        Dim Last As Long = Memory.UserSettings.ChipMemoryLastUsedWordAddress
        Dim SkipSpans As BxLongSpanCollection = If(MethodFlags = BxReadChipMethodFlags.Verify, Memory.SkipVerifySpans, Memory.SkipReadSpans)
        Dim MaxWords As Integer = WordsPerTransfer(Memory, Memory.ReadChipLimitUSBTransfer, BxUsbPipes.ReadDataIn)
        Dim Mask As Byte = CByte(Memory.DataMaskAnd And &HFF)
        ChipWorkData.JobFinishedSuccessfully = True

        Dim Address As Long = SkipSpans.NextAddressOutsideSpans(First)
        While Address <= Last
            Dim SegmentEnd As Long = SkipSpans.NextAddressInSpans(Address) - 1
            If SegmentEnd < Address OrElse SegmentEnd > Last Then SegmentEnd = Last
            Dim Count As Integer = CInt(Math.Min(MaxWords, SegmentEnd - Address + 1))
            StartMethod(ChipWorkData, ChipMethod, Address, Count)
            Dim Data As Byte() = ReceiveData(WordsToBytes(Count, Memory.BitsPerAddress))

            Select Case MethodFlags
                Case BxReadChipMethodFlags.CheckEmpty
                    For Each Value As Byte In Data
                        If Memory.BitsPerAddress = 8 AndAlso Value <> Mask OrElse Memory.BitsPerAddress <> 8 AndAlso Value <> &HFF Then
                            ChipWorkData.JobFinishedSuccessfully = False
                            Exit For
                        End If
                    Next
                Case BxReadChipMethodFlags.Verify
                    ChipWorkData.SetDataArray(Memory, Address, CType(Data.Clone(), Byte()), Count, BxChipDataDocuments.VerifyResultDocument)
                    Dim Expected As Byte() = Nothing
                    ChipWorkData.GetDataArray(Memory, Address, Expected, Count, BxChipDataDocuments.ProgramDataDocument)
                    For i As Integer = 0 To Data.Length - 1
                        Dim CompareMask As Byte = If(Memory.BitsPerAddress = 8, Mask, CByte(&HFF))
                        If (Data(i) And CompareMask) <> (Expected(i) And CompareMask) Then
                            ChipWorkData.JobFinishedSuccessfully = False
                            Exit For
                        End If
                    Next
                Case Else
                    Dim Transfer As New BxDataBlockTransfer(ChipWorkData, Memory, Address, CType(Data.Clone(), Byte()), Count, BxChipDataDocuments.ReadDataDocument, BxDataDirection.ArrayToDocument)
                    Transfer.DoDataTransfer()
                    If Transfer.TransferFailed Then Throw New BxErrors.ChipDataNotOk
            End Select
            AddToChecksums(Data)

            If worker IsNot Nothing Then worker.ReportProgress(CInt(100 * (Address + Count - First) / Math.Max(1, Last - First + 1)))
            If Not ChipWorkData.JobFinishedSuccessfully OrElse Cancelled(worker, e) Then
                ChipWorkData.JobFinishedSuccessfully = ChipWorkData.JobFinishedSuccessfully AndAlso Not Cancelled(worker, e)
                Exit While
            End If
            Address = SkipSpans.NextAddressOutsideSpans(Address + Count)
        End While
        WaitWhileBusy(mChecksumBackgroundWorker)
        Return ChipWorkData
    End Function

    Protected Overrides Function ReadChipMethod(ChipWorkData As BxChipWorkData, MethodFlags As BxReadChipMethodFlags, worker As BackgroundWorker, e As DoWorkEventArgs) As BxChipWorkData
        If ChipWorkData.UseCodeSnippets Then Return RunCodeSnippet(ChipWorkData, MethodFlags, worker, e)
        Return ReadMemory(ChipWorkData, ChipWorkData.GetActivChipMemory.ReadChipMethod, MethodFlags, worker, e)
    End Function

    ''' <summary>
    ''' The base class has chosen the memory, set up voltages and pins and sent the read sequence; the empty
    ''' check reads that memory.
    ''' </summary>
    Protected Overrides Function CheckChipIsEmptyMethod(ChipWorkData As BxChipWorkData, worker As BackgroundWorker, e As DoWorkEventArgs) As BxChipWorkData
        Return ReadChipMethod(ChipWorkData, BxReadChipMethodFlags.CheckEmpty, worker, e)
    End Function

    ''' <summary>
    ''' Programs the used range of the active memory from the program document, outside the skip-program
    ''' spans. ProtectChip and UnprotectChip jobs program with their own method (page-programmed
    ''' protection).
    ''' </summary>
    Protected Overrides Function ProgramChipMethod(ChipWorkData As BxChipWorkData, worker As BackgroundWorker, e As DoWorkEventArgs) As BxChipWorkData
        If ChipWorkData.UseCodeSnippets Then Return RunCodeSnippet(ChipWorkData, BxReadChipMethodFlags.Read, worker, e)
        Dim Memory As BxChipMemory = ChipWorkData.GetActivChipMemory
        Dim ChipMethod As BxMethod
        Select Case ChipWorkData.JobType
            Case BxProgrammerJob.ProtectChip : ChipMethod = Memory.ProtectChipmethod
            Case BxProgrammerJob.UnprotectChip : ChipMethod = Memory.UnprotectChipMethod
            Case Else : ChipMethod = Memory.ProgramChipMethod
        End Select
        Dim First As Long = Memory.UserSettings.ChipMemoryFirstUsedWordAddress
        Dim Last As Long = Memory.UserSettings.ChipMemoryLastUsedWordAddress
        Dim MaxWords As Integer = WordsPerTransfer(Memory, Memory.ProgramChipLimitUSBTransfer, BxUsbPipes.ProgramDataOut)
        ChipWorkData.JobFinishedSuccessfully = True

        Dim Address As Long = Memory.SkipProgramSpans.NextAddressOutsideSpans(First)
        While Address <= Last
            Dim SegmentEnd As Long = Memory.SkipProgramSpans.NextAddressInSpans(Address) - 1
            If SegmentEnd < Address OrElse SegmentEnd > Last Then SegmentEnd = Last
            Dim Count As Integer = CInt(Math.Min(MaxWords, SegmentEnd - Address + 1))
            Dim Data As Byte() = Nothing
            ChipWorkData.GetDataArray(Memory, Address, Data, Count, BxChipDataDocuments.ProgramDataDocument)

            Dim Command As Byte = StartMethod(ChipWorkData, ChipMethod, Address, Count)
            WaitWhileBusy(mUsbTransferBackgroundWorker)
            mUsbTransferBackgroundWorker.RunWorkerAsync(Data)
            WaitWhileBusy(mUsbTransferBackgroundWorker)
            If ReadStatus(Command) <> Acknowledge Then ChipWorkData.JobFinishedSuccessfully = False
            AddToChecksums(Data)

            If worker IsNot Nothing Then worker.ReportProgress(CInt(100 * (Address + Count - First) / Math.Max(1, Last - First + 1)))
            If Not ChipWorkData.JobFinishedSuccessfully OrElse Cancelled(worker, e) Then
                ChipWorkData.JobFinishedSuccessfully = ChipWorkData.JobFinishedSuccessfully AndAlso Not Cancelled(worker, e)
                Exit While
            End If
            Address = Memory.SkipProgramSpans.NextAddressOutsideSpans(Address + Count)
        End While
        WaitWhileBusy(mChecksumBackgroundWorker)
        Return ChipWorkData
    End Function

    ''' <summary>
    ''' Runs a method that acts on the whole active memory, or on block DoJobForBlockNumber for a blocked
    ''' method, and waits for its status.
    ''' </summary>
    Private Sub RunRangeMethod(ChipWorkData As BxChipWorkData, ChipMethod As BxMethod, worker As BackgroundWorker)
        Dim Memory As BxChipMemory = ChipWorkData.GetActivChipMemory
        Dim First As Long = Memory.ChipMemoryFirstWordAddress
        Dim Count As Long = Memory.WordCount
        If (ChipMethod.BlockOptions And BxMethodBlockOptions.Blocked) <> BxMethodBlockOptions.NonBlocking AndAlso Memory.BlockStructure.Blocks.Count > ChipWorkData.DoJobForBlockNumber Then
            Dim Block As BxBlock = Memory.BlockStructure.Blocks(ChipWorkData.DoJobForBlockNumber)
            First = Block.StartAddress
            Count = Block.EndAddress - Block.StartAddress + 1
        End If
        Dim Command As Byte = StartMethod(ChipWorkData, ChipMethod, First, Count)
        ' The estimate timer reads the time GetChipParameterArray has just computed.
        If worker IsNot Nothing Then worker.ReportProgress(-1)
        ChipWorkData.JobFinishedSuccessfully = (ReadStatus(Command) = Acknowledge)
        If worker IsNot Nothing Then worker.ReportProgress(-2)
    End Sub

    Protected Overrides Function EraseChipMethod(ChipWorkData As BxChipWorkData, worker As BackgroundWorker, e As DoWorkEventArgs, FirstEraseRequest As Boolean) As BxChipWorkData
        If ChipWorkData.UseCodeSnippets Then Return RunCodeSnippet(ChipWorkData, BxReadChipMethodFlags.Read, worker, e)
        RunRangeMethod(ChipWorkData, ChipWorkData.GetActivChipMemory.EraseChipMethod, worker)
        Return ChipWorkData
    End Function

    Protected Overrides Sub ProtectChipStandardMethod(ChipWorkData As BxChipWorkData, worker As BackgroundWorker, e As DoWorkEventArgs)
        If ChipWorkData.UseCodeSnippets Then
            RunCodeSnippet(ChipWorkData, BxReadChipMethodFlags.Read, worker, e)
        Else
            RunRangeMethod(ChipWorkData, ChipWorkData.GetActivChipMemory.ProtectChipmethod, worker)
        End If
    End Sub

    Protected Overrides Sub UnprotectChipStandardMethod(ChipWorkData As BxChipWorkData, worker As BackgroundWorker, e As DoWorkEventArgs)
        If ChipWorkData.UseCodeSnippets Then
            RunCodeSnippet(ChipWorkData, BxReadChipMethodFlags.Read, worker, e)
        Else
            RunRangeMethod(ChipWorkData, ChipWorkData.GetActivChipMemory.UnprotectChipMethod, worker)
        End If
    End Sub

    ''' <summary>
    ''' Reads the words at the addresses of the selected variant's signature and returns one value per
    ''' signature entry. Auto-detect calls this without a worker.
    ''' </summary>
    Protected Overrides Function ReadChipSignatureMethod(ChipWorkData As BxChipWorkData, worker As BackgroundWorker, e As DoWorkEventArgs) As Integer()
        Dim VariantData As BxChipVariantData = ChipWorkData.SelectedChipVariantData
        If ChipWorkData.UseCodeSnippets Then
            RunCodeSnippet(ChipWorkData, BxReadChipMethodFlags.Read, worker, e)
            Return Nothing
        End If
        If Not ChipWorkData.ChipData.ReadSigMethod.MethodSupported Then Throw New BxErrors.ChipDoesntSupportThisMethod(ChipWorkData.ChipData.ReadSigMethod.MethodName)
        If VariantData.SignatureCount = 0 Then Return New Integer() {}

        SendSequenzToProgrammer(ChipWorkData, ChipWorkData.ChipData.ReadSigMethod)
        Dim FirstAddress As Integer = Integer.MaxValue
        Dim LastAddress As Integer = Integer.MinValue
        For i As Integer = 0 To VariantData.SignatureCount - 1
            FirstAddress = Math.Min(FirstAddress, VariantData.Signature(i).Address)
            LastAddress = Math.Max(LastAddress, VariantData.Signature(i).Address)
        Next
        Dim BytesPerWord As Integer = Math.Max(1, ChipWorkData.GetActivChipMemory.BytesPerAddress)
        StartMethod(ChipWorkData, ChipWorkData.ChipData.ReadSigMethod, FirstAddress, LastAddress - FirstAddress + 1)
        Dim Data As Byte() = ReceiveData((LastAddress - FirstAddress + 1) * BytesPerWord)

        Dim Result(VariantData.SignatureCount - 1) As Integer
        For i As Integer = 0 To VariantData.SignatureCount - 1
            Dim Offset As Integer = (VariantData.Signature(i).Address - FirstAddress) * BytesPerWord
            For b As Integer = BytesPerWord - 1 To 0 Step -1
                Result(i) = (Result(i) << 8) Or Data(Offset + b)
            Next
        Next
        Return Result
    End Function

    Protected Overrides Function ReadChipOptionsMethod(ChipWorkData As BxChipWorkData, forVerify As Boolean, worker As BackgroundWorker, e As DoWorkEventArgs) As BxChipWorkData
        If ChipWorkData.UseCodeSnippets Then Return RunCodeSnippet(ChipWorkData, If(forVerify, BxReadChipMethodFlags.Verify, BxReadChipMethodFlags.Read), worker, e)
        SendSequenzToProgrammer(ChipWorkData, ChipWorkData.GetActivChipMemory.ReadChipOptionsMethod)
        Return ReadMemory(ChipWorkData, ChipWorkData.GetActivChipMemory.ReadChipOptionsMethod, If(forVerify, BxReadChipMethodFlags.Verify, BxReadChipMethodFlags.Read), worker, e)
    End Function

    ''' <summary>
    ''' Reads one byte per block (non-zero: protected) into the memory's sector protection settings, or,
    ''' for a verify, checks that every block set to Protect is protected.
    ''' </summary>
    Protected Overrides Function ReadChipSectorProtectionMethod(ChipWorkData As BxChipWorkData, forVerify As Boolean, worker As BackgroundWorker, e As DoWorkEventArgs) As BxChipWorkData
        Dim Memory As BxChipMemory = ChipWorkData.GetActivChipMemory
        Dim Blocks As Integer = Memory.BlockStructure.Blocks.Count
        ChipWorkData.JobFinishedSuccessfully = True
        If Blocks = 0 Then Return ChipWorkData
        StartMethod(ChipWorkData, Memory.ReadChipOptionsMethod, 0, Blocks)
        Dim States As Byte() = ReceiveData(Blocks)
        For i As Integer = 0 To Blocks - 1
            Dim Lock As BxLockBit = If(States(i) <> 0, BxLockBit.Protect, BxLockBit.NoAction)
            If forVerify Then
                If Memory.UserSettings.SectorProtection(i) = BxLockBit.Protect AndAlso Lock <> BxLockBit.Protect Then ChipWorkData.JobFinishedSuccessfully = False
            Else
                Memory.UserSettings.SectorProtection(i) = Lock
            End If
        Next
        Return ChipWorkData
    End Function

    ''' <summary>
    ''' Marks every block whose first word does not read erased (&amp;HFF) as invalid.
    ''' </summary>
    Protected Overrides Function ReadInvalidBlockInformation(ChipWorkData As BxChipWorkData, worker As BackgroundWorker, e As DoWorkEventArgs) As BxChipWorkData
        Dim Memory As BxChipMemory = ChipWorkData.GetActivChipMemory
        Memory.BlockStructure.ClearInvalidBlockInformation()
        For j As Integer = 0 To Memory.BlockStructure.Blocks.Count - 1
            StartMethod(ChipWorkData, Memory.ReadChipMethod, Memory.BlockStructure.Blocks(j).StartAddress, 1)
            If ReceiveData(Math.Max(1, Memory.BytesPerAddress))(0) <> &HFF Then Memory.BlockStructure.SetBlockInvalid(j, ChipWorkData.ChipWorkDataSettings)
        Next
        Return ChipWorkData
    End Function

    ''' <summary>
    ''' BX48 with firmware 03.00 or later: compiles the snippet of the job's method, loads and starts it,
    ''' then moves the data of the active memory's used range (program data out on ProgramDataOut, read
    ''' data in through ReadDataIn into the read document) and stops the snippet.
    ''' </summary>
    Private Function RunCodeSnippet(ChipWorkData As BxChipWorkData, MethodFlags As BxReadChipMethodFlags, worker As BackgroundWorker, e As DoWorkEventArgs) As BxChipWorkData
        Dim Compiler As BxCodeSnippetCompiler = BxCodeSnippetCompiler.GetInstance
        Dim Snippet As BxCodeSnippetDataset = Compiler.CompileSnippet(ChipWorkData.GetCodeSnippetID(ChipWorkData.JobType), ChipWorkData)
        If Snippet.CompilerError <> BxCsCompilerErrors.NoError Then Throw New BxErrors.ChipDoesntSupportThisMethod(Snippet.CompilerError.ToString)
        If FirstSaveSnippetDebugInformation Then
            Compiler.CreateListFile(Snippet)
            FirstSaveSnippetDebugInformation = False
        End If
        SetCodeSnippetController(CodeSnippetControllerMode.Reset)
        SendCodeSnippet(Compiler.GetByteArray(Snippet.SnippetCommands))
        SetCodeSnippetController(CodeSnippetControllerMode.Run)

        Dim Memory As BxChipMemory = ChipWorkData.GetActivChipMemory
        Dim First As Long = Memory.UserSettings.ChipMemoryFirstUsedWordAddress
        Dim Count As Integer = CInt(Memory.UserSettings.ChipMemoryLastUsedWordAddress - First + 1)
        ChipWorkData.JobFinishedSuccessfully = True
        Select Case ChipWorkData.JobType
            Case BxProgrammerJob.ProgramChip, BxProgrammerJob.ProgramAfterVerify
                Dim Data As Byte() = Nothing
                ChipWorkData.GetDataArray(Memory, First, Data, Count, BxChipDataDocuments.ProgramDataDocument)
                UsbConnection.usb_send_bulk(BxUsbPipes.ProgramDataOut, Data, Data.Length)
            Case BxProgrammerJob.ReadChip, BxProgrammerJob.VerifyChip, BxProgrammerJob.CheckChipIsEmpty, BxProgrammerJob.ReadChipOptions, BxProgrammerJob.VerifyChipOptions
                Dim Data As Byte() = ReceiveData(WordsToBytes(Count, Memory.BitsPerAddress))
                Dim Document As BxChipDataDocuments = If(MethodFlags = BxReadChipMethodFlags.Verify, BxChipDataDocuments.VerifyResultDocument, BxChipDataDocuments.ReadDataDocument)
                Dim Transfer As New BxDataBlockTransfer(ChipWorkData, Memory, First, Data, Count, Document, BxDataDirection.ArrayToDocument)
                ' The document is written on the thread that started the job.
                If worker IsNot Nothing Then worker.ReportProgress(-3, Transfer) Else Transfer.DoDataTransfer()
                ChipWorkData.WaitForBlockTransferFinished()
                AddToChecksums(Data)
                WaitWhileBusy(mChecksumBackgroundWorker)
        End Select
        SetCodeSnippetController(CodeSnippetControllerMode.Stop)
        If worker IsNot Nothing Then worker.ReportProgress(100)
        Return ChipWorkData
    End Function

#End Region

#Region " Tests "

    ''' <summary>
    ''' Contact of every socket pin (index = socket pin - 1), from the pin contact test &amp;HB5.
    ''' </summary>
    Private Function ReadPinContacts() As Boolean()
        Dim Contacts(SocketPinCount - 1) As Boolean
        Dim Answer(2 * SocketPinCount - 1) As Byte
        UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, New Byte() {CmdPinContactTest}, 1)
        Dim Length As Integer = UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, Answer, Answer.Length)
        For i As Integer = 0 To Length \ 2 - 1
            If Answer(2 * i) >= 1 AndAlso Answer(2 * i) <= SocketPinCount Then Contacts(Answer(2 * i) - 1) = Answer(2 * i + 1) <> 0
        Next
        Return Contacts
    End Function

    ''' <summary>
    ''' Voltages in volts of socket pins 1 to 48 (&amp;H92, two requests of 24 pins).
    ''' </summary>
    Private Function ReadPinVoltages() As Double()
        Dim Volts(SocketPinCount - 1) As Double
        For j As Integer = 0 To 24 Step 24
            Dim Request(24) As Byte
            Request(0) = CmdPinVoltages
            For k As Integer = 1 To 24
                Request(k) = CByte(j + k)
            Next
            Dim Answer(49) As Byte
            UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, Request, Request.Length)
            UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, Answer, 50)
            For i As Integer = 1 To 24
                Volts(j + i - 1) = ((CInt(Answer(i * 2)) << 8) + Answer(i * 2 + 1)) / 1024 * 3000 * 8 / 1000
            Next
        Next
        Return Volts
    End Function

    ''' <summary>
    ''' The nine ADC channels (&amp;H91) in millivolts before their divider factor.
    ''' </summary>
    Private Function ReadAdc() As Double()
        Dim Answer(31) As Byte
        UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, New Byte() {CmdAdc}, 1)
        UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, Answer, 32)
        Dim Values(8) As Double
        For i As Integer = 0 To 8
            Values(i) = ((CInt(Answer(2 + i * 2)) << 8) + Answer(3 + i * 2)) / 1024 * 3000
        Next
        Return Values
    End Function

    Public Overrides Function GetDevicePinCountByPinConnectionTest() As Integer
        Return ReadPinContacts().Count(Function(Contact) Contact)
    End Function

    ''' <summary>
    ''' Checks that every pin the chip uses has contact in the socket; Retry tests again.
    ''' </summary>
    Public Overrides Function PinConnectionTest() As DialogResult
        Dim VariantData As BxChipVariantData = ChipWorkData.SelectedChipVariantData
        Dim Offset As Integer = (SocketPinCount - VariantData.AdaptedPinCount) \ 2
        Do
            Dim Contacts As Boolean() = ReadPinContacts()
            Dim Missing As String = ""
            For i As Integer = 0 To VariantData.AdaptedPinCount - 1
                If VariantData.AdaptedPinCode(i) <> 127 AndAlso Not Contacts(i + Offset) Then
                    If Missing <> "" Then Missing &= ", "
                    Missing &= VariantData.AdaptedChipPinNumber(i)
                End If
            Next
            If Missing = "" Then Return DialogResult.OK
            Dim Result As DialogResult = BxMsgBox.ShowDialog("No contact at chip pin " & Missing & ".", MessageBoxButtons.AbortRetryIgnore)
            If Result <> DialogResult.Retry Then Return Result
        Loop
    End Function

    ''' <summary>
    ''' For in-system programming: the target's VCC pin must carry the ISP check voltage within 10 %.
    ''' </summary>
    Public Overrides Function IspSupplyVoltageTest() As DialogResult
        If ChipWorkData Is Nothing OrElse Not ChipWorkData.ChipWorkDataSettings.IspAccess Then Return DialogResult.OK
        Dim VariantData As BxChipVariantData = ChipWorkData.SelectedChipVariantData
        Dim Offset As Integer = (SocketPinCount - VariantData.AdaptedPinCount) \ 2
        Dim Expected As Double = ChipWorkData.ChipWorkDataSettings.IspCheckPowerVoltage_mV / 1000
        Do
            Dim Volts As Double() = ReadPinVoltages()
            Dim Measured As Double = 0
            For i As Integer = 0 To VariantData.AdaptedPinCount - 1
                If VariantData.AdaptedPinName(i) = "VCC" Then Measured = Volts(i + Offset)
            Next
            If Math.Abs(Measured - Expected) <= Expected * 0.1 Then Return DialogResult.OK
            Dim Result As DialogResult = BxMsgBox.ShowDialog(String.Format("Target supply {0:0.00} V, expected {1:0.00} V.", Measured, Expected), MessageBoxButtons.AbortRetryIgnore)
            If Result <> DialogResult.Retry Then Return Result
        Loop
    End Function

    ''' <summary>
    ''' Self test: with every driver off all socket pins must be low; with 12 V VPP and 5 V VCC the
    ''' rails V1 (14 V) and V2 (7 V) must be within 5 % (2 % for production).
    ''' </summary>
    Public Overrides Function TestAndCalibrate(ForProduction As Boolean, progressBar As BxPercentProgressBar) As BxProgrammerTest
        Dim Pins As Integer = Math.Min(SocketPinCount, Math.Max(1, ProgrammerPins))
        Dim Offset As Integer = (SocketPinCount - Pins) \ 2
        Dim Tolerance As Double = If(ForProduction, 2, 5)
        Dim Test As New BxProgrammerTest(SerialNumber, Pins)

        DeactivatePinDriver(True)
        Dim LowStep As New BxProgrammerTestStep(BxProgrammerTestType.DigitalOutLow, 0, 0, 0)
        Dim Volts As Double() = ReadPinVoltages()
        For i As Integer = 1 To Pins
            LowStep.AddMeasurement(i, Volts(i - 1 + Offset))
        Next
        Test.AddTest(LowStep)
        If progressBar IsNot Nothing Then progressBar.Value = 33

        SetVoltages(12, 0, 5, 5, 100)
        Dim Adc As Double() = ReadAdc()
        Dim V1Step As New BxProgrammerTestStep(BxProgrammerTestType.V1, 14, Tolerance, Tolerance)
        V1Step.AddMeasurement(0, Adc(5) * 8 / 1000)
        Test.AddTest(V1Step)
        Dim V2Step As New BxProgrammerTestStep(BxProgrammerTestType.V2, 7, Tolerance, Tolerance)
        V2Step.AddMeasurement(0, Adc(7) * 4 / 1000)
        Test.AddTest(V2Step)
        If progressBar IsNot Nothing Then progressBar.Value = 66

        DeactivatePinDriver(True)
        If progressBar IsNot Nothing Then progressBar.Value = 100
        Return Test
    End Function

    ''' <summary>
    ''' The firmware of the UCP series; these models have none, so nothing is sent.
    ''' </summary>
    Public Overrides Function SendUcpFirmware(fileName As String) As Boolean
        Return False
    End Function

#End Region

End Class
End Namespace
