Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Text
Imports Bridalio.Database
Imports Bridalio.Hardware.Nix
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.ArraySwap
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Shared.BXIO
Imports Bridalio.Shared.Formating
Imports Bridalio.Shared.Number
Imports Bridalio.Shared.Security
Imports Bridalio.Shared.Utitilities
Imports Bridalio.Windows.Forms
Namespace Hardware
''' <summary>
''' Base class for programmer models. Derived classes supply the LED, voltage, pin and chip-method
''' primitives, while this class owns job sequencing, progress reporting and the raw USB command
''' helpers below.
''' </summary>
Public MustInherit Class BXProgrammer
    Inherits BxUsbDevice

    ''' <summary>
    ''' Raised with a percentage from the progress handler and from the percent timer tick, and in
    ''' both places only while ProdControl is set.
    ''' </summary>
    Event ProgressStep(sender As Object, percentDone As Integer)

    ''' <summary>
    ''' Raised on completion after the job has been reset to None, so a handler can start the next
    ''' job.
    ''' </summary>
    Event WorkDone(sender As Object, e As RunWorkerCompletedEventArgs)

    ''' <summary>
    ''' Raised by the mCurrentJobMemory setter each time a job routine moves to another chip memory.
    ''' Those routines run inside DoWork, so handlers are called on the worker thread.
    ''' </summary>
    Event JobMemoryChanged(sender As Object, MemoryName As String)

    ''' <summary>
    ''' SetCodeSnippetController sends each value as its single command byte.
    ''' </summary>
    Enum CodeSnippetControllerMode As Byte
        Run = &HEB : [Stop] = &HEC : Reset = &HED : [Default] = &HEE
    End Enum

    ''' <summary>
    ''' The base constructor receives the connection first. InitializeProgrammer then configures the
    ''' database access and the worker before the production control is built around this instance.
    ''' </summary>
    Public Sub New(aUsbConnection As BxNixUsbConnection)
        MyBase.New(aUsbConnection)
        InitializeProgrammer()
        ProdControl = New BXProductionControl(Me)
    End Sub

    ''' <summary>
    ''' WithEvents lets this class handle events of the production control; the setter replaces the
    ''' reference without further checks.
    ''' </summary>
    Private WithEvents myProdControl As BXProductionControl
    Public Property ProdControl() As BXProductionControl
        Get
            Return myProdControl
        End Get
        Set
            myProdControl = Value
        End Set
    End Property
    ''' <summary>
    ''' DoWork reads its Count when it powers down the chip. An empty queue means the finished job
    ''' is the last one, which enables the extra ISP power-down waits.
    ''' </summary>
    Public JobQueue As New ProgrammerJobQueue(Me)

    ''' <summary>
    ''' SetChipVariant replaces this object as a whole. DoProgrammerJob passes this same reference
    ''' as the worker argument, so UI code and the running job share one object.
    ''' </summary>
    Public _ChipWorkData As BxChipWorkData
    Public Property ChipWorkData As BxChipWorkData
        Get
            Return _ChipWorkData
        End Get
        Set
            _ChipWorkData = Value
        End Set
    End Property

    Public WorkDoneIncPassCounter As Boolean = True  'ob schon fertig progamm. werden die WorkDone_Event übrspr. wird der Passcounter nicht erhöht

    ''' <summary>
    ''' A single worker runs all asynchronous jobs. RunWorkerAsync throws InvalidOperationException
    ''' if it is called while a job still runs, so callers must wait for WorkDone.
    ''' </summary>
    Private WithEvents mMethodBackgroundWorker As New BackgroundWorker
    ''' <summary>
    ''' Its DoWork handler folds one data block, passed as the argument, into the running CRC32 and
    ''' sum of ChipWorkData.
    ''' </summary>
    Protected Friend WithEvents mChecksumBackgroundWorker As New BackgroundWorker

    ''' <summary>
    ''' Its DoWork handler sends one data block, passed as the argument, on the program-data pipe.
    ''' </summary>
    Protected Friend WithEvents mUsbTransferBackgroundWorker As New BackgroundWorker

    Private mDb As DBAccess
    ''' <summary>
    ''' Progress reporting must be enabled because the job routines call ReportProgress, which
    ''' throws otherwise; StopJob's CancelAsync needs cancellation support.
    ''' </summary>
    Private Sub InitializeProgrammer()
        mDb = DBAccess.GetInstance(DataBaseEnum.ChipDb)
        mMethodBackgroundWorker.WorkerReportsProgress = True
        mMethodBackgroundWorker.WorkerSupportsCancellation = True
    End Sub

    ''' <summary>
    ''' Returns IntPtr.Zero when the connection is not a BxNixUsbConnection. The raw handle holds no
    ''' reference on its SafeHandle, so the caller must not use it after the connection is closed.
    ''' </summary>
    Public Function GetDangerousDeviceHandle() As IntPtr
        Dim UsbConn As BxNixUsbConnection = TryCast(UsbConnection, BxNixUsbConnection)
        If UsbConn IsNot Nothing Then
            Return UsbConn.UsbProfile.ProfileHandle.DangerousGetHandle()
        End If

        Return IntPtr.Zero
    End Function

    Dim mActualizeProdControl As Boolean = False
    ''' <summary>
    ''' When True, SetChipVariant copies the chip name to ProdControl. AutoIdentifyChip sets it to
    ''' False before detection and leaves it that way.
    ''' </summary>
    Public Property RefreshProdControl As Boolean
        Get
            Return mActualizeProdControl
        End Get
        Set
            mActualizeProdControl = Value
        End Set
    End Property

    ''' <summary>
    ''' DoProgrammerJob sets this to the progress bar passed in, which may be Nothing.
    ''' </summary>
    Private mCurrentProgressBar As BxPercentProgressBar
    Public ReadOnly Property CurrentProgressBar As BxPercentProgressBar
        Get
            Return mCurrentProgressBar
        End Get
    End Property

    Private mCurrentProgrammerJob As BxProgrammerJob = BxProgrammerJob.None
    ''' <summary>
    ''' Backed by iCurrentProgrammerJob, which changes only through SetCurrentProgrammerJob.
    ''' </summary>
    Public ReadOnly Property CurrentProgrammerJob As BxProgrammerJob
        Get
            Return iCurrentProgrammerJob
        End Get
    End Property

    Private iCurrentJobMemory As String
    Public ReadOnly Property CurrentJobMemory As String
        Get
            Return iCurrentJobMemory
        End Get
    End Property
    ''' <summary>
    ''' Write-only. It stores the name only when the chip data has at least one memory, and an empty
    ''' string otherwise. It raises JobMemoryChanged on every assignment, even when the name is
    ''' unchanged. It reads ChipWorkData.ChipData, so ChipWorkData must be set.
    ''' </summary>
    Private WriteOnly Property mCurrentJobMemory As String
        Set(value As String)
            If ChipWorkData.ChipData.ChipMemories.Count > 0 Then
                iCurrentJobMemory = value
            Else
                iCurrentJobMemory = ""
            End If

            RaiseEvent JobMemoryChanged(Me, iCurrentJobMemory)
        End Set
    End Property

    Private iCurrentProgrammerJob As BxProgrammerJob = BxProgrammerJob.None
    Private iLastProgrammerJob As BxProgrammerJob = BxProgrammerJob.None

    ''' <summary>
    ''' LastProgrammerJob keeps the most recent job other than None. Example: with ReadChip current,
    ''' setting None makes last ReadChip. Setting ProgramChip next leaves last at ReadChip, because
    ''' the current value was None at that point. ProdControl is kept in step with each change.
    ''' </summary>
    Friend Sub SetCurrentProgrammerJob(Job As BxProgrammerJob)
        If iCurrentProgrammerJob <> BxProgrammerJob.None Then
            iLastProgrammerJob = iCurrentProgrammerJob
        End If

        iCurrentProgrammerJob = Job
        If ProdControl IsNot Nothing Then
            ProdControl.CurrentProgrammerJob = iCurrentProgrammerJob
        End If
    End Sub

    Public ReadOnly Property LastProgrammerJob() As BxProgrammerJob
        Get
            Return iLastProgrammerJob
        End Get
    End Property

    ''' <summary>
    ''' The start time is taken on the worker thread when DoWork begins, and the elapsed
    ''' milliseconds are computed at completion.
    ''' </summary>
    Private mJobStartTime As DateTime
    Private mJobTimeMilliSeconds As Double
    Public ReadOnly Property JobTimeMilliSeconds() As Double
        Get
            Return mJobTimeMilliSeconds
        End Get
    End Property

    ''' <summary>
    ''' Holds the last value shown by the progress handler or the timer; the timer's ticks build on
    ''' it.
    ''' </summary>
    Private mProgressPercentage As Integer
    Public ReadOnly Property ProgressPercentage() As Integer
        Get
            Return mProgressPercentage
        End Get
    End Property

    ''' <summary>
    ''' The version strings are compared as text, so the result is correct only for the zero-padded
    ''' form: "02.90" gives False, while "03.00" and "03.10" give True. Job routines use this
    ''' property to choose which method's MethodSupported to check. They decide whether to send
    ''' sequences and set up pins by ChipWorkData.UseCodeSnippets instead.
    ''' </summary>
    Public ReadOnly Property UsesCodeSnippets As Boolean
        Get
            If DeviceModel = BxDeviceModel.BX48 Then
                Return FirmwareVersion >= "03.00"
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' ShowProgrammer calls this only when the device is idle or waiting for a chip and is still
    ''' valid.
    ''' </summary>
    Protected MustOverride Sub ShowProgrammerMethod()

    Public MustOverride Function TestAndCalibrate(ForProduction As Boolean, progressBar As BxPercentProgressBar) As BxProgrammerTest

    Public MustOverride Sub SetGreenLed(State As Boolean)

    Protected MustOverride Sub SetYellowLedLegacy(State As Boolean)

    Public MustOverride Sub SetRedLed(State As Boolean)

    ''' <summary>
    ''' Called before every chip access that does not use code snippets, with the ChipWorkData to
    ''' act on, the verify voltage level and the connect mode.
    ''' </summary>
    Public MustOverride Sub SetupVoltageAndPinConnect(ChipWorkData As BxChipWorkData, VerifyVoltage As BxVerifyVoltages, PinConnectMode As BxPinConnectMode)

    Friend MustOverride Sub SetVoltages(VPP As Double, VHH As Double, VCC As Double, VCCIO As Double, Imax As Double)

    Friend MustOverride Sub SetVppDriver(State As Boolean)

    ''' <summary>
    ''' DoWork counts OK and Ignore as success for the pin connection test and any other result as
    ''' failure; the same holds for IspSupplyVoltageTest.
    ''' </summary>
    Public MustOverride Function PinConnectionTest() As DialogResult

    Public MustOverride Function IspSupplyVoltageTest() As DialogResult

    ''' <summary>
    ''' The result chooses the socket-pin filter of auto-detection; a value of zero or less drops
    ''' that filter.
    ''' </summary>
    Public MustOverride Function GetDevicePinCountByPinConnectionTest() As Integer

    ''' <summary>
    ''' AutoDetect passes True. Through ChipPowerDown, this receives True at the end of a job when
    ''' the queue is empty, and False between a read and its options read. VerifyChip passes False
    ''' between voltage passes.
    ''' </summary>
    Public MustOverride Sub DeactivatePinDriver(LastJobDoneOrCanceled As Boolean)

    Public MustOverride Function SendUcpFirmware(fileName As String) As Boolean

    Public MustOverride Sub SendSequenzToProgrammer(ChipWorkData As BxChipWorkData, ChipMethod As BxMethod)

    ''' <summary>
    ''' Returns one value per signature entry, or Nothing. AutoDetect calls it with worker and e set
    ''' to Nothing, so implementations must accept both.
    ''' </summary>
    Protected MustOverride Function ReadChipSignatureMethod(ChipWorkData As BxChipWorkData, worker As BackgroundWorker, e As DoWorkEventArgs) As Integer()

    Protected MustOverride Function ReadChipSectorProtectionMethod(ChipWorkData As BxChipWorkData, forVerify As Boolean, worker As BackgroundWorker, e As DoWorkEventArgs) As BxChipWorkData

    Protected MustOverride Function ReadChipOptionsMethod(ChipWorkData As BxChipWorkData, forVerify As Boolean, worker As BackgroundWorker, e As DoWorkEventArgs) As BxChipWorkData

    ''' <summary>
    ''' EraseChip passes True as FirstEraseRequest only for the first erased block of each memory
    ''' and False afterwards.
    ''' </summary>
    Protected MustOverride Function EraseChipMethod(ChipWorkData As BxChipWorkData, worker As BackgroundWorker, e As DoWorkEventArgs, FirstEraseRequest As Boolean) As BxChipWorkData

    Protected MustOverride Function CheckChipIsEmptyMethod(ChipWorkData As BxChipWorkData, worker As BackgroundWorker, e As DoWorkEventArgs) As BxChipWorkData

    ''' <summary>
    ''' MethodFlags is Read, Verify or CheckEmpty. For CheckEmpty the implementation decides the
    ''' result, because CheckChipIsEmptyByReadChip then copies the flag without comparing any data.
    ''' </summary>
    Protected MustOverride Function ReadChipMethod(ChipWorkData As BxChipWorkData, MethodFlags As BxReadChipMethodFlags, worker As BackgroundWorker, e As DoWorkEventArgs) As BxChipWorkData

    ''' <summary>
    ''' EraseChip calls this for NAND flash before erasing; ReadChip and the empty check later
    ''' consult BlockStructure for invalid blocks.
    ''' </summary>
    Protected MustOverride Function ReadInvalidBlockInformation(ChipWorkData As BxChipWorkData, worker As BackgroundWorker, e As DoWorkEventArgs) As BxChipWorkData

    Protected MustOverride Function ProgramChipMethod(ChipWorkData As BxChipWorkData, worker As BackgroundWorker, e As DoWorkEventArgs) As BxChipWorkData

    Protected MustOverride Sub ProtectChipStandardMethod(ChipWorkData As BxChipWorkData, worker As BackgroundWorker, e As DoWorkEventArgs)

    Protected MustOverride Sub UnprotectChipStandardMethod(ChipWorkData As BxChipWorkData, worker As BackgroundWorker, e As DoWorkEventArgs)

    Private mChipVariantID As Integer
    Public ReadOnly Property ChipVariantId() As Integer
        Get
            Return mChipVariantID
        End Get
    End Property

    Private mChipVariantName As String
    Public ReadOnly Property ChipVariantName() As String
        Get
            Return mChipVariantName
        End Get
    End Property

    ''' <summary>
    ''' Nothing is rebuilt when both ID and name are unchanged. A valid new ID builds fresh
    ''' ChipWorkData, in auto-detect mode while the current job is auto-detection, and carries the
    ''' previous read and program documents over so loaded data survives a variant change. If no
    ''' usable chip data results, the ID falls back to invalid while the name keeps the new value.
    ''' An ID at or below the invalid constant leaves ChipWorkData untouched.
    ''' </summary>
    Public Sub SetChipVariant(chipVariantID As Integer, chipVariantName As String)
        ' VB treats a Nothing string as equal to "", so a first call with an empty name and the
        ' default ID changes nothing.
        If (chipVariantID <> mChipVariantID) OrElse (chipVariantName <> mChipVariantName) Then
            mChipVariantID = chipVariantID
            mChipVariantName = chipVariantName
            If mChipVariantID > BxConst.InvalidChipVariantID Then
                Dim prevReadFile As BxBinaryDocument = Nothing
                Dim prevProgFile As BxBinaryDocument = Nothing

                ' The documents are taken before the replacement because the new ChipWorkData
                ' starts without them.
                If ChipWorkData IsNot Nothing Then
                    prevReadFile = ChipWorkData.ReadDataBinaryDocument
                    prevProgFile = ChipWorkData.ProgramDataBinaryDocument
                End If

                ' The last argument is True only while auto-detection is the current job.
                ChipWorkData = BxChipWorkData.GetNewChipWorkData(mChipVariantID, mProgrammerId, mHardwareVersion,
                                                                 mFirmwareVersion,
                                                                 CurrentProgrammerJob = BxProgrammerJob.GetChipWorkDataByAutoDetect)
                ' A result without ChipData is treated like no result: the previous documents are
                ' not reattached and the ID is reset.
                If ChipWorkData IsNot Nothing AndAlso ChipWorkData.ChipData IsNot Nothing Then
                    ChipWorkData.ReadDataBinaryDocument = prevReadFile
                    ChipWorkData.ProgramDataBinaryDocument = prevProgFile
                Else
                    mChipVariantID = BxConst.InvalidChipVariantID
                End If
            End If
        End If
        ' This runs even when nothing changed, so the name is pushed again on every call while
        ' refreshing is enabled.
        If RefreshProdControl Then
            ProdControl.ChipName = chipVariantName
        End If
    End Sub

    ''' <summary>
    ''' WaitForChipIsInserted and WaitForChipIsRemoved call this from the worker. The job there is
    ''' one of the waiting states, so they reach ShowProgrammerMethod rather than the busy message.
    ''' </summary>
    Public Sub ShowProgrammer()
        Select Case CurrentProgrammerJob
            Case BxProgrammerJob.None, BxProgrammerJob.WaitForChipInserted, BxProgrammerJob.WaitForChipRemoved
                ' The device is checked first, so a disconnected device shows a message instead of
                ' running the show method.
                If Not TestIfDeviceIsStillValid() Then
                    BxMsgBox.ShowDialog(StringProvider.Strings.Programmer.ProgrammerDisconnected)
                    Exit Sub
                Else
                    ShowProgrammerMethod()
                End If
            Case BxProgrammerJob.WaitingForReconnect
                BxMsgBox.ShowDialog(StringProvider.Strings.Programmer.ProgrammerReplug, MessageBoxButtons.OK)
            Case Else
                BxMsgBox.ShowDialog(StringProvider.Strings.Programmer.ProgrammerIsBusy, MessageBoxButtons.OK)
        End Select
    End Sub

    ''' <summary>
    ''' Returns True without a lookup for an invalid variant, a programmer ID of 0 or a UCP-series
    ''' device. Otherwise it compares the firmware version with the minimum version from the
    ''' database and returns False, optionally with a message, when the firmware is older.
    ''' </summary>
    Public Function ValidateProgrammerFirmwareIDIsSufficient(ChipVariantID As Integer, ShowMessage As Boolean) As Boolean
        If ChipVariantID = BxConst.InvalidChipVariantID Then Return True
        If mProgrammerId = 0 Then Return True
        If DeviceSeries = BxDeviceSeries.UsbChipProgrammer Then Return True

        ' Both sides use the integer form from GetVersionInteger, so dotted strings compare
        ' numerically here, unlike in UsesCodeSnippets. The message shows the needed version in
        ' that integer form.
        Dim thisProgrammerFirmwareVersionInteger As Integer = BxUsbDeviceUtilities.GetVersionInteger(FirmwareVersion)
        Dim neededFirmwareVersionInteger As Integer = mDb.GetDataInteger(
            "SELECT MinFirmwareVersion FROM ChipVariant c, ProgSupport p WHERE c.ChipVariantID = p.ChipVariantID AND p.ProgrammerID = " &
            mProgrammerId & " AND c.ChipVariantID = " & ChipVariantID, False)

        If thisProgrammerFirmwareVersionInteger >= neededFirmwareVersionInteger Then
            Return True
        Else
            If ShowMessage Then
                BxMsgBox.ShowDialog("This operation requires at least firmware version " & neededFirmwareVersionInteger)
            End If
            Return False
        End If
    End Function

    ''' <summary>
    ''' If the entry assembly sits in a lib subfolder of fixed name, the suite root is the path with
    ''' that suffix removed; otherwise the assembly folder itself is the root. The update tool is
    ''' then looked up in the root's bin folder, and nothing happens when the tool file does not
    ''' exist.
    ''' </summary>
    Public Shared Sub RunFirmwareUpdateDialog()
        Dim appPath As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly().Location)
        Dim productionSuitePath As String = appPath
        Dim searchPattern As String = IO.Path.DirectorySeparatorChar & "lib" & IO.Path.DirectorySeparatorChar &
                                      "prog-express"
        If appPath.EndsWith(searchPattern) Then
            productionSuitePath = appPath.Substring(0, appPath.Length - searchPattern.Length)
        End If
        Dim updatePath As String = IO.Path.Combine(productionSuitePath, IO.Path.Combine("bin", "bxusb-gui"))
        If IO.File.Exists(updatePath) Then Process.Start(updatePath)
    End Sub

    ''' <summary>
    ''' Runs synchronously on the thread that called DoProgrammerJob. Candidate rows from the
    ''' Autodetection table are probed in name order with AutoDetect until one yields a variant ID
    ''' above zero, or -2. The red LED stays lit for the whole probing.
    ''' </summary>
    Private Sub GetChipWorkDataByAutoDetect()
        Dim ChipVariantID As Integer = BxConst.InvalidChipVariantID
        Dim AutoDetectDatTable As New DataTable
        ' A hardware pin test runs before any query; its result only shapes the SQL.
        Dim DevicePinCount As Integer = GetDevicePinCountByPinConnectionTest()
        Dim AutoDetectSocketPins As String
        ' The pin count widens the socket filter: 38 accepts rows with 38 or 40 socket pins, 40
        ' accepts 40 or 48, and any other count accepts only itself.
        Select Case DevicePinCount
            Case 38
                AutoDetectSocketPins = "38, 40"
            Case 40
                AutoDetectSocketPins = "40, 48"
            Case Else
                AutoDetectSocketPins = DevicePinCount.ToString
        End Select
        Dim FindVariantsSQL As String = "SELECT * FROM Autodetection"
        FindVariantsSQL &= " WHERE ProgrammerID = " & ProgrammerID
        FindVariantsSQL &= "   AND MinFirmwareVersion <= " & BxUsbDeviceUtilities.GetVersionInteger(FirmwareVersion)
        FindVariantsSQL &= "   AND HardwareVersion = " & BxUsbDeviceUtilities.GetVersionInteger(HardwareVersion)
        ' With a pin count of zero or less the SocketPins condition is left out, so every
        ' candidate for this programmer, firmware and hardware version is probed.
        If DevicePinCount > 0 Then
            FindVariantsSQL &= "   AND SocketPins IN (" & AutoDetectSocketPins & ")" 'SocketProperties
        End If
        FindVariantsSQL &= "   ORDER BY Name"
        AutoDetectDatTable = mDb.GetDataTable(FindVariantsSQL)
        ' With no candidates the variant is cleared, and the signatures of any selected variant
        ' still present are overwritten below.
        If AutoDetectDatTable.Rows.Count = 0 Then 'no autodetect chip variant available
            SetChipVariant(BxConst.InvalidChipVariantID, "")

            If ChipWorkData IsNot Nothing Then
                ' Setting each signature to &HFF gives AutoIdentifyChip's message fixed bytes when
                ' no candidate exists.
                If ChipWorkData.SelectedChipVariantData IsNot Nothing Then 'Device not supportet anymore
                    For SigID As Integer = 0 To ChipWorkData.SelectedChipVariantData.SignatureCount - 1
                        ChipWorkData.SelectedChipVariantData.Signature(SigID).Data = &HFF
                    Next
                End If
            End If
        Else
            SetRedLed(True)
            Dim ProgressCounter As Integer = 1
            ' Rows arrive ordered by name, so the first candidate in that order that identifies
            ' the chip wins.
            For Each AutoDetectRow As DataRow In AutoDetectDatTable.Rows
                Console.WriteLine("Autodetect (" & " " & ProgressCounter & " " & "/" & " " & AutoDetectDatTable.Rows.Count & " " & ")")
                Dim AutoDetectChipID As Integer = CInt(AutoDetectRow.Item("ChipID"))
                Dim AutoDetectChipVariantID As Integer = CInt(AutoDetectRow.Item("ChipVariantID"))
                ' AutoDetect replaces ChipWorkData through SetChipVariant, so after the loop
                ' ChipWorkData belongs to the last candidate probed.
                ChipVariantID = AutoDetect(AutoDetectChipID, AutoDetectChipVariantID)

                If ChipVariantID > 0 Then
                    Exit For
                ElseIf ChipVariantID = -2 Then 'cancel autodetec
                    Exit For
                Else
                    ProgressCounter += 1
                End If
            Next
            SetRedLed(False)
            ' CurrentProgrammerJob is still auto-detection during probing, so each SetChipVariant
            ' inside AutoDetect builds data in auto-detect mode. The job is set to None here
            ' before the final SetChipVariant, which therefore builds normal ChipWorkData.
            If ChipVariantID > 0 Then
                ' Support is checked with the programmer's own ID here, whereas AutoDetect maps a
                ' BX32 to the BX32P ID when filtering.
                If mDb.GetChipVariantIsSupportedByProgrammer(ChipVariantID, ProgrammerID, HardwareVersion) Then
                    ChipWorkData.JobFinishedSuccessfully = True
                    Me.SetCurrentProgrammerJob(BxProgrammerJob.None)
                    SetChipVariant(ChipVariantID, mDb.GetChipNameListFromChipVariantID(ChipVariantID, True))
                Else
                    SetChipVariant(BxConst.InvalidChipVariantID, "")
                    Me.SetCurrentProgrammerJob(BxProgrammerJob.None)
                    ' The job is reset before throwing so the programmer is not left busy;
                    ' AutoIdentifyChip shows this exception's message.
                    Throw New BxErrors.ProgrammerDoesntSupportChipVariant(DeviceName,
                                                                          mDb.GetChipNameListFromChipVariantID(
                                                                              ChipVariantID, True))
                End If
            Else 'No chip variant detcted by auto detect
                ' A failed detection clears the variant ID but keeps the last probe's
                ' ChipWorkData, whose signatures hold the values read, so AutoIdentifyChip can
                ' show them.
                SetChipVariant(BxConst.InvalidChipVariantID, "")
                If ChipWorkData IsNot Nothing Then
                    ChipWorkData.JobFinishedSuccessfully = False
                End If
            End If
        End If

        ' Reached on every path that does not throw, so auto-detection always ends with the
        ' programmer idle.
        Me.SetCurrentProgrammerJob(BxProgrammerJob.None)
    End Sub

    ''' <summary>
    ''' Probes one candidate. It selects the candidate variant to get its signature-read method and
    ''' addresses, then reads the chip's signature. It queries all variants that share that read
    ''' method and whose signatures match the values read, then re-reads with each match's own
    ''' settings and keeps only those that still match. Returns the chosen variant ID, or a value of
    ''' zero or less when nothing fits.
    ''' </summary>
    Private Function AutoDetect(AutoDetectChipID As Integer, AutoDetectChipVariantID As Integer) As Integer
        Dim ChipVariantID As Integer = BxConst.InvalidChipVariantID
        Dim Pins As Byte()
        ReDim Pins(1)
        Dim ForeignSigDat As Integer()
        ReDim ForeignSigDat(0)
        Console.WriteLine("SetChipVariant")
        ' The name comes from the chip ID while the ID is the variant's, so SetChipVariant's
        ' change check sees the name differ from a name built from a variant ID.
        SetChipVariant(AutoDetectChipVariantID, mDb.GetChipNameListFromChipID(AutoDetectChipID, True))
        ' Marks the probe as a top-level signature read, so routines that check JobType and
        ' JobIsSubJobOf treat it that way.
        ChipWorkData.JobType = BxProgrammerJob.ReadSignatur
        ChipWorkData.JobIsSubJobOf = BxProgrammerJob.None
        Console.WriteLine("SetActivChipMemory")
        ' The first memory is activated because signature reads operate on it.
        ChipWorkData.SetActivChipMemory(0)

        ' With code snippets no voltage and pin setup is sent for this first read.
        If ChipWorkData.UseCodeSnippets = False Then
            Console.WriteLine("SetupVoltageAndPinConnect")
            Me.SetupVoltageAndPinConnect(ChipWorkData, BxVerifyVoltages.Nominal, BxPinConnectMode.Standard)
            Console.WriteLine("SetupVoltageAndPinConnect done")
        End If

        Console.WriteLine("ReadChipSignatureMethod")
        ' worker and e are Nothing here because this probe runs outside the background worker.
        ForeignSigDat = Me.ReadChipSignatureMethod(ChipWorkData, Nothing, Nothing)

        Dim SelectchipVariantID As String = ""
        Dim SelectSignature As String = ""
        Dim IsSearchCondition As Boolean = False

        If ForeignSigDat IsNot Nothing Then
            Console.WriteLine("SignatureData IsNot Nothing")
            For i As Integer = 0 To ChipWorkData.SelectedChipVariantData.SignatureCount - 1
                ' Collects the candidate's signature addresses as a comma list for the NOT IN
                ' clause. That clause restricts results to variants whose addresses are all among
                ' these.
                SelectSignature &= ChipWorkData.SelectedChipVariantData.Signature(i).Address & ", "
            Next
            If SelectSignature.EndsWith(", ") Then SelectSignature = SelectSignature.Substring(0, SelectSignature.Length - 2)
            ' The selected columns are also what the selection dialog receives when several
            ' candidates remain.
            SelectchipVariantID = " SELECT DISTINCT c.ChipID, cv.ChipVariantID as ChipVariantID, m.Name AS MName, c.NamePreToken, cn.Name AS Name, p.Name || ' ' || cv.Name AS CvName, pc.PinCount, a.Type1to1, a.ChipPackageID, PackageOnProgrammerSocket.PinCount" & Environment.NewLine
            SelectchipVariantID &= " FROM ChipVariant cv, Chip c, ChipName cn, Package p, PinConnection pc, Manufacturer m, ProgSupport ps, Adapter a, Package PackageOnProgrammerSocket" & Environment.NewLine
            SelectchipVariantID &= " WHERE cv.ChipID = c.ChipID" & Environment.NewLine
            SelectchipVariantID &= "   AND c.ChipID = cn.ChipID" & Environment.NewLine
            SelectchipVariantID &= "   AND cv.PackageID = p.PackageID" & Environment.NewLine
            SelectchipVariantID &= "   AND cv.PinConnectID = pc.PinConnectID" & Environment.NewLine
            SelectchipVariantID &= "   AND cv.ChipVariantID = ps.ChipVariantID" & Environment.NewLine
            SelectchipVariantID &= "   AND m.ManufacturerID = c.ManufacturerID" & Environment.NewLine
            SelectchipVariantID &= "   AND ps.ProgrammerID = " & ProgrammerID & Environment.NewLine
            SelectchipVariantID &= "   AND ps.AdapterID = a.AdapterID " & Environment.NewLine
            ' Either the adapter puts a fixed package on the socket, or, with ChipPackageID -1,
            ' the chip's own package sits directly on the socket. Both cases map to
            ' PackageOnProgrammerSocket.
            SelectchipVariantID &= "   AND ((a.SocketPackageID >= 0 AND a.SocketPackageID = PackageOnProgrammerSocket.PackageID)" & Environment.NewLine
            SelectchipVariantID &= "         OR(a.ChipPackageID = -1 AND cv.PackageID = PackageOnProgrammerSocket.PackageID))" & Environment.NewLine

            ' For these two programmer IDs the package on the socket must also have the
            ' candidate's pin count.
            If ChipWorkData.ProgrammerID = 4 OrElse ChipWorkData.ProgrammerID = 5 Then
                SelectchipVariantID &= "   AND PackageOnProgrammerSocket.PinCount = " & ChipWorkData.SelectedChipVariantData.PinCount & Environment.NewLine
            End If

            ' Restricts the search to chips that read their signature with the same method as the
            ' candidate, so the values read are comparable.
            SelectchipVariantID &= "   AND c.ReadSigID = " & ChipWorkData.ChipData.ReadSigMethod.MethodId.ToString & Environment.NewLine
            ' Variants without any signature row are excluded, since they could never be
            ' confirmed.
            SelectchipVariantID &= "   AND EXISTS (SELECT ChipVariantID FROM Signature s2 WHERE s2.ChipVariantID = cv.ChipVariantID)" & Environment.NewLine
            SelectchipVariantID &= "   AND NOT EXISTS (SELECT ChipVariantID FROM Signature s3" & Environment.NewLine
            SelectchipVariantID &= "                   WHERE s3.ChipVariantID = cv.ChipVariantID" & Environment.NewLine
            SelectchipVariantID &= "                   AND s3.Address NOT IN (" & SelectSignature & "))" & Environment.NewLine
            ' The first two values read must match exactly, even when they are 255. Later values
            ' narrow the result only when they are not 255, by excluding variants that expect
            ' something else at that address. Example: reading {12, 255, 255} adds two IN clauses
            ' and no exclusion, and the query runs because 12 is not 255. Signature(i) is indexed
            ' by read position, so the read array must not be longer than the candidate's
            ' signature list.
            For i As Integer = 0 To ForeignSigDat.Length - 1
                If i <= 1 Then
                    SelectchipVariantID &= "   AND cv.ChipVariantID IN (SELECT ChipVariantID FROM Signature s" & Environment.NewLine
                    SelectchipVariantID &= "       WHERE s.Address = " & ChipWorkData.SelectedChipVariantData.Signature(i).Address & Environment.NewLine
                    SelectchipVariantID &= "         AND s.Data = " & ForeignSigDat(i) & ")" & Environment.NewLine
                    If ForeignSigDat(i) <> 255 Then
                        IsSearchCondition = True
                    End If
                ElseIf ForeignSigDat(i) <> 255 Then
                    SelectchipVariantID &= "   AND cv.ChipVariantID NOT IN (SELECT ChipVariantID FROM Signature s" & Environment.NewLine
                    SelectchipVariantID &= "       WHERE s.Address = " & ChipWorkData.SelectedChipVariantData.Signature(i).Address & Environment.NewLine
                    SelectchipVariantID &= "         AND s.Data <> " & ForeignSigDat(i) & ")" & Environment.NewLine
                    IsSearchCondition = True
                End If
            Next
        End If

        Dim ChipVariantsDatTable As DataTable = Nothing
        ' When every value read is 255 no query runs; the result stays invalid and the values read
        ' are stored below.
        If IsSearchCondition Then
            ChipVariantsDatTable = mDb.GetDataTable(SelectchipVariantID)

            If ChipVariantsDatTable.Rows.Count > 0 Then
                Dim ProgID As Integer = 0
                ' For a BX32, support is checked against the BX32P programmer ID.
                If BxProgrammerUtilities.GetProgrammerModelFromID(ProgrammerID) = BxDeviceModel.BX32 Then
                    ProgID = BxProgrammerUtilities.GetProgrammerIDFromModel(BxDeviceModel.BX32P)
                Else
                    ProgID = ProgrammerID
                End If

                Dim AktChipWorkData As BxChipWorkData = Nothing
                Dim RowIndex As Integer = 0
                ' Each row gets its own ChipWorkData; a row of the same chip as the previously
                ' kept row reuses it through SelectChipVariant instead of building a new one. A
                ' row is removed when the variant is unsupported, the re-read fails, or any value
                ' differs under the signature mask. The loop ends when the index reaches the
                ' shrinking row count, which also covers the table becoming empty.
                Do
                    Dim CVRow As DataRow = ChipVariantsDatTable.Rows(RowIndex)
                    ' Support is checked first, so no hardware access is spent on variants this
                    ' programmer cannot handle.
                    If mDb.GetChipVariantIsSupportedByProgrammer(CInt(CVRow.Item("ChipVariantID")), ProgID, HardwareVersion) = True Then
                        If AktChipWorkData IsNot Nothing AndAlso AktChipWorkData.ChipData.ChipID = CInt(CVRow.Item("ChipID")) Then
                            AktChipWorkData.SelectChipVariant(CInt(CVRow.Item("ChipVariantID")))
                        Else
                            AktChipWorkData = BxChipWorkData.GetNewChipWorkData(CInt(CVRow.Item("ChipVariantID")), ProgID, HardwareVersion, FirmwareVersion, True)
                        End If

                        AktChipWorkData.JobType = BxProgrammerJob.ReadSignatur
                        AktChipWorkData.JobIsSubJobOf = BxProgrammerJob.None
                        AktChipWorkData.SetActivChipMemory(0)
                        ' Unlike the first probe, this setup is sent even when the data uses code
                        ' snippets.
                        Me.SetupVoltageAndPinConnect(AktChipWorkData, BxVerifyVoltages.Nominal, BxPinConnectMode.Standard)
                        ForeignSigDat = Me.ReadChipSignatureMethod(AktChipWorkData, Nothing, Nothing)
                        If ForeignSigDat IsNot Nothing Then
                            Dim SigsEqual As Boolean = True
                            For i As Integer = 0 To AktChipWorkData.SelectedChipVariantData.SignatureCount - 1
                                SigsEqual = AktChipWorkData.SelectedChipVariantData.Signature(i).CheckIfEqualWhenMasked(ForeignSigDat(i))
                                If SigsEqual = False Then Exit For
                            Next
                            If SigsEqual = False Then
                                ChipVariantsDatTable.Rows.Remove(CVRow)
                            Else
                                ' RowIndex advances only when a row is kept. A removed row shifts the
                                ' next row into the same index.
                                RowIndex += 1
                            End If
                        Else
                            ChipVariantsDatTable.Rows.Remove(CVRow)
                        End If
                    Else
                        ChipVariantsDatTable.Rows.Remove(CVRow)
                    End If

                    If RowIndex >= ChipVariantsDatTable.Rows.Count Then Exit Do
                Loop
                ' Zero rows left means every query match failed its re-read, and the invalid ID is
                ' returned.
                If ChipVariantsDatTable.Rows.Count > 0 Then
                    Dim FirstChipID As Integer = CInt(ChipVariantsDatTable.Rows(0).Item("ChipID"))
                    Dim FirstPinCount As Integer = CInt(ChipVariantsDatTable.Rows(0).Item("PinCount"))
                    Dim ChipIDDiff As Boolean = False
                    Dim PinCountDiff As Boolean = False
                    Dim All1to1 As Boolean = True
                    ' Scans until the first row of another chip. The pin-count comparison only
                    ' counts while every row seen so far is a 1:1 adapter. Example: rows (chip 7,
                    ' 32 pins, 1:1) and (chip 7, 28 pins, 1:1) set PinCountDiff and open the
                    ' dialog. If the first row were not 1:1, the pin difference would be ignored
                    ' and row 0 taken.
                    For Each CV As DataRow In ChipVariantsDatTable.Rows
                        If CInt(CV.Item("ChipID")) <> FirstChipID Then
                            ChipIDDiff = True
                            Exit For
                        End If
                        If CBool(CV.Item("Type1to1")) = False Then All1to1 = False
                        If CInt(CV.Item("PinCount")) <> FirstPinCount And All1to1 Then
                            PinCountDiff = True
                            Exit For
                        End If
                    Next
                    ' Whatever the dialog returns, including values of zero or less, reaches the
                    ' caller unchanged.
                    If ChipIDDiff Or PinCountDiff Then
                        Dim ChooseAutoDetectForm As New ChooseAutodetectChipVariant
                        ChooseAutoDetectForm.datatable(ChipVariantsDatTable)
                        ChooseAutoDetectForm.ShowDialog()
                        ChipVariantID = ChooseAutoDetectForm.GetSelectedChipVariantID
                    Else
                        ' With one chip and consistent pin counts the first row is taken without
                        ' asking.
                        ChipVariantID = CInt(ChipVariantsDatTable.Rows(0).Item("ChipVariantID"))
                    End If
                End If
            End If
        End If

        ' On failure the values read are stored in the current variant's signatures, which
        ' AutoIdentifyChip later prints as hex.
        If ChipVariantID <= 0 AndAlso ForeignSigDat IsNot Nothing Then
            For i As Integer = 0 To ForeignSigDat.Length - 1
                ChipWorkData.SelectedChipVariantData.Signature(i).Data = ForeignSigDat(i)
            Next
        End If

        ' Runs for hits and misses alike, so each probe ends with the pin drivers deactivated
        ' before the next candidate.
        DeactivatePinDriver(True)

        Return ChipVariantID
    End Function

    Private mYellowLedState As Boolean = False
    ''' <summary>
    ''' The cached state is updated only when the device is still valid, so SetYellowLedOffIfOn
    ''' skips the USB call when the LED is known to be off.
    ''' </summary>
    Public Sub SetYellowLed(State As Boolean)
        If TestIfDeviceIsStillValid() Then
            mYellowLedState = State
            SetYellowLedLegacy(State)
        End If
    End Sub

    Public Sub SetYellowLedOffIfOn()
        If mYellowLedState = True Then SetYellowLed(False)
    End Sub

    ''' <summary>
    ''' Runs on the thread that started the worker. The job time and the percent timer are settled
    ''' first. The job then becomes None, so WorkDone handlers see an idle programmer. The yellow
    ''' LED then marks a failed job, and only after that is WorkDone raised. e.Result is not read
    ''' here; handlers get it through e.
    ''' </summary>
    Private Sub backgroundWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles _
        mMethodBackgroundWorker.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            Using BugReportForm As New BxBugReportDialog
                BugReportForm.TheException = e.Error
                BugReportForm.ShowDialog()
            End Using
        End If

        With Me
            ' Measured from the start recorded in DoWork, so it covers only the time spent on the
            ' worker.
            mJobTimeMilliSeconds = Now.Subtract(mJobStartTime).TotalMilliseconds
            MethodPercentTimerEnable(False)
            SetCurrentProgrammerJob(BxProgrammerJob.None)
            ' Reads the property, which is the object the job ran on when DoProgrammerJob started
            ' it.
            If Not ChipWorkData.JobFinishedSuccessfully Then SetYellowLed(True)
            RaiseEvent WorkDone(Me, e)
            ' This branch runs after all WorkDone handlers have returned; on cancellation it also
            ' forces the red LED off.
            If e.Cancelled Then 'Job cancel
                Me.SetCurrentProgrammerJob(BxProgrammerJob.None)
                SetRedLed(False)
            End If
        End With
    End Sub

    Private WithEvents mMethodPercentTimer As New Timer
    Private mPercentDone As Integer
    Private mPercentStepWidth As Integer
    ''' <summary>
    ''' Negative percentages are control codes from job routines, not progress: -1 starts the
    ''' estimated-time timer, -2 stops it, and -3 runs the BxDataBlockTransfer in UserState on this
    ''' handler's thread. Other values are shown on ProdControl's bar and raised as ProgressStep,
    ''' both only when ProdControl exists.
    ''' </summary>
    Private Sub backgroundWorker_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles _
        mMethodBackgroundWorker.ProgressChanged
        Select Case e.ProgressPercentage
            Case -1 'Init %-Timer
                InitMethodPercentTimer()

            Case -2 'Stop %-Timer
                MethodPercentTimerEnable(False)

            Case -3 'Usb-Transfer start (Code Snippet Firmware)
                TryCast(e.UserState, BxDataBlockTransfer).DoDataTransfer()

            Case Else
                ' Fix on an Integer returns it unchanged.
                mProgressPercentage = Fix(e.ProgressPercentage)
                If ProdControl IsNot Nothing Then
                    If ProdControl.pbProgress IsNot Nothing Then ProdControl.pbProgress.Value = Fix(e.ProgressPercentage)
                    RaiseEvent ProgressStep(Me, mProgressPercentage)
                End If
        End Select
    End Sub

    Private mMethodPercentTimerStarted As Boolean
    ''' <summary>
    ''' Advances by the step width, capped at 100, and stops once the value reaches 100 minus one
    ''' step. Example with step 10 starting at 70: ticks show 80 and then 90, and at 90 (= 100 − 10)
    ''' the timer is disabled, leaving the last step to the job's own report of 100. DoEvents keeps
    ''' the UI responsive between ticks.
    ''' </summary>
    Private Sub mMethodPercentTimer_Tick(sender As Object, e As EventArgs) Handles mMethodPercentTimer.Tick
        mProgressPercentage = Math.Min(100, mProgressPercentage + mPercentStepWidth)
        If ProdControl IsNot Nothing Then
            If ProdControl.pbProgress IsNot Nothing Then ProdControl.pbProgress.Value = mProgressPercentage
        End If

        ' The check follows the update, so the tick that reaches the threshold still shows and
        ' raises its value.
        If mProgressPercentage >= 100 - mPercentStepWidth Then MethodPercentTimerEnable(False)
        RaiseEvent ProgressStep(Me, mProgressPercentage)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Starts at most once per job, since DoProgrammerJob clears the flag, and only for erase jobs.
    ''' Erase methods whose name contains "overprogram" are skipped, because they run through
    ''' ProgramChip and report real progress. The estimate is in nanoseconds: dividing by 1,000,000
    ''' gives milliseconds, and dividing by 100 gives the interval per percent.
    ''' </summary>
    Private Sub InitMethodPercentTimer()

        If mMethodPercentTimerStarted = False Then
            mMethodPercentTimerStarted = True

            Select Case CurrentProgrammerJob
                Case BxProgrammerJob.EraseChip
                    If Me.UsesCodeSnippets Then
                        ' The name comparison here ignores case.
                        If ChipWorkData.GetActivChipMemory.EraseChipCodeSnippetMethod.CodeSnippetName.ToLower.Contains("overprogram") Then Exit Sub
                    Else
                        If ChipWorkData.GetActivChipMemory.EraseChipMethod.MethodName.ToLower.Contains("overprogram") Then Exit Sub
                    End If

                    ' The estimate is read from EraseChipMethod even when the code-snippet name
                    ' was checked above.
                    Dim EstimatedMethodMaxTime As Long = ChipWorkData.GetActivChipMemory.EraseChipMethod.EstimatedMethodMaxTimeInNanoseconds

                    If ChipWorkData.GetActivChipMemory.EraseChipMethod.BlockOptions <> BxMethodBlockOptions.NonBlocking Then 'Method is Block-Method --> Multiply EstMaxTime by numblocks
                        ' Block methods run once per block, so the estimate is scaled by the block
                        ' count.
                        EstimatedMethodMaxTime = EstimatedMethodMaxTime * ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Count
                    End If

                    ' Example: 2,000,000,000 ns gives 20 ms per percent, which is below 50, so the
                    ' interval becomes 200 ms with steps of 10. 10,000,000,000 ns gives 100 ms
                    ' with steps of 1. The minimum of 1 ms becomes 10 ms with steps of 10.
                    Dim TimerInterval As Integer = CInt(Fix(EstimatedMethodMaxTime / 1000000 / 100)) 'Maximalzeit in ms / 100 Schritten
                    TimerInterval = Math.Max(1, TimerInterval)
                    If TimerInterval >= 50 Then
                        mPercentStepWidth = 1
                    Else
                        TimerInterval = TimerInterval * 10
                        mPercentStepWidth = 10
                    End If
                    mMethodPercentTimer.Interval = TimerInterval
                    mMethodPercentTimer.Enabled = True
            End Select
        End If
    End Sub

    Private Sub MethodPercentTimerEnable(Enabled As Boolean)
        mMethodPercentTimer.Enabled = Enabled
    End Sub

    ''' <summary>
    ''' Returns True only when auto-detection selects a valid variant. It refuses UCP-series
    ''' devices, asks for confirmation with No as the default, and runs detection synchronously.
    ''' When detection ends without a variant, it shows the signature bytes that AutoDetect stored.
    ''' Exceptions, such as an unsupported detected variant, reset the job and show their message.
    ''' </summary>
    Friend Function AutoIdentifyChip() As Boolean
        If BxUsbDeviceManager.Singleton.CheckIfProgrammerIsReady(Me, True) Then
            If DeviceSeries = BxDeviceSeries.UsbChipProgrammer Then
                BxMsgBox.ShowDialog(StringProvider.Strings.Programmer.UcpDoesntSupportThisFunction, MessageBoxButtons.OK)
                Return False
            Else
                If BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Methods.SignatureIdentify.ChipAutoIdentifyWarning, MessageBoxButtons.YesNo,
                                       SystemIcons.Warning.ToBitmap(), MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    ' Disabling the refresh keeps the SetChipVariant calls made while probing from
                    ' writing each candidate's name to ProdControl.
                    RefreshProdControl = False
                    Try
                        ' Auto-detection is synchronous, so ChipVariantId can be read right after
                        ' this call.
                        DoProgrammerJob(BxProgrammerJob.GetChipWorkDataByAutoDetect, Nothing)
                        If ChipVariantId > BxConst.InvalidChipVariantID Then Return True

                        Dim SignatureString As String = ""
                        If ChipWorkData IsNot Nothing Then
                            ' ChipWorkData here is whatever the last probe or the no-candidate
                            ' branch left; its signature data holds the values read or &HFF.
                            For i As Integer = 0 To ChipWorkData.SelectedChipVariantData.SignatureCount - 1
                                SignatureString &= ConvertToHex(ChipWorkData.SelectedChipVariantData.Signature(i).Data, 2, True) & " "
                            Next
                            BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Methods.SignatureIdentify.CantAutoIdentifyChip & Environment.NewLine & Environment.NewLine &
                                                StringProvider.Strings.Chip.Methods.SignatureIdentify.ChipIdsRead & " " & SignatureString)
                        Else
                            BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Methods.SignatureIdentify.CantAutoIdentifyChip)
                        End If
                    Catch ex As Exception
                        Console.WriteLine("Entering TryCatch Block")
                        SetCurrentProgrammerJob(BxProgrammerJob.None)
                        BxMsgBox.ShowDialog(ex.Message)
                    End Try
                End If
                Return False
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' All checks come before any state change, so a rejected call leaves the current job
    ''' untouched. ChipWorkData and a valid variant are required except for auto-detection, the
    ''' device must be valid, and the variant must be supported by this programmer and hardware
    ''' version. The job is then recorded and the checksums are reset, because the read and verify
    ''' routines accumulate into them. Every job except auto-detection runs on
    ''' mMethodBackgroundWorker with ChipWorkData as its argument.
    ''' </summary>
    Friend Sub DoProgrammerJob(programmerJob As BxProgrammerJob, progressBar As BxPercentProgressBar)
        If progressBar IsNot Nothing Then progressBar.Value = 0
        ' ProdControl.pbProgress is used here without a null check, unlike in the progress
        ' handlers.
        If ProdControl IsNot Nothing Then ProdControl.pbProgress.Value = 0
        mPercentDone = 0
        ' Resetting the started flag lets the next -1 code start the estimate timer again.
        mMethodPercentTimerStarted = False
        ' Clears the error marker that DoWork sets when a job throws.
        If ChipWorkData IsNot Nothing Then ChipWorkData.ErrorOccuredWithinJob = False

        If programmerJob <> BxProgrammerJob.GetChipWorkDataByAutoDetect Then
            If ChipWorkData Is Nothing Then Throw New BxErrors.NoValidChipWorkData()
            If ChipVariantId = BxConst.InvalidChipVariantID Then Throw New BxErrors.NoValidChipWorkData()
        End If
        If Not TestIfDeviceIsStillValid() Then Throw New BxErrors.ProgrammerDisconnected

        ' And and AndAlso share one precedence level and group left to right, so the database
        ' lookup runs only for a positive variant ID on a job other than auto-detection.
        If ChipVariantId > 0 And Not programmerJob = BxProgrammerJob.GetChipWorkDataByAutoDetect AndAlso
           Not mDb.GetChipVariantIsSupportedByProgrammer(ChipVariantId, ProgrammerID, HardwareVersion) Then
            Throw New BxErrors.ProgrammerDoesntSupportChipVariant(DeviceName, mDb.GetChipNameListFromChipVariantID(ChipVariantId, True))
        End If

        ' A yellow LED left on by a previous failure is cleared at the start of the next job.
        SetYellowLedOffIfOn()
        ' The job is recorded before the worker starts because DoWork's caller chain, the progress
        ' timer and StopJob all branch on it.
        SetCurrentProgrammerJob(programmerJob)
        mCurrentProgressBar = progressBar
        ' DoWork dispatches on ChipWorkData.JobType. Clearing JobIsSubJobOf marks the job as
        ' top-level, which enables the restore-span backup in ProgramChip.
        If ChipWorkData IsNot Nothing Then
            ChipWorkData.JobType = programmerJob
            ChipWorkData.JobIsSubJobOf = BxProgrammerJob.None
            ChipWorkData.ChipDataSum.Initialize()
            ChipWorkData.ChipDataEPT1CRC16.Initialize()
            ChipWorkData.ChipDataCRC32.Initialize()
        End If

        Select Case programmerJob
            Case BxProgrammerJob.ReadSignatur
                mMethodBackgroundWorker.RunWorkerAsync(ChipWorkData)
            Case BxProgrammerJob.CheckChipIsEmpty
                mMethodBackgroundWorker.RunWorkerAsync(ChipWorkData)
            Case BxProgrammerJob.ReadChip
                mMethodBackgroundWorker.RunWorkerAsync(ChipWorkData)
            Case BxProgrammerJob.VerifyChip
                mMethodBackgroundWorker.RunWorkerAsync(ChipWorkData)
            Case BxProgrammerJob.ProgramChip
                mMethodBackgroundWorker.RunWorkerAsync(ChipWorkData)
            Case BxProgrammerJob.ProgramAfterVerify
                mMethodBackgroundWorker.RunWorkerAsync(ChipWorkData)
            Case BxProgrammerJob.EraseChip
                mMethodBackgroundWorker.RunWorkerAsync(ChipWorkData)
            Case BxProgrammerJob.ProtectChip
                mMethodBackgroundWorker.RunWorkerAsync(ChipWorkData)
            Case BxProgrammerJob.UnprotectChip
                mMethodBackgroundWorker.RunWorkerAsync(ChipWorkData)
            Case BxProgrammerJob.WaitForProductionControlStartButton
                mMethodBackgroundWorker.RunWorkerAsync(ChipWorkData)
            Case BxProgrammerJob.WaitForChipInserted
                mMethodBackgroundWorker.RunWorkerAsync(ChipWorkData)
            Case BxProgrammerJob.WaitForChipRemoved
                mMethodBackgroundWorker.RunWorkerAsync(ChipWorkData)
            Case BxProgrammerJob.GetChipWorkDataByAutoDetect
                ' Runs on the calling thread, so exceptions thrown there propagate to the caller
                ' of DoProgrammerJob.
                GetChipWorkDataByAutoDetect()
            Case BxProgrammerJob.PinConnectionTest
                mMethodBackgroundWorker.RunWorkerAsync(ChipWorkData)
            Case BxProgrammerJob.IspSupplyVoltageTest
                mMethodBackgroundWorker.RunWorkerAsync(ChipWorkData)
            Case BxProgrammerJob.VerifyChipOptions
                mMethodBackgroundWorker.RunWorkerAsync(ChipWorkData)
            ' The job has already been recorded as current when this exception is thrown.
            Case Else
                Throw New BxErrors.ChipMethodNotRecognized
        End Select
    End Sub

    ''' <summary>
    ''' Cancellation is only requested, and only for the listed jobs; the running routine stops when
    ''' it next checks CancellationPending. Protect, unprotect, auto-detection, the pin connection
    ''' test and any job not listed ignore this call.
    ''' </summary>
    Public Sub StopJob()
        Select Case CurrentProgrammerJob
            Case BxProgrammerJob.ReadSignatur
                mMethodBackgroundWorker.CancelAsync()
            Case BxProgrammerJob.ReadChip
                mMethodBackgroundWorker.CancelAsync()
            Case BxProgrammerJob.CheckChipIsEmpty
                mMethodBackgroundWorker.CancelAsync()
            Case BxProgrammerJob.VerifyChip
                mMethodBackgroundWorker.CancelAsync()
            Case BxProgrammerJob.ProgramChip
                mMethodBackgroundWorker.CancelAsync()
            Case BxProgrammerJob.ProgramAfterVerify
                mMethodBackgroundWorker.CancelAsync()
            Case BxProgrammerJob.WaitForProductionControlStartButton
                mMethodBackgroundWorker.CancelAsync()
            Case BxProgrammerJob.WaitForChipInserted
                mMethodBackgroundWorker.CancelAsync()
            Case BxProgrammerJob.WaitForChipRemoved
                mMethodBackgroundWorker.CancelAsync()
            Case BxProgrammerJob.EraseChip
                mMethodBackgroundWorker.CancelAsync()
            Case BxProgrammerJob.CheckChipIsInserted
            Case BxProgrammerJob.ProtectChip
            Case BxProgrammerJob.UnprotectChip
            Case BxProgrammerJob.GetChipWorkDataByAutoDetect
            Case BxProgrammerJob.PinConnectionTest
        End Select
    End Sub

    ''' <summary>
    ''' DoWork sets this back to True at the start of every job.
    ''' </summary>
    Friend FirstSaveSnippetDebugInformation As Boolean = True

    ''' <summary>
    ''' Queried from the database on each access.
    ''' </summary>
    Public ReadOnly Property ProgrammerPins As Integer
        Get
            Return mDb.GetProgrammerPins(mProgrammerId)
        End Get
    End Property

    ''' <summary>
    ''' Chooses the socket picture by the programmer's socket size and by the adapter socket pins
    ''' for this variant. A socket-pin value of 0 gives the bare socket picture, and any combination
    ''' not listed gives Nothing. On a 40-pin socket, 48, 44 and 40 pins share one picture.
    ''' </summary>
    Public Function GetSocketChipImage(ByVal ChipVariantID As Integer) As Image
        Dim SocketPins As Integer = mDb.GetChipVariantAdapterSocketPins(ChipVariantID, Me.ProgrammerID)
        Dim PositionPin1 As Integer = mDb.GetChipVariantPositionPin1(ChipVariantID)
        Select Case Me.ProgrammerPins
            Case 40
                Select Case SocketPins
                    Case 48
                        Return My.Resources.Images.Socket40Pin40
                    Case 44
                        Return My.Resources.Images.Socket40Pin40
                    Case 40
                        Return My.Resources.Images.Socket40Pin40
                    Case 32
                        Return My.Resources.Images.Socket40Pin32
                    Case 28
                        Return My.Resources.Images.Socket40Pin28
                    Case 24
                        Return My.Resources.Images.Socket40Pin24
                    Case 8
                        Return My.Resources.Images.Socket40Pin8
                    Case 0
                        Return My.Resources.Images.Socket40Pin
                    Case Else
                        Return Nothing
                End Select
            Case 32
                Select Case SocketPins
                    Case 32
                        Return My.Resources.Images.Socket32Pin32
                    Case 28
                        Return My.Resources.Images.Socket32Pin28
                    Case 24
                        Return My.Resources.Images.Socket32Pin24
                    Case 8
                        ' The alternative picture is tagged "ChipSpecialPosition" so callers can
                        ' recognise it.
                        If PositionPin1 = 27 AndAlso BxValPlus(Me.HardwareVersion) < 2 Then
                            'ChipSpecialPosition same as ce_32B
                            Dim sockImg As Bitmap = My.Resources.Images.Socket32Pin8_B
                            sockImg.Tag = "ChipSpecialPosition"
                            Return sockImg
                        Else
                            Return My.Resources.Images.Socket32Pin8
                        End If
                    Case 0
                        Return My.Resources.Images.Socket32Pin
                    Case Else
                        Return Nothing
                End Select
            Case 48
                Select Case SocketPins
                    Case 48
                        Return My.Resources.Images.Socket48Pin48
                    Case 44
                        Return My.Resources.Images.Socket48Pin44
                    Case 42
                        Return My.Resources.Images.Socket48Pin42
                    Case 40
                        Return My.Resources.Images.Socket48Pin40
                    Case 32
                        Return My.Resources.Images.Socket48Pin32
                    Case 28
                        Return My.Resources.Images.Socket48Pin28
                    Case 24
                        Return My.Resources.Images.Socket48Pin24
                    Case 20
                        Return My.Resources.Images.Socket48Pin20
                    Case 18
                        Return My.Resources.Images.Socket48Pin18
                    Case 16
                        Return My.Resources.Images.Socket48Pin16
                    Case 14
                        Return My.Resources.Images.Socket48Pin14
                    Case 12
                        Return My.Resources.Images.Socket48Pin12
                    Case 10
                        Return My.Resources.Images.Socket48Pin10
                    Case 8
                        Return My.Resources.Images.Socket48Pin8
                    Case 0
                        Return My.Resources.Images.Socket48Pin
                    Case Else
                        Return Nothing
                End Select
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Sends one command byte and reads 32 bytes back; GetFirmware uses them as the key.
    ''' </summary>
    Private Function GetProgrammerKeyNumber() As Byte()
        Dim PGCmd As Byte() = {0}
        Dim PGKey(31) As Byte
        PGCmd(0) = &HC4
        ' The command goes out on the method-data pipe and the answer comes back on the read-data
        ' pipe, as in the other command helpers.
        Me.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, PGCmd, 1)
        Me.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, PGKey, 32)
        Return PGKey
    End Function

    ''' <summary>
    ''' Transforms a firmware image with the 32-byte key read from the device, and the output has
    ''' the input's length. The first two bytes are copied unchanged. From index 2 on, key position
    ''' k cycles through 0..31, and each output byte is the input byte XOR key(k) XOR the low byte
    ''' of index × key(31 − k) XOR the previous chaining byte. From index 789 on, the byte 789
    ''' positions earlier is also XORed in. Example: at index 300 with key(31 − k) = 200, 300 × 200
    ''' = 60000, whose low byte is 96.
    ''' </summary>
    Friend Function GetFirmware(ByVal NewFirmware() As Byte) As Byte()
        Dim DoVerificationReadBack As Boolean = False
        Dim FwFile(NewFirmware.Length - 1) As Byte
        Dim PGKey() As Byte = GetProgrammerKeyNumber()
        FwFile(0) = NewFirmware(0)
        FwFile(1) = NewFirmware(1)
        Dim KeyAdr As Byte = 0
        Dim oldInput As Byte = 0

        For i As Integer = 2 To NewFirmware.Length - 1
            ' Not of k masked to five bits equals 31 − k, so key positions are paired from both
            ' ends.
            Dim TestOchse As Byte = CType(Not KeyAdr, Byte) And &H1F
            Dim NewAdr As Byte = CType(i * PGKey(TestOchse) And 255, Byte)
            FwFile(i) = CType(NewFirmware(i) Xor PGKey(KeyAdr) Xor NewAdr Xor oldInput, Byte)

            ' The flag selects whether the 789-back term and the chaining byte come from output
            ' bytes or input bytes; as initialised above, input bytes are used.
            If DoVerificationReadBack Then
                If i >= 789 Then
                    FwFile(i) = CType(FwFile(i) Xor FwFile(i - 789), Byte)
                End If
                oldInput = FwFile(i)
            Else
                If i >= 789 Then
                    FwFile(i) = CType(FwFile(i) Xor NewFirmware(i - 789), Byte)
                End If
                oldInput = NewFirmware(i)
            End If

            ' Wraps after 32, so the key position equals (index − 2) Mod 32.
            KeyAdr += 1
            If KeyAdr = 32 Then
                KeyAdr = 0
            End If
        Next

        Return FwFile
    End Function

    Public Overrides Function ToString() As String
        Return Me.ToString(BxLevelOfDetail.Summary)
    End Function

    Private Function CreateSummaryDescription() As String
        ' A serial number of all zeros gets the device name alone.
        If Me.SerialNumber = "0000000" Then 'Testprogrammierer
            Return Me.DeviceName
        Else
            Return Me.DeviceName & " (" & Me.SerialNumber & ")"
        End If
    End Function

    Private Function CreateDetailedDescription() As String
        Return String.Format("{0}, Firmware:{1}", CreateSummaryDescription(), Me.FirmwareVersion)
    End Function

    ''' <summary>
    ''' MyBase.ToString is computed but every branch replaces it; any level other than Full gives
    ''' the summary.
    ''' </summary>
    Public Overloads Function ToString(lod As BxLevelOfDetail) As String
        Dim result As String = MyBase.ToString()

        Select Case lod
            Case BxLevelOfDetail.Summary
                result = CreateSummaryDescription()
            Case BxLevelOfDetail.Full
                result = CreateDetailedDescription()
            Case Else
                result = CreateSummaryDescription()
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Sends three bytes and reads no answer.
    ''' </summary>
    Friend Sub DirectAccess(ByVal Address As Byte, ByVal Data As Byte)
        Dim PGCmd(2) As Byte
        PGCmd(0) = &HDF
        PGCmd(1) = Address
        PGCmd(2) = Data
        Me.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, PGCmd, 3)
    End Sub

    ''' <summary>
    ''' Prefixes the latch bytes with one command byte, so n values become n + 1 bytes, and sends
    ''' them on the hardware pipe. It requires a fixed one-byte acknowledgement, and any other value
    ''' throws.
    ''' </summary>
    Friend Sub DirectLatchAccess(ByVal Latchvalues() As Byte)
        Dim PGCmd(Latchvalues.GetUpperBound(0) + 1) As Byte
        Dim PGAnswer(0) As Byte
        PGCmd(0) = &HDE
        For i As Integer = 1 To Latchvalues.GetUpperBound(0) + 1
            PGCmd(i) = Latchvalues(i - 1)
        Next
        Me.UsbConnection.usb_send_bulk(BxUsbPipes.HardwareDataOut, PGCmd, PGCmd.GetUpperBound(0) + 1)
        Me.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, PGAnswer, 1)
        If PGAnswer(0) <> &H21 Then
            Throw New BxErrors.ProgrammerBxProgrammerSendUnexpectedAnswer
        End If
    End Sub

    Public Sub Close()
        Me.UsbConnection.Close()
    End Sub

    Private Sub backgroundWorker_CalculateChecksums(sender As Object, e As DoWorkEventArgs) _
        Handles mChecksumBackgroundWorker.DoWork
        ' Skipped entirely when checksum calculation is off. A Nothing argument would fail on
        ' dataBlock.Length. DoProgrammerJob and each VerifyChip pass reset the running values.
        If GlobalProgrammerSettings.CalculateChipChecksums Then
            Dim dataBlock As Byte() = TryCast(e.Argument, Byte())
            ChipWorkData.ChipDataCRC32.ContinueCalculation(dataBlock, 0, dataBlock.Length)
            ChipWorkData.ChipDataSum.ContinueCalculation(dataBlock, 0, dataBlock.Length)
        End If
    End Sub

    Private Sub backgroundWorker_SendUsbData(sender As Object, e As DoWorkEventArgs) _
        Handles mUsbTransferBackgroundWorker.DoWork
        Dim dataBlock As Byte() = TryCast(e.Argument, Byte())

        Me.UsbConnection.usb_send_bulk(BxUsbPipes.ProgramDataOut, dataBlock, dataBlock.Length)
    End Sub

    ''' <summary>
    ''' After any failure it shows a message box and returns without an exception. The sequence is:
    ''' a wake command answered by its echo, a clear command, the data in chunks of at most 64 bytes
    ''' each behind a 4-byte header, and a closing command followed by a 200 ms pause. Each step's
    ''' answer must repeat the command byte.
    ''' </summary>
    Public Sub SendCodeSnippet(CodeSnippet As Byte())
        If Not TestIfDeviceIsStillValid() Then Throw New BxErrors.ProgrammerDisconnected

        'Code Snippet Hauptstatemachine aufwecken
        Dim PGCmd0 As Byte() = {&HB3, 0}
        Dim PGAnswer(1) As Byte

        Dim Timeout As Integer = 0
        ' The command is sent once; only the answer is read again on a mismatch.
        Me.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, PGCmd0, PGCmd0.Length)
        ' The sixth read ends the method even if it would have matched, so at most five answers
        ' are examined.
        Do
            Me.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, PGAnswer, PGAnswer.Length)
            Timeout += 1
            If Timeout > 5 Then
                MsgBox("USB endpoint buffer problem! Please reconnect your programmer and try again.")
                Exit Sub
            End If
        Loop While PGAnswer(0) <> PGCmd0(0)

        'Global-Ende-Adresse löschen
        PGCmd0 = {&H70, 0, 0, 0}
        Dim Res As Integer
        Me.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, PGCmd0, PGCmd0.Length)
        Res = Me.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, PGAnswer, PGAnswer.Length)
        ' Zero bytes received or a different first byte both count as failure.
        If Res = 0 OrElse PGAnswer(0) <> PGCmd0(0) Then
            MsgBox("Code Snipped Transfer Failed (start)")
            Exit Sub
        End If

        'Code Snippet Einheben
        Dim myByteCounter As Integer = 0
        ' Four zero bytes are appended. ReDim on the ByVal parameter creates a new local array and
        ' leaves the caller's array untouched. Example: 130 bytes become 134, sent as chunks of
        ' 64, 64 and 6.
        ReDim Preserve CodeSnippet(CodeSnippet.GetUpperBound(0) + 4)
        Do
            ' Timeout is reused here as the chunk length.
            Timeout = Math.Min(64, CodeSnippet.GetUpperBound(0) - myByteCounter + 1)
            ReDim PGCmd0(4 + Timeout - 1)
            Array.Copy(CodeSnippet, myByteCounter, PGCmd0, 4, Timeout)
            PGCmd0(0) = &H71
            PGCmd0(1) = 0
            PGCmd0(2) = 0
            PGCmd0(3) = 0
            Me.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, PGCmd0, PGCmd0.Length)
            Res = Me.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, PGAnswer, PGAnswer.Length)
            If Res = 0 OrElse PGAnswer(0) <> PGCmd0(0) Then
                MsgBox("Code Snipped Transfer Failed (transfer)")
                Exit Sub
            End If
            ' The loop ends once the counter passes the last index, so the final chunk may be
            ' shorter than 64 bytes.
            myByteCounter += Timeout
        Loop Until myByteCounter > CodeSnippet.GetUpperBound(0)

        'Globale Ende Adresse definieren.
        PGCmd0 = {&H72, 0, 0, 0}
        Me.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, PGCmd0, PGCmd0.Length)
        Res = Me.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, PGAnswer, PGAnswer.Length)

        ' The pause comes before the answer check, so it is also paid on failure.
        System.Threading.Thread.Sleep(200)
        If Res = 0 OrElse PGAnswer(0) <> PGCmd0(0) Then
            MsgBox("Code Snipped Transfer Failed (end)")
        End If
    End Sub

    ''' <summary>
    ''' Same chunking as SendCodeSnippet, without padding and without start or end commands. An
    ''' empty array sends one header-only packet: the size is min(64, −1 − 0 + 1) = 0, and the loop
    ''' ends at once because 0 &gt; −1. Failures show a message and return.
    ''' </summary>
    Public Sub SendDataBytes(DataBytes As Byte())
        If ChipWorkData Is Nothing Then Throw New BxErrors.NoValidChipWorkData()
        If Not TestIfDeviceIsStillValid() Then Throw New BxErrors.ProgrammerDisconnected

        Dim PGAnswer As Byte() = New Byte(1) {}
        Dim Transfersize As Integer = 0

        'Data Bytes Einheben
        Dim myByteCounter As Integer = 0
        Do
            Transfersize = Math.Min(64, DataBytes.GetUpperBound(0) - myByteCounter + 1)
            Dim PGCmd0 As Byte() = New Byte(4 + Transfersize - 1) {}
            Array.Copy(DataBytes, myByteCounter, PGCmd0, 4, Transfersize)
            PGCmd0(0) = &H73
            PGCmd0(1) = 0
            PGCmd0(2) = 0
            PGCmd0(3) = 0
            Me.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, PGCmd0, PGCmd0.Length)
            Dim Res As Integer = Me.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, PGAnswer, PGAnswer.Length)
            If Res = 0 OrElse PGAnswer(0) <> PGCmd0(0) Then
                MsgBox("Data Bytes Transfer Failed (transfer)")
                Exit Sub
            End If
            myByteCounter += Transfersize
        Loop Until myByteCounter > DataBytes.GetUpperBound(0)

    End Sub

    ''' <summary>
    ''' Sends the data-request command and collects packets until one of three endings occurs. The
    ''' first is a two-byte end marker after at least one empty read. The second is the marker with
    ''' no empty read before it, which is noted in the result. The third is the fourth empty read
    ''' overall, counted without reset. The result gives the byte count, a CRC32 of the data and up
    ''' to the first 256 bytes as hex without zero padding, so 5 shows as "5".
    ''' </summary>
    Public Function GetDataBytes() As String
        If ChipWorkData Is Nothing Then Throw New BxErrors.NoValidChipWorkData()
        If Not TestIfDeviceIsStillValid() Then Throw New BxErrors.ProgrammerDisconnected

        Dim PGCmd0 As Byte() = New Byte() {&H74, 0}
        ' The receive buffer has the pipe's maximum transfer size, so one read takes one whole
        ' packet.
        Dim PGAnswer0 As Byte() = New Byte(Me.UsbConnection.GetMaxTransferSize(BxUsbPipes.ReadDataIn) - 1) {}
        Dim DataBuffer As Byte() = New Byte(0) {}
        Dim ReturnMessage As String = ""

        Me.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, PGCmd0, PGCmd0.Length)
        Dim ByteCounter As Integer = 0
        Dim ByteReadOk As Boolean = False
        Dim NullLength As Integer = 0
        Dim Res As Integer
        Do
            Res = Me.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, PGAnswer0, -1)
            If Res = 0 Then
                ByteReadOk = True
                NullLength += 1
                If NullLength = 4 Then
                    ReturnMessage = "4 leere Pakete nacheinander erhalten!"
                    Exit Do
                End If
            Else
                ' ByteReadOk here records that an empty read has occurred, not that data was read.
                ' A two-byte packet after an empty read that is not the marker throws.
                If ByteReadOk AndAlso Res = 2 Then
                    ' The first byte is the high byte of the 16-bit marker.
                    Dim CalcFifo As Integer = (CInt(PGAnswer0(0)) << 8) + PGAnswer0(1)
                    If CalcFifo = &H745A Then
                        Exit Do
                    Else
                        Throw New InvalidOperationException("Function GetAllDataBytes() expected 0x745A")
                    End If
                ElseIf Res = 2 AndAlso (CInt(PGAnswer0(0)) << 8) + PGAnswer0(1) = &H745A Then
                    ReturnMessage = "Datenende ohne vorhergehendes leeres Paket!"
                    Exit Do
                Else
                    ' The buffer grows to exactly the new total; the first packet overwrites its
                    ' initial single byte.
                    ReDim Preserve DataBuffer(ByteCounter + Res - 1)
                    Array.Copy(PGAnswer0, 0, DataBuffer, ByteCounter, Res)
                    ByteCounter += Res
                End If
            End If
        Loop

        ' Checked before the CRC, so an empty FIFO yields only the message.
        If ByteCounter = 0 Then
            Return "Keine weiteren Daten in der FPGA FIFO."
        End If

        Dim HexText As New StringBuilder
        For i As Integer = 0 To Math.Min(255, ByteCounter - 1)
            HexText.Append(Hex(DataBuffer(i)) & " ")
        Next
        If ByteCounter > 255 Then HexText.Append("...")

        Dim CrcString As String = ""
        ' The CRC covers the whole buffer, not only the bytes shown.
        Dim crc32 As New CRC32HashProvider
        crc32.Initialize()
        crc32.ContinueCalculation(DataBuffer, 0, DataBuffer.Length)
        CrcString = "(CRC32: " & BitConverter.ToString(crc32.GetChecksum()) & ")"

        Return ByteCounter.ToString & " Bytes abgeholt. " & CrcString & ReturnMessage & Environment.NewLine & HexText.ToString
    End Function

    ''' <summary>
    ''' Like GetDataBytes, but with its own marker and no limit on empty reads: it waits until the
    ''' marker follows an empty read. Before any empty read, even a two-byte packet is kept as data.
    ''' In the hex output each &amp;HEA byte is preceded by three spaces, which groups the stream
    ''' visually.
    ''' </summary>
    Public Function GetDebugBytes() As String
        If ChipWorkData Is Nothing Then Throw New BxErrors.NoValidChipWorkData()
        If Not TestIfDeviceIsStillValid() Then Throw New BxErrors.ProgrammerDisconnected

        Dim PGCmd0 As Byte() = New Byte() {&H75, 0}
        Dim PGAnswer0 As Byte() = New Byte(Me.UsbConnection.GetMaxTransferSize(BxUsbPipes.ReadDataIn) - 1) {}
        Dim DataBuffer As Byte() = New Byte(0) {}

        Me.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, PGCmd0, PGCmd0.Length)

        Dim ByteCounter As Integer = 0
        Dim ByteReadOk As Boolean = False
        While (True)
            Dim Res As Integer = Me.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, PGAnswer0, -1)
            If Res = 0 Then
                ByteReadOk = True
                Continue While
            End If

            If ByteReadOk AndAlso Res = 2 Then
                Dim CalcFifo As Integer = (CInt(PGAnswer0(0)) << 8) + PGAnswer0(1)
                If CalcFifo = &H755A Then
                    Exit While
                Else
                    Throw New InvalidOperationException("Function GetDebugBytes() expected 0x755A")
                End If
            End If

            ReDim Preserve DataBuffer(ByteCounter + Res - 1)
            Array.Copy(PGAnswer0, 0, DataBuffer, ByteCounter, Res)
            ByteCounter += Res
        End While

        If ByteCounter = 0 Then
            Return "Keine Debug Daten."
        End If

        Dim sb As New StringBuilder
        For i As Integer = 0 To Math.Min(255, ByteCounter - 1)
            If DataBuffer(i) = &HEA Then sb.Append("   ")
            sb.Append(Hex(DataBuffer(i)) & " ")
        Next
        If ByteCounter > 255 Then sb.Append("...")

        Return sb.ToString
    End Function

    ''' <summary>
    ''' The two-byte answer is read but not checked.
    ''' </summary>
    Public Sub SetCodeSnippetController(mode As CodeSnippetControllerMode)
        Dim cmd As Byte() = New Byte() {CByte(mode)}
        Dim ack(1) As Byte
        Me.UsbConnection.usb_send_bulk(BxUsbPipes.MethodDataOut, cmd, 1)
        Me.UsbConnection.usb_get_bulk(BxUsbPipes.ReadDataIn, ack, ack.Length)
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread. The start time is recorded here, so JobTimeMilliSeconds leaves
    ''' out any delay before the worker starts.
    ''' </summary>
    Private Sub backgroundWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) _
        Handles mMethodBackgroundWorker.DoWork
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        mJobStartTime = Now
        DoWork(CType(e.Argument, BxChipWorkData), worker, e)
    End Sub

    ''' <summary>
    ''' Resets the success flag and the block number, then runs the job's routine on the worker
    ''' thread. Afterwards, if the device is still there, the chip is powered down unless code
    ''' snippets are used, with True passed only when the job queue is empty, and the red LED is
    ''' switched off. Any exception is shown with its stack trace, marks the job failed and sets
    ''' ErrorOccuredWithinJob. The returned value is e.Result as set so far.
    ''' </summary>
    Friend Function DoWork(ByVal ChipWorkData As BxChipWorkData, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs) As BxChipWorkData
        ChipWorkData.JobFinishedSuccessfully = False
        ChipWorkData.DoJobForBlockNumber = 0
        Try

            If Me.DeviceSeries = BxDeviceSeries.UsbChipProgrammer Then
                ' A UCP device needs the chip's firmware loaded first. On failure the job ends
                ' early and skips the LED and power-down handling.
                If Not Me.SendUcpFirmware(ChipWorkData.ChipData.UcpFirmwareFile) Then
                    Return CType(e.Result, BxChipWorkData)
                End If
            End If
            ' And joins three comparisons, so the red LED stays off only for the three waiting
            ' jobs.
            If ChipWorkData.JobType <> BxProgrammerJob.WaitForChipInserted And ChipWorkData.JobType <> BxProgrammerJob.WaitForChipRemoved _
                    And ChipWorkData.JobType <> BxProgrammerJob.WaitForProductionControlStartButton Then
                SetRedLed(True)
            End If

            FirstSaveSnippetDebugInformation = True
            BxLog.StartupLogFile = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "BxTestLog.txt")
            ' Logging to the desktop file is enabled only when that file already exists.
            BxLog.CreateStartupLogFile = IO.File.Exists(BxLog.StartupLogFile)

            BxLog.Write(String.Format("*** {0} ***", ChipWorkData.JobType.ToString), False)
            Select Case ChipWorkData.JobType
                Case BxProgrammerJob.ReadSignatur, BxProgrammerJob.CheckChipIsInserted
                    e.Result = ReadChipSignature(ChipWorkData, worker, e)
                Case BxProgrammerJob.CheckChipIsEmpty
                    e.Result = CheckChipIsEmpty(ChipWorkData, worker, e)
                Case BxProgrammerJob.ReadChip
                    ' A read is followed by an options read when any memory supports one, and
                    ' e.Result then holds the options result. With code snippets the power-down in
                    ' between is skipped.
                    e.Result = ReadChip(ChipWorkData, BxReadChipMethodFlags.Read, BxVerifyVoltages.Nominal, worker, e)
                    'Test if ReadChipOptionsMethod exists
                    Dim ReadChipOptionsMethodExists As Boolean = False
                    ' Support is judged by UsesCodeSnippets, a device property, while the
                    ' power-down below depends on ChipWorkData.UseCodeSnippets.
                    For Each CM As BxChipMemory In ChipWorkData.ChipData.ChipMemories
                        Dim ReadChipOptionsMethodSupported As Boolean
                        If UsesCodeSnippets Then
                            ReadChipOptionsMethodSupported = CM.ReadChipOptionsCodeSnippetMethod.MethodSupported
                        Else
                            ReadChipOptionsMethodSupported = CM.ReadChipOptionsMethod.MethodSupported
                        End If
                        If ReadChipOptionsMethodSupported = True Then
                            ReadChipOptionsMethodExists = True
                            Exit For
                        End If
                    Next

                    If ReadChipOptionsMethodExists Then
                        If ChipWorkData.UseCodeSnippets = False Then ChipPowerDown(False)

                        ChipWorkData.JobType = BxProgrammerJob.ReadChipOptions
                        BxLog.Write(String.Format("*** {0} ***", ChipWorkData.JobType.ToString), False)
                        e.Result = ReadChipOptions(ChipWorkData, False, worker, e)
                        ' Restores the job type so later code and the completion handlers still
                        ' see ReadChip.
                        ChipWorkData.JobType = BxProgrammerJob.ReadChip
                    End If

                Case BxProgrammerJob.VerifyChip
                    e.Result = VerifyChip(ChipWorkData, worker, e)
                Case BxProgrammerJob.ProgramChip
                    e.Result = ProgramChip(ChipWorkData, worker, e)
                Case BxProgrammerJob.ProgramAfterVerify
                    e.Result = ProgramChip(ChipWorkData, worker, e)
                Case BxProgrammerJob.EraseChip
                    EraseChip(ChipWorkData, worker, e)
                    e.Result = Nothing
                Case BxProgrammerJob.ProtectChip
                    ProtectChip(ChipWorkData, worker, e)
                    e.Result = Nothing
                Case BxProgrammerJob.UnprotectChip
                    UnprotectChip(ChipWorkData, worker, e)
                    e.Result = Nothing
                Case BxProgrammerJob.WaitForChipInserted
                    WaitForChipIsInserted(ChipWorkData, worker, e)
                    e.Result = Nothing
                Case BxProgrammerJob.WaitForChipRemoved
                    WaitForChipIsRemoved(ChipWorkData, worker, e)
                    e.Result = Nothing
                Case BxProgrammerJob.WaitForProductionControlStartButton
                    ' This job is marked successful even when cancelled, since the flag is set
                    ' after the wait returns.
                    WaitForProductionControlPlayButton(worker, e)
                    ChipWorkData.JobFinishedSuccessfully = True
                    e.Result = Nothing
                Case BxProgrammerJob.PinConnectionTest
                    Dim Result As DialogResult = PinConnectionTest()
                    Select Case Result
                        Case DialogResult.OK
                            ChipWorkData.JobFinishedSuccessfully = True
                        Case DialogResult.Ignore
                            ChipWorkData.JobFinishedSuccessfully = True
                        Case Else
                            ChipWorkData.JobFinishedSuccessfully = False
                    End Select
                    e.Result = Nothing
                Case BxProgrammerJob.IspSupplyVoltageTest
                    Dim Result As DialogResult = IspSupplyVoltageTest()
                    Select Case Result
                        Case DialogResult.OK
                            ChipWorkData.JobFinishedSuccessfully = True
                        Case DialogResult.Ignore
                            ChipWorkData.JobFinishedSuccessfully = True
                        Case Else
                            ChipWorkData.JobFinishedSuccessfully = False
                    End Select
                    e.Result = Nothing
                Case BxProgrammerJob.VerifyChipOptions
                    e.Result = ReadChipOptions(ChipWorkData, True, worker, e)
                Case BxProgrammerJob.None
                    e.Result = Nothing
                ' Auto-detection never reaches DoWork through DoProgrammerJob, and e.Result keeps
                ' its default here.
                Case BxProgrammerJob.GetChipWorkDataByAutoDetect
                Case Else
                    e.Result = Nothing
            End Select
            If Me.TestIfDeviceIsStillValid Then
                ' The flag tells DeactivatePinDriver and the ISP waits whether another queued job
                ' follows.
                If ChipWorkData.UseCodeSnippets = False Then ChipPowerDown(JobQueue.Count = 0)
                SetRedLed(False)
            End If
            Return CType(e.Result, BxChipWorkData)
        Catch ex As Exception
            Dim ErrorMessage As String = ""
            ' A Win32Exception gets the USB communication hint and the reconnect advice prepended.
            If TypeOf ex Is System.ComponentModel.Win32Exception Then
                ErrorMessage = StringProvider.Strings.Programmer.UsbCommErrorUnexpectedAnswer & " " &
                    StringProvider.Strings.Programmer.DisconnectDeviceAfterError & Environment.NewLine & Environment.NewLine
            End If
            ErrorMessage &= ex.Message & Environment.NewLine
            ErrorMessage &= ex.StackTrace
            If ex.InnerException IsNot Nothing Then
                ErrorMessage &= Environment.NewLine & Environment.NewLine & Environment.NewLine
                ErrorMessage &= ex.InnerException.Message & Environment.NewLine
                ErrorMessage &= ex.InnerException.StackTrace
            End If

            ' The dialog title names the device and serial number, so messages from several
            ' programmers can be told apart.
            BxMsgBox.ShowDialog(ErrorMessage, MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Me.DeviceName & " (" & Me.SerialNumber & ")")

            ChipWorkData.JobFinishedSuccessfully = False
            ChipWorkData.ErrorOccuredWithinJob = True
            Return CType(e.Result, BxChipWorkData)
        End Try

    End Function

    ''' <summary>
    ''' The sequence is: the method's wait before power-down, an optional ISP wait, pin drivers off,
    ''' the method's wait after power-down, and another optional ISP wait. The ISP waits apply only
    ''' on the last job, when the programmer powers the target, and never during the ISP supply
    ''' voltage test.
    ''' </summary>
    Private Sub ChipPowerDown(LastJobDoneOrCanceled As Boolean)
        WaitTimePowerUpDown(ChipWorkData, BxPowerTransactions.BeforePowerDown)
        If ChipWorkData.ChipWorkDataSettings.IspAccess Then
            ' Not x = y applies Not to the whole comparison.
            If LastJobDoneOrCanceled AndAlso ChipWorkData.ChipWorkDataSettings.IspPowerTargetSystemByProgrammer AndAlso Not CurrentProgrammerJob = BxProgrammerJob.IspSupplyVoltageTest Then
                System.Threading.Thread.Sleep(ChipWorkData.ChipWorkDataSettings.IspBeforePowerDownWaitTime_ms)
            End If
        End If
        Me.DeactivatePinDriver(LastJobDoneOrCanceled)
        WaitTimePowerUpDown(ChipWorkData, BxPowerTransactions.AfterPowerDown)
        If ChipWorkData.ChipWorkDataSettings.IspAccess Then
            If LastJobDoneOrCanceled AndAlso ChipWorkData.ChipWorkDataSettings.IspPowerTargetSystemByProgrammer AndAlso Not CurrentProgrammerJob = BxProgrammerJob.IspSupplyVoltageTest Then
                System.Threading.Thread.Sleep(ChipWorkData.ChipWorkDataSettings.IspPowerDownWaitTime_ms)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only Normal-series devices get pin setup and the 30 and 50 percent reports. Each value read
    ''' is compared with the expected one under its mask, stopping at the first mismatch. On a
    ''' mismatch all values read are stored as hex in ReadSignatureResult. If the read returns
    ''' Nothing, the success flag stays as DoWork left it, False.
    ''' </summary>
    Private Function ReadChipSignature(ByVal ChipWorkData As BxChipWorkData, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs) _
        As BxChipWorkData
        Dim foreignSigDat() As Integer
        ChipWorkData.SetActivChipMemory(0)

        If Me.DeviceSeries = BxDeviceSeries.Normal Then
            If worker IsNot Nothing Then worker.ReportProgress(30)
            If ChipWorkData.UseCodeSnippets = False Then Me.SetupVoltageAndPinConnect(ChipWorkData, BxVerifyVoltages.Nominal, BxPinConnectMode.Standard)
            If worker IsNot Nothing Then worker.ReportProgress(50)
            foreignSigDat = Me.ReadChipSignatureMethod(ChipWorkData, worker, e)
        Else
            foreignSigDat = ReadChipSignatureMethod(ChipWorkData, worker, e)
        End If

        Dim bSignatureOk As Boolean = True
        If foreignSigDat IsNot Nothing Then
            For i As Integer = 0 To ChipWorkData.SelectedChipVariantData.SignatureCount - 1
                ' Stops without failing when fewer values were read than expected, so a shorter
                ' reading can still pass.
                If i > foreignSigDat.GetUpperBound(0) Then Exit For
                bSignatureOk = ChipWorkData.SelectedChipVariantData.Signature(i).CheckIfEqualWhenMasked(foreignSigDat(i))
                If bSignatureOk = False Then Exit For
            Next

            If bSignatureOk = False Then
                ChipWorkData.ReadSignatureResult = ""
                For i As Integer = 0 To foreignSigDat.GetUpperBound(0)
                    ChipWorkData.ReadSignatureResult &= ConvertToHex(foreignSigDat(i), 2, True) & " "
                Next
            End If
            ChipWorkData.JobFinishedSuccessfully = bSignatureOk
        End If


        If worker IsNot Nothing Then worker.ReportProgress(100)
        Return ChipWorkData
    End Function

    ''' <summary>
    ''' Non-Normal devices return unchanged, with no 100 percent report. For Normal devices each
    ''' used memory with a supported options method is activated by its index, which BufferCounter
    ''' tracks for every memory including skipped ones. The loop stops at the first failure.
    ''' </summary>
    Private Function ReadChipOptions(ByVal ChipWorkData As BxChipWorkData, ByVal forVerify As Boolean, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs) _
    As BxChipWorkData
        If Me.DeviceSeries = BxDeviceSeries.Normal Then
            ' The flag starts True, so memories without an options method don't fail the job.
            ChipWorkData.JobFinishedSuccessfully = True
            If ChipWorkData.UseCodeSnippets = False Then Me.SetupVoltageAndPinConnect(ChipWorkData, BxVerifyVoltages.Nominal, BxPinConnectMode.Standard)
            Dim BufferCounter As Integer = 0

            For Each CM As BxChipMemory In ChipWorkData.ChipData.ChipMemories
                Dim ReadChipOptionsMethodSupported As Boolean
                If UsesCodeSnippets Then
                    ReadChipOptionsMethodSupported = CM.ReadChipOptionsCodeSnippetMethod.MethodSupported
                Else
                    ReadChipOptionsMethodSupported = CM.ReadChipOptionsMethod.MethodSupported
                End If
                ' Memories the user has not selected are skipped even when they support the
                ' method.
                If ReadChipOptionsMethodSupported = True AndAlso CM.UserSettings.UseChipMemory Then
                    ChipWorkData.SetActivChipMemory(BufferCounter)
                    ' The method byte is taken from ReadChipOptionsMethod even when the
                    ' code-snippet variant decided support; a byte not handled here throws.
                    Select Case ChipWorkData.GetActivChipMemory.ReadChipOptionsMethod.MethodByte
                        Case 0, 20, 61
                            ChipWorkData = ReadChipOptionsMethod(ChipWorkData, forVerify, worker, e)
                        Case 10
                            ChipWorkData = ReadChipSectorProtectionMethod(ChipWorkData, forVerify, worker, e)
                        Case Else
                            Throw New Exception("Unknown ReadChipOptions Method " & ChipWorkData.GetActivChipMemory.ReadChipOptionsMethod.MethodByte)
                    End Select
                    If ChipWorkData.JobFinishedSuccessfully = False Then Exit For
                End If
                BufferCounter += 1
            Next
        Else
            Return ChipWorkData
        End If

        If worker IsNot Nothing Then worker.ReportProgress(100)

        Return ChipWorkData
    End Function

    ''' <summary>
    ''' Stricter than ReadChipSignature: the number of values read must equal the signature count
    ''' exactly. Example: three expected and two read gives False. Progress is not reported during
    ''' the waiting jobs, which call this repeatedly.
    ''' </summary>
    Private Function VerifyChipSignature(ByVal ChipWorkData As BxChipWorkData, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs) As Boolean
        Dim ForeignSigDat() As Integer
        If Me.DeviceSeries = BxDeviceSeries.Normal Then
            If ChipWorkData.JobType <> BxProgrammerJob.WaitForChipInserted And ChipWorkData.JobType <> BxProgrammerJob.WaitForChipRemoved _
                        AndAlso Not worker Is Nothing Then worker.ReportProgress(30)

            If ChipWorkData.UseCodeSnippets = False Then Me.SetupVoltageAndPinConnect(ChipWorkData, BxVerifyVoltages.Nominal, BxPinConnectMode.Standard)
            If ChipWorkData.JobType <> BxProgrammerJob.WaitForChipInserted And ChipWorkData.JobType <> BxProgrammerJob.WaitForChipRemoved _
                        AndAlso Not worker Is Nothing Then worker.ReportProgress(50)
            ForeignSigDat = Me.ReadChipSignatureMethod(ChipWorkData, worker, e)
        Else
            ForeignSigDat = ReadChipSignatureMethod(ChipWorkData, worker, e)
        End If
        Dim bSignatureOk As Boolean = True
        ' A Nothing result also counts as a mismatch.
        If ForeignSigDat IsNot Nothing AndAlso ChipWorkData.SelectedChipVariantData.SignatureCount = ForeignSigDat.GetUpperBound(0) + 1 Then
            For i As Integer = 0 To ChipWorkData.SelectedChipVariantData.SignatureCount - 1
                bSignatureOk = ChipWorkData.SelectedChipVariantData.Signature(i).CheckIfEqualWhenMasked(ForeignSigDat(i))
                If bSignatureOk = False Then Exit For
            Next
        Else
            bSignatureOk = False
        End If
        Return bSignatureOk
    End Function

    ''' <summary>
    ''' For each memory with restore spans, reads just those spans from the chip and merges them
    ''' into RestoreBinaryDocument. Bits set in the span's Tag mask take the chip's values, and all
    ''' other bits keep the base data. The base is the memory's DataMaskAnd pattern, repeated, when
    ''' backing up for an erase, or the data about to be programmed for a program job. Memories
    ''' whose data is not chip memory instead get user parameter values written at their byte
    ''' addresses.
    ''' </summary>
    Private Function BackupChipData(ByVal RestoreChipWorkData As BxChipWorkData, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs,
                                    ByVal RestoreBinaryDocument As BxBinaryDocument) As BxChipWorkData
        ' alle Datenblöcke die in den RestoreSpans definiert sind werden gesichert.
        RestoreChipWorkData.JobFinishedSuccessfully = True
        ' The flag is set True first, so having no restore spans counts as a successful backup.
        If RestoreChipWorkData.CheckIfRestoreSpansExisting = False Then Return RestoreChipWorkData
        ' A missing read document is replaced by a temporary one, since ReadChip writes into it.
        If RestoreChipWorkData.ReadDataBinaryDocument Is Nothing Then
            RestoreChipWorkData.ReadDataBinaryDocument = New BxBinaryDocument(BxTemporaryFileProvider.GetNewTemporaryFile)
        End If

        ' For an erase, the restore target is the read document itself, and the program document
        ' points to it as well, so RestoreChipData later programs the merged data.
        If RestoreChipWorkData.JobIsSubJobOf = BxProgrammerJob.EraseChip Then
            RestoreBinaryDocument = RestoreChipWorkData.ReadDataBinaryDocument
            RestoreChipWorkData.ProgramDataBinaryDocument = RestoreChipWorkData.ReadDataBinaryDocument
        End If

        For Each CM As BxChipMemory In RestoreChipWorkData.ChipData.ChipMemories
            If CM.RestoreSpans.Count > 0 Then
                ' Restricting to one memory, and below to the span's range, makes ReadChip read
                ' nothing else.
                RestoreChipWorkData.SetSingleUsedChipMemory(CM)
                RestoreChipWorkData.SetActivChipMemory(CM)
                RestoreChipWorkData.JobType = BxProgrammerJob.ReadChip
                For Each myRestoreSpan As BxLongSpanWithTag In CM.RestoreSpans
                    ' The used range becomes exactly the span, and the buffer start is shifted by
                    ' the span's offset from the memory start.
                    RestoreChipWorkData.GetActivChipMemory.UserSettings.SetChipMemoryFirstUsedWordAddress(myRestoreSpan.First, False)
                    RestoreChipWorkData.GetActivChipMemory.UserSettings.SetChipMemoryLastUsedWordAddress(myRestoreSpan.Last, False)
                    RestoreChipWorkData.GetActivChipMemory.UserSettings.BufferFirstUsedWordAddress =
                        myRestoreSpan.First - RestoreChipWorkData.GetActivChipMemory.ChipMemoryFirstWordAddress + RestoreChipWorkData.GetActivChipMemory.BufferStandardFirstWordAddress
                    'ReadChip --> Read
                    ReadChip(RestoreChipWorkData, BxReadChipMethodFlags.Read, BxVerifyVoltages.Nominal, worker, e)
                    ' A failed span read aborts the backup, and the caller then fails the whole
                    ' job.
                    If RestoreChipWorkData.JobFinishedSuccessfully = False Then
                        Return RestoreChipWorkData
                    End If

                    ' alle Datenblöcke die bei der DataSegement.JobAus=Nein durchgeführt wurden werden gesichert und zwar durch Kopieren der Daten anhand des JobKopieAus
                    If CM.DataSourceAndTarget = BxDataSourceAndTarget.ChipMemory Then
                        'backup der Daten in Restorefile
                        Dim BufferSize As Integer = RestoreChipWorkData.GetActivChipMemory.BytesPerAddress
                        ' Example: a memory starting at 0, a buffer starting at &H100, a span
                        ' starting at &H10 and 2 bytes per address give (&H10 + &H100) × 2 =
                        ' &H220.
                        Dim ChipFileOffset As Long = (myRestoreSpan.First - RestoreChipWorkData.GetActivChipMemory.ChipMemoryFirstWordAddress +
                                                      RestoreChipWorkData.GetActivChipMemory.BufferStandardFirstWordAddress) * BufferSize
                        Dim ChipFileLength As Integer = CInt(myRestoreSpan.Last - myRestoreSpan.First + 1) * RestoreChipWorkData.GetActivChipMemory.BytesPerAddress
                        Dim RestoreData() As Byte = New [Byte](ChipFileLength - 1) {}           'Daten im RestoreFile
                        Dim BackupOriginalData() As Byte = New [Byte](ChipFileLength - 1) {}    'zu sichernde Daten im ChipMemory
                        Dim ReadOptionsMask(3) As Byte                                          'Daten im RestoreFile
                        Select Case RestoreChipWorkData.JobIsSubJobOf
                            Case BxProgrammerJob.EraseChip 'Nur bei Erase ReadChipStauts einlesen
                                ' The mask is converted to BufferSize bytes and repeated across
                                ' the span, one copy per address.
                                ReadOptionsMask = BxArrayUtil.ConvertIntegerToByteArray(RestoreChipWorkData.GetActivChipMemory.DataMaskAnd, BufferSize)
                                ' The mask bytes are reordered when 16-bit chips use big-endian
                                ' buffer order, so they line up with the buffer bytes.
                                If GlobalProgrammerSettings.ByteOrderAt16BitChips = BxByteOrder.BigEndian Then Swap(ReadOptionsMask, 2)

                                Dim I As Integer = 0
                                For i1 As Integer = 0 To ChipFileLength - 1
                                    BackupOriginalData(i1) = ReadOptionsMask(I)
                                    I += 1
                                    If I = BufferSize Then I = 0
                                Next
                            ' In this case RestoreBinaryDocument is the caller's program document.
                            ' The merge therefore edits the data that ProgramChip then writes, and
                            ' no separate restore is needed.
                            Case BxProgrammerJob.ProgramChip, BxProgrammerJob.ProgramAfterVerify
                                RestoreBinaryDocument.Seek(ChipFileOffset, IO.SeekOrigin.Begin)
                                RestoreBinaryDocument.Read(BackupOriginalData, 0, ChipFileLength)
                        End Select

                        RestoreChipWorkData.ReadDataBinaryDocument.Seek(ChipFileOffset, IO.SeekOrigin.Begin)
                        RestoreChipWorkData.ReadDataBinaryDocument.Read(RestoreData, 0, ChipFileLength)

                        ' Example with one byte per address: Tag mask &H0F, erased pattern &HFF
                        ' and chip byte &H3A give (&HFF And &HF0) Or (&H3A And &H0F) = &HFA.
                        Dim ProtectionMask As Integer = CType(myRestoreSpan.Tag, Integer)
                        ReadOptionsMask = BxArrayUtil.ConvertIntegerToByteArray(ProtectionMask, BufferSize)
                        If GlobalProgrammerSettings.ByteOrderAt16BitChips = BxByteOrder.BigEndian Then Swap(ReadOptionsMask, 2)

                        Dim K As Integer = 0
                        For i1 As Integer = 0 To ChipFileLength - 1
                            BackupOriginalData(i1) = BackupOriginalData(i1) And Not ReadOptionsMask(K)
                            BackupOriginalData(i1) = BackupOriginalData(i1) Or RestoreData(i1) And ReadOptionsMask(K)
                            K = K + 1
                            If K = BufferSize Then K = 0
                        Next

                        'WriteChip --> Program aus Restore Daten im lokalen Speicher
                        RestoreBinaryDocument.Seek(ChipFileOffset, IO.SeekOrigin.Begin)
                        RestoreBinaryDocument.Write(BackupOriginalData, 0, ChipFileLength)
                    Else
                        Dim ReadChipMethodParamsUserSpecific As Collection(Of BxChipMethodParameterUserSpecific)
                        If RestoreChipWorkData.UseCodeSnippets Then
                            ReadChipMethodParamsUserSpecific = CM.ReadChipCodeSnippetMethod.UserOptionMethodParameters
                        Else
                            ReadChipMethodParamsUserSpecific = CM.ReadChipMethod.UserOptionMethodParameters
                        End If

                        ' Values above 255 are clamped because one byte is written per parameter.
                        For Each mp As BxChipMethodParameterUserSpecific In ReadChipMethodParamsUserSpecific
                            If mp.UserValueCopyToBufferVisible AndAlso mp.UserValueCopyToBufferEnabled Then
                                Dim Data() As Byte = New Byte() {CByte(Math.Min(255, mp.UserValue))}
                                RestoreBinaryDocument.Seek(mp.UserValueCopyToBufferByteAddress, IO.SeekOrigin.Begin)
                                RestoreBinaryDocument.Write(Data, 0, 1)
                            End If
                        Next
                    End If
                Next
            End If
        Next

        Return RestoreChipWorkData
    End Function

    ''' <summary>
    ''' Programs each restore span back from the backup. Spans are not checked one by one; the
    ''' returned flag reflects the last ProgramChip call.
    ''' </summary>
    Private Function RestoreChipData(ByVal RestoreChipWorkData As BxChipWorkData, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs) As BxChipWorkData
        If RestoreChipWorkData.CheckIfRestoreSpansExisting = False Then Return RestoreChipWorkData

        ' Uses indexes rather than objects but otherwise mirrors the backup loop, so each span is
        ' programmed with the same range settings it was read with.
        For i As Integer = 0 To RestoreChipWorkData.ChipData.ChipMemories.Count - 1
            If RestoreChipWorkData.ChipData.ChipMemories(i).RestoreSpans.Count > 0 Then
                RestoreChipWorkData.SetSingleUsedChipMemory(i)
                RestoreChipWorkData.SetActivChipMemory(i)
                RestoreChipWorkData.JobType = BxProgrammerJob.ProgramChip
                For Each myRestoreSpan As BxLongSpanWithTag In RestoreChipWorkData.ChipData.ChipMemories(i).RestoreSpans
                    RestoreChipWorkData.GetActivChipMemory.UserSettings.SetChipMemoryFirstUsedWordAddress(myRestoreSpan.First, False)
                    RestoreChipWorkData.GetActivChipMemory.UserSettings.SetChipMemoryLastUsedWordAddress(myRestoreSpan.Last, False)
                    RestoreChipWorkData.GetActivChipMemory.UserSettings.BufferFirstUsedWordAddress =
                        myRestoreSpan.First - RestoreChipWorkData.GetActivChipMemory.ChipMemoryFirstWordAddress + RestoreChipWorkData.GetActivChipMemory.BufferStandardFirstWordAddress
                    'WriteChip --> Program aus Restore Daten im lokalen Speicher
                    ProgramChip(RestoreChipWorkData, worker, e)
                Next
            End If
        Next

        Return RestoreChipWorkData
    End Function

    ''' <summary>
    ''' Backs up restore spans on a clone first and aborts if that fails. For NAND flash the
    ''' invalid-block table is read before erasing. Each used memory with a supported erase method
    ''' is then erased, and block methods loop over the blocks. Restore spans are programmed back at
    ''' the end, and progress ends at 100.
    ''' </summary>
    Private Function EraseChip(ByVal ChipWorkData As BxChipWorkData, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs) _
    As BxChipWorkData
        Dim JobFinished As Boolean = False
        Dim BlockCounter As Integer = 0
        Dim LastPercentDone As Integer
        Dim xRestoreChipWorkData As BxChipWorkData = Nothing

        If ChipWorkData.CheckIfRestoreSpansExisting = True Then
            ' The backup works on a clone, so narrowing the ranges does not change the user's
            ' settings on the original.
            xRestoreChipWorkData = ChipWorkData.Clone
            xRestoreChipWorkData.JobIsSubJobOf = BxProgrammerJob.EraseChip
            xRestoreChipWorkData = BackupChipData(xRestoreChipWorkData, worker, e, Nothing)
            If xRestoreChipWorkData IsNot Nothing Then
                If xRestoreChipWorkData.JobFinishedSuccessfully = False Then
                    ChipWorkData.JobFinishedSuccessfully = False
                    Return ChipWorkData
                End If
            End If
            ' Resets the progress bar after the backup's own progress.
            worker.ReportProgress(0)
        End If

        If ChipWorkData.UseCodeSnippets = False Then Me.SetupVoltageAndPinConnect(ChipWorkData, BxVerifyVoltages.Nominal, BxPinConnectMode.Standard)

        ' The technology is taken from the ChipWorkData property's chip data.
        If Me.ChipWorkData.ChipData.Technology = BxChipTechnology.NANDFlash Then
            ReadInvalidBlockInformation(ChipWorkData, worker, e)
        End If

        For i As Integer = 0 To ChipWorkData.ChipData.ChipMemories.Count - 1
            ChipWorkData.SetActivChipMemory(i)
            If ChipWorkData.GetActivChipMemorySettings.UseChipMemory Then 'ChipMemorySetting of current ActiveMemory
                Dim EraseChipMethodSupported As Boolean
                If UsesCodeSnippets Then
                    EraseChipMethodSupported = ChipWorkData.GetActivChipMemory.EraseChipCodeSnippetMethod.MethodSupported
                Else
                    EraseChipMethodSupported = ChipWorkData.GetActivChipMemory.EraseChipMethod.MethodSupported
                End If
                If EraseChipMethodSupported = True Then
                    mCurrentJobMemory = ChipWorkData.GetActivChipMemory.Name 'Raises JobMemoryChanged Event
                    Dim ClearLocalMemory As Boolean = True
                    ' Memories flagged for it are first overprogrammed with zeros; voltages and
                    ' pins are then set up again before erasing.
                    If ChipWorkData.GetActivChipMemory.ProgWith00BeforeErase = True Then
                        EraseChipMethodOverprogramWithValue(ChipWorkData, &H0, worker, e)
                        'reset worker progress to zero because EraseChipMethodOverprogramWithValue(values 255) will set it to 100%
                        worker.ReportProgress(0)
                        If ChipWorkData.UseCodeSnippets = False Then
                            Me.SetupVoltageAndPinConnect(ChipWorkData, BxVerifyVoltages.Nominal, BxPinConnectMode.Standard)
                        End If
                    End If

                    Dim EraseMethod As BxMethod = ChipWorkData.GetActivChipMemory.EraseChipMethod

                    worker.ReportProgress(1)

                    '   Prüfen ob alle Sequenzen blockierend.
                    '   Die Variable BolBlocked signalisiert ob das Einschicken einer Sequenz übersprungen werden kann oder nicht. 
                    '   Zum überspringen(bolBlocked=false) müssen die Sequenzen mit der ID 00 blockierend sein.
                    Dim bolBlocked As Boolean = False
                    ' When the method is both Blocked and DoForAllBlocks and some sequence step
                    ' has address 0, the sequence is resent before every block. Otherwise it is
                    ' sent once before the loop.
                    If (EraseMethod.BlockOptions And BxMethodBlockOptions.Blocked) <> BxMethodBlockOptions.NonBlocking And (EraseMethod.BlockOptions And BxMethodBlockOptions.DoForAllBlocks) <> BxMethodBlockOptions.NonBlocking Then
                        For i2 As Integer = 0 To EraseMethod.SequenceSteps - 1
                            If EraseMethod.SequenceAddress(i2) = 0 Then
                                bolBlocked = True
                                Exit For
                            End If
                        Next
                    End If

                    ' When the sequence is sent once here, the loop only calls the erase method
                    ' per block.
                    If bolBlocked = False And ChipWorkData.UseCodeSnippets = False Then SendSequenzToProgrammer(ChipWorkData, EraseMethod)
                    Do
                        If ChipWorkData.UseCodeSnippets Then
                            ' With code snippets the whole memory is handled in one call.
                            If ChipWorkData.GetActivChipMemory.EraseChipCodeSnippetMethod.CodeSnippetName.Contains("overprogram") Then
                                EraseChipMethodOverprogramWithValue(ChipWorkData, &HFF, worker, e)
                            Else
                                EraseChipMethod(ChipWorkData, worker, e, ClearLocalMemory)
                            End If
                            JobFinished = True
                        Else
                            ChipWorkData.DoJobForBlockNumber = BlockCounter
                            ' And is used, so IsBlockInvalid is evaluated even for chips that are
                            ' not NAND flash; invalid NAND blocks are skipped and count as
                            ' success.
                            If Not (ChipWorkData.ChipData.Technology = BxChipTechnology.NANDFlash And ChipWorkData.GetActivChipMemory.BlockStructure.IsBlockInvalid(BlockCounter)) Then
                                If bolBlocked And ChipWorkData.UseCodeSnippets = False Then SendSequenzToProgrammer(ChipWorkData, EraseMethod)

                                If ChipWorkData.GetActivChipMemory.EraseChipMethod.MethodName.Contains("overprogram") Then
                                    EraseChipMethodOverprogramWithValue(ChipWorkData, &HFF, worker, e)
                                Else
                                    EraseChipMethod(ChipWorkData, worker, e, ClearLocalMemory)
                                End If
                                ' Only the first erased block of a memory asks the method to clear
                                ' the local memory.
                                ClearLocalMemory = False

                            Else
                                ChipWorkData.JobFinishedSuccessfully = True
                            End If

                            If (EraseMethod.BlockOptions And BxMethodBlockOptions.Blocked) <> BxMethodBlockOptions.NonBlocking Then
                                ' Computed before the counter advances. Example with 4 blocks: the
                                ' values are 0, 25, 50 and 75. The 0 is not reported because it
                                ' does not exceed the starting value, and the final 100 comes
                                ' after the loop.
                                Dim PercentDone As Integer = CInt(100 * BlockCounter / ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Count)
                                If PercentDone > LastPercentDone Then
                                    worker.ReportProgress(PercentDone)
                                    LastPercentDone = PercentDone
                                End If
                                BlockCounter += 1
                                If BlockCounter >= ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Count Then JobFinished = True
                            Else
                                JobFinished = True
                            End If
                        End If


                        ' Cancellation is checked after each block, so the current block always
                        ' completes.
                        If worker.CancellationPending Then
                            e.Cancel = True
                            ChipWorkData.JobFinishedSuccessfully = False
                            JobFinished = True
                        End If
                    Loop Until JobFinished Or Not ChipWorkData.JobFinishedSuccessfully
                    ' A failed memory stops the remaining memories, but the restore step below
                    ' still runs.
                    If Not ChipWorkData.JobFinishedSuccessfully Then
                        Exit For
                    End If
                End If
            End If
        Next

        ' Restore Data
        If Not xRestoreChipWorkData Is Nothing Then
            ' The restore result is not checked; ChipWorkData's own flag decides the job outcome.
            xRestoreChipWorkData = RestoreChipData(xRestoreChipWorkData, worker, e)
        End If

        worker.ReportProgress(100)
        Return ChipWorkData
    End Function

    ''' <summary>
    ''' Programs the active memory of a clone with a constant value. When the value equals the
    ''' global fill value, the clone's program document is used as is. Otherwise a new temporary
    ''' document of (BufferLastSourceAddressUsed + 1) × BitsPerAddress / 8 bytes is filled, for
    ''' example (&amp;H7FFF + 1) × 16 / 8 = 65,536 bytes. Only the success flag is copied back.
    ''' </summary>
    Private Sub EraseChipMethodOverprogramWithValue(ByVal OrgChipWorkData As BxChipWorkData, ByVal OverprogramValue As Byte, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs)

        Dim xChipWorkData As BxChipWorkData = OrgChipWorkData.Clone
        ' At this point, SourceChipWorkData.ReadDataBinaryDocumnet still contains the code. The ProgramDataBinaryDocument convers from zero to ChipSizeEnd
        For i As Integer = 0 To xChipWorkData.ChipData.ChipMemories.Count - 1
            ' Every memory is disabled and only the active one re-enabled, so ProgramChip programs
            ' just that memory.
            xChipWorkData.ChipData.ChipMemories(i).UserSettings.UseChipMemory = False
        Next
        xChipWorkData.GetActivChipMemory.UserSettings.UseChipMemory = True

        If Not OverprogramValue = GlobalProgrammerSettings.FillUnusedBytesWith Then
            xChipWorkData.ProgramDataBinaryDocument = New BxBinaryDocument(BxTemporaryFileProvider.GetNewTemporaryFile)
            xChipWorkData.ProgramDataBinaryDocument.Seek(0, IO.SeekOrigin.Begin)
            xChipWorkData.ProgramDataBinaryDocument.Write(OverprogramValue, CLng((xChipWorkData.GetActivChipMemory.BufferLastSourceAddressUsed + 1) *
                                                          xChipWorkData.GetActivChipMemory.BitsPerAddress / 8))
        End If

        'Attention, ChipWorkData.ProgramOptions Must be initialized (see ProgramData)
        xChipWorkData.JobType = BxProgrammerJob.ProgramChip
        ProgramChip(xChipWorkData, worker, e)
        OrgChipWorkData.JobFinishedSuccessfully = xChipWorkData.JobFinishedSuccessfully
    End Sub

    ''' <summary>
    ''' Limits the missing-method message to once per programmer instance.
    ''' </summary>
    Private MissingInformationMessageAlreadyShown As Boolean

    ''' <summary>
    ''' For Normal devices, each used memory that is not a real-time clock and has a supported read
    ''' method is checked, and the first memory found not empty ends the check. If no memory
    ''' qualifies, the flag stays False from DoWork. Other device series check only the active
    ''' memory: method byte 30 is checked by reading, and every other byte by the dedicated method.
    ''' </summary>
    Private Function CheckChipIsEmpty(ByVal ChipWorkData As BxChipWorkData, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs) _
    As BxChipWorkData
        If Me.DeviceSeries = BxDeviceSeries.Normal Then
            If ChipWorkData.UseCodeSnippets = False Then Me.SetupVoltageAndPinConnect(ChipWorkData, BxVerifyVoltages.Nominal, BxPinConnectMode.Standard)
            For i As Integer = 0 To ChipWorkData.ChipData.ChipMemories.Count - 1
                ChipWorkData.SetActivChipMemory(i)
                Dim NotEmpty As Boolean
                ' Real-time clock memories are never checked for emptiness.
                Dim SkipMemory As Boolean = ChipWorkData.GetActivChipMemory.Name.ToUpper.Contains("REAL TIME CLOCK")
                Dim ReadChipMethodSupported As Boolean
                If UsesCodeSnippets Then
                    ReadChipMethodSupported = ChipWorkData.GetActivChipMemory.ReadChipCodeSnippetMethod.MethodSupported
                Else
                    ReadChipMethodSupported = ChipWorkData.GetActivChipMemory.ReadChipMethod.MethodSupported
                End If
                SkipMemory = SkipMemory Or Not ReadChipMethodSupported
                If ChipWorkData.GetActivChipMemorySettings.UseChipMemory And Not SkipMemory Then
                    ' verify if ReadChip method can be used as CheckChipIsEmpty method for the current ChipMemory
                    mCurrentJobMemory = ChipWorkData.GetActivChipMemory.Name
                    If Not ChipWorkData.UseCodeSnippets Then
                        ' The read sequence is sent even when a dedicated empty-check method is
                        ' used afterwards.
                        SendSequenzToProgrammer(ChipWorkData, ChipWorkData.GetActivChipMemory.ReadChipMethod)
                    End If

                    If ChipWorkData.UseCodeSnippets Then
                        NotEmpty = False
                    Else
                        Select Case ChipWorkData.GetActivChipMemory.ReadChipMethod.MethodByte
                            Case 1, 2, 15, 30, 40, 60, 61, 66, 80
                                NotEmpty = True
                            Case 3, 4, 6, 7, 20, 62, 64, 65, 70, 71, 72, 76, 90, 92, 95, 96, 98, 99, 100
                                NotEmpty = False
                            Case Else
                                ' The reminder appears only when the application's product name
                                ' contains a fixed text, and only once.
                                If System.Windows.Forms.Application.ProductName.ToLower().Contains("prog-production") And Not MissingInformationMessageAlreadyShown Then
                                    MsgBox("Im Software Sourcecode in der Klasse BxProgrammerBackground in der Methode CheckChipIsEmpty für das 'MethodByte' " & ChipWorkData.GetActivChipMemory.ReadChipMethod.MethodByte & " definieren, ob diese eine Leertestmethode hat oder die Lesemethode benutzt.")
                                    MissingInformationMessageAlreadyShown = True
                                End If
                                NotEmpty = False
                        End Select
                    End If

                    ' NotEmpty True marks a method byte that has its own empty check; the memory's
                    ' CheckEmptyByReadChipMethod setting overrides that and forces a read-based
                    ' check.
                    If NotEmpty AndAlso Not ChipWorkData.GetActivChipMemory.CheckEmptyByReadChipMethod Then
                        ChipWorkData = CheckChipIsEmptyMethod(ChipWorkData, worker, e)
                    Else
                        ChipWorkData = CheckChipIsEmptyByReadChip(ChipWorkData, worker, e)
                    End If
                    ' A memory found not empty, or a failed check, ends the job with that result.
                    If Not ChipWorkData.JobFinishedSuccessfully Then Return ChipWorkData
                End If
            Next
            Return ChipWorkData
        Else
            Select Case ChipWorkData.GetActivChipMemory.ReadChipMethod.MethodByte
                Case 30
                    Return (CheckChipIsEmptyByReadChip(ChipWorkData, worker, e))
                Case Else
                    Return (CheckChipIsEmptyMethod(ChipWorkData, worker, e))
            End Select
        End If
    End Function

    ''' <summary>
    ''' Reads only the active memory, on a clone, into a fresh temporary document. When the memory
    ''' is 8 bits wide, fully masked and has no skip spans, the read itself judges emptiness through
    ''' the CheckEmpty flag. Otherwise the data is read and compared against the data mask in chunks
    ''' outside the skip spans. Invalid NAND blocks found are copied back to the original
    ''' ChipWorkData.
    ''' </summary>
    Private Function CheckChipIsEmptyByReadChip(ByVal ChipWorkData As BxChipWorkData, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs) As BxChipWorkData
        Dim myChipWorkData As BxChipWorkData = ChipWorkData.Clone
        Dim JobOK As Boolean = True
        Dim ReadBytes(0) As Byte
        Dim EmptyTestMask(0) As Byte

        myChipWorkData.JobType = BxProgrammerJob.ReadChip
        myChipWorkData.JobIsSubJobOf = BxProgrammerJob.CheckChipIsEmpty
        myChipWorkData.ReadDataBinaryDocument = New BxBinaryDocument(BxTemporaryFileProvider.GetNewTemporaryFile)
        For i As Integer = 0 To myChipWorkData.ChipData.ChipMemories.Count - 1
            myChipWorkData.ChipData.ChipMemories(i).UserSettings.UseChipMemory = False
        Next
        myChipWorkData.GetActivChipMemory.UserSettings.UseChipMemory = True

        Dim DataReadCheckMode As BxReadChipMethodFlags
        If myChipWorkData.GetActivChipMemory.BitsPerAddress = 8 AndAlso
           (myChipWorkData.GetActivChipMemory.DataMaskAnd And &HFF) = &HFF AndAlso
           myChipWorkData.GetActivChipMemory.SkipEmptyCheckSpans.Count = 0 Then
            DataReadCheckMode = BxReadChipMethodFlags.CheckEmpty
        Else
            DataReadCheckMode = BxReadChipMethodFlags.Read
        End If

        myChipWorkData = ReadChip(myChipWorkData, DataReadCheckMode, BxVerifyVoltages.Nominal, worker, e)
        ' Waits for pending block transfers so the temporary document holds all the data before
        ' comparing.
        myChipWorkData.WaitForBlockTransferFinished()

        ' The original's invalid-block table is cleared and rebuilt from the clone's read.
        If ChipWorkData.ChipWorkDataSettings.ChipIsNandFlash Then
            ChipWorkData.GetActivChipMemory.BlockStructure.ClearInvalidBlockInformation()
            For j As Integer = 0 To myChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Count - 1
                If myChipWorkData.GetActivChipMemory.BlockStructure.IsBlockInvalid(j) Then
                    ChipWorkData.GetActivChipMemory.BlockStructure.SetBlockInvalid(j, ChipWorkData.ChipWorkDataSettings)
                End If
            Next
        End If
        ' In CheckEmpty mode the read routine's flag is the result, and no data comparison
        ' follows.
        If DataReadCheckMode = BxReadChipMethodFlags.CheckEmpty Then
            ChipWorkData.JobFinishedSuccessfully = myChipWorkData.JobFinishedSuccessfully
        Else
            If myChipWorkData.JobFinishedSuccessfully Then
                Dim FirstAddress As Long = myChipWorkData.GetActivChipMemory.ChipMemoryFirstWordAddress
                Dim FirstAddressMask As Integer = myChipWorkData.GetActivChipMemory.DataMaskAnd
                Dim FirstAddressSize As Integer = myChipWorkData.GetActivChipMemory.BitsPerAddress
                ' Only widths 8 and 16 narrow the mask; width 1 compares against the mask as is.
                Select Case FirstAddressSize
                    Case 8
                        FirstAddressMask = (FirstAddressMask And &HFF)
                    Case 16
                        FirstAddressMask = (FirstAddressMask And &HFFFF)
                End Select

                Dim LastAddress As Long = FirstAddress - 1
                Do
                    ' A span lookup that finds nothing further yields a negative value after
                    ' subtracting one, which selects the memory's last address. Chunks hold at
                    ' most 1,048,576 words. Example: addresses 0 to &H2FFFFF without spans give
                    ' three chunks of &H100000 words.
                    FirstAddress = myChipWorkData.GetActivChipMemory.SkipEmptyCheckSpans.NextAddressOutsideSpans(LastAddress + 1)
                    If FirstAddress > myChipWorkData.GetActivChipMemory.ChipMemoryLastWordAddress Then Exit Do
                    LastAddress = myChipWorkData.GetActivChipMemory.SkipEmptyCheckSpans.NextAddressInSpans(FirstAddress) - 1
                    If LastAddress < 0 Then LastAddress = myChipWorkData.GetActivChipMemory.ChipMemoryLastWordAddress
                    LastAddress = Math.Min(FirstAddress + 1024 * 1024 - 1, LastAddress)
                    Dim BytesToRead As Integer = CInt(LastAddress - FirstAddress + 1)
                    ' Words are converted to bytes by width: 1,024 words of 16 bits need 2,048
                    ' bytes, while 1,024 one-bit words need 128.
                    Dim BytesToReadCount As Integer = CInt(Math.Ceiling(BytesToRead / 8 * myChipWorkData.GetActivChipMemory.BitsPerAddress))
                    ' The buffers are reallocated only when the chunk size changes, so chunks of
                    ' equal size reuse them.
                    If ReadBytes.Length <> BytesToReadCount Then
                        ReDim ReadBytes(BytesToReadCount - 1)
                        If myChipWorkData.GetActivChipMemory.BitsPerAddress = 8 Then
                            ReDim EmptyTestMask(BytesToReadCount - 1)
                            BxArrayUtil.FillArray(EmptyTestMask, CByte(FirstAddressMask))
                        End If
                    End If

                    myChipWorkData.GetDataArray(myChipWorkData.GetActivChipMemory, FirstAddress, ReadBytes, BytesToRead, BxChipDataDocuments.ReadDataDocument)
                    Select Case FirstAddressSize
                        Case 1
                            For Pointer As Integer = 0 To BytesToReadCount - 1
                                If ReadBytes(Pointer) <> FirstAddressMask Then
                                    Dim LastByte As Integer = CInt(Math.Ceiling(LastAddress / 8)) - 1
                                    If FirstAddress * 8 + Pointer = LastByte Then
                                        'bits in Lastbyte > LastAddress may be any state, only test to "LastAddress"
                                        For EndBitAddress As Integer = 0 To CInt(LastAddress Mod 8)
                                            ' In the last byte, only the bits up to LastAddress
                                            ' Mod 8 have to be 1.
                                            If (ReadBytes(Pointer) And CByte(2 ^ EndBitAddress)) = 0 Then
                                                JobOK = False
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        JobOK = False
                                        Exit For
                                    End If
                                End If
                            Next
                        Case 8
                            ' A return value of -1 from the fast compare means no difference was
                            ' found.
                            If BxArrayUtil.CompareArraysFast(ReadBytes, EmptyTestMask, 0, ReadBytes.Length) <> -1 Then
                                JobOK = False
                            End If
                        Case 16
                            For Pointer As Integer = 0 To BytesToReadCount - 1 Step 2
                                ' Words are read low byte first. Example: the mask &H3FFF is met
                                ' by the bytes &HFF, &H3F.
                                If CInt(ReadBytes(Pointer)) + (CInt(ReadBytes(Pointer + 1)) << 8) <> FirstAddressMask Then
                                    JobOK = False
                                    Exit For
                                End If
                            Next
                    End Select
                Loop Until Not JobOK Or LastAddress = myChipWorkData.GetActivChipMemory.ChipMemoryLastWordAddress
                ChipWorkData.JobFinishedSuccessfully = JobOK
            Else
                ChipWorkData.JobFinishedSuccessfully = False
            End If
        End If
        Return ChipWorkData
    End Function

    ''' <summary>
    ''' Reads every used memory that is not skipped. A memory is skipped when it is a real-time
    ''' clock during a verify job, when its read method is unsupported, or when it holds chip
    ''' options during a verify. An empty used range counts as success without touching the chip.
    ''' The result is failure if any read memory failed, except for verify failures on memories
    ''' marked ProgramAfterVerify; if every memory is skipped, the result is success.
    ''' </summary>
    Private Function ReadChip(ByVal ChipWorkData As BxChipWorkData, ByVal MethodFlags As BxReadChipMethodFlags, ByVal Voltage As BxVerifyVoltages, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs) _
    As BxChipWorkData
        If ChipWorkData.UseCodeSnippets = False Then Me.SetupVoltageAndPinConnect(ChipWorkData, Voltage, BxPinConnectMode.Standard)
        Dim ChipMemoryCounter As Integer = 0
        Dim skipped As Boolean
        Dim ReadChipMethodSupported As Boolean
        Dim failed As Boolean
        For Each ChipMem As BxChipMemory In ChipWorkData.ChipData.ChipMemories
            'SkipRead #############################################################
            'Skip the memory if either it' realtime clock and being verified (for preventing resetting time upon dsPic owerdown)
            'or its ReadMethod ist not supported.
            'or the MemorySettings specifies to skip the memory completely
            skipped = ChipMem.Name.ToUpper.Contains("REAL TIME CLOCK") And ChipWorkData.JobType = BxProgrammerJob.VerifyChip
            If UsesCodeSnippets Then
                ReadChipMethodSupported = ChipMem.ReadChipCodeSnippetMethod.MethodSupported
            Else
                ReadChipMethodSupported = ChipMem.ReadChipMethod.MethodSupported
            End If
            skipped = skipped Or Not ReadChipMethodSupported
            If ChipMem.UserSettings.UseChipMemory Then
                ChipWorkData.SetActivChipMemory(ChipMemoryCounter)

                ' If the first address outside the skip-read spans lies beyond the used range,
                ' nothing is left to read.
                If ChipWorkData.GetActivChipMemory.SkipReadSpans.NextAddressOutsideSpans(ChipWorkData.GetActivChipMemorySettings.ChipMemoryFirstUsedWordAddress) > ChipWorkData.GetActivChipMemorySettings.ChipMemoryLastUsedWordAddress Then
                    skipped = True
                End If
                If MethodFlags = BxReadChipMethodFlags.Verify And ChipWorkData.GetActivChipMemory.DataSourceAndTarget = BxDataSourceAndTarget.ChipOptions Then
                    skipped = True
                End If
                If Not skipped Then
                    mCurrentJobMemory = ChipWorkData.GetActivChipMemory.Name   'Throws JobMemoryChanged Event
                    If ChipWorkData.GetActivChipMemorySettings.ChipMemoryFirstUsedWordAddress > ChipWorkData.GetActivChipMemorySettings.ChipMemoryLastUsedWordAddress Then
                        'Keine Daten ab Adresse 0 vorhanden
                        ChipWorkData.JobFinishedSuccessfully = True
                    Else
                        'BlockingParameter mit in der Sendsequence mit senden.
                        If ChipWorkData.UseCodeSnippets = False Then SendSequenzToProgrammer(ChipWorkData, ChipWorkData.GetActivChipMemory.ReadChipMethod)
                        ' The returned object replaces the local reference; VerifyChip and
                        ' BackupChipData read the flag through their own reference.
                        ChipWorkData = ReadChipMethod(ChipWorkData, MethodFlags, worker, e)
                        ChipWorkData.WaitForBlockTransferFinished()
                    End If
                    ' If EccEncoding = Yes then Check if all errors are corrected.
                    If ChipWorkData.ChipData.Technology = BxChipTechnology.NANDFlash AndAlso ChipWorkData.ChipWorkDataSettings.NandSpareAreaUsage = BxSpareAreaUsage.ECCHammingBySamsung Then
                        ' Wenn diese Fehler auftreten auch die gelesenen Daten zurück liefern.
                        If ChipWorkData.HammingProvider.UncorrectableErrorFound AndAlso ChipWorkData.JobIsSubJobOf <> BxProgrammerJob.CheckChipIsEmpty Then
                            SetYellowLed(True)
                            BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Errors.UncorrectableEccErrors, MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Me.DeviceName & " (" & Me.SerialNumber & ")")
                            ChipWorkData.JobFinishedSuccessfully = False
                        End If

                    End If
                    If ChipWorkData.JobFinishedSuccessfully = False AndAlso
                        Not (MethodFlags = BxReadChipMethodFlags.Verify And ChipWorkData.GetActivChipMemory.ProgramAfterVerify = True) Then
                        failed = True
                    End If
                End If
            End If
            ChipMemoryCounter += 1
        Next
        ' A failure in an earlier memory stays recorded even when later memories succeed.
        ChipWorkData.JobFinishedSuccessfully = Not failed
        Return ChipWorkData
    End Function

    ''' <summary>
    ''' Programs every used memory with the method for the current job type, which lets the protect
    ''' and unprotect page-programming paths reuse this routine. Restore spans are backed up only
    ''' for a top-level job. The backup merges the preserved bits into the program document itself,
    ''' so programming writes them back directly. The flag starts True, so with no used memory the
    ''' job succeeds, and the loop stops at the first failure.
    ''' </summary>
    Private Function ProgramChip(ByVal ChipWorkData As BxChipWorkData, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs) _
    As BxChipWorkData
        ' Backup Data
        ' Bei der Ausführung der Job ErasChip, WriteLockBits, ReadChipStatus, ReadDeviceID
        ' werden die Datenblöcke gesichert für die die Bedingung erfüllt ist.

        If ChipWorkData.JobIsSubJobOf = BxProgrammerJob.None AndAlso ChipWorkData.CheckIfRestoreSpansExisting = True Then
            Dim xRestoreChipWorkData As BxChipWorkData = ChipWorkData.Clone
            xRestoreChipWorkData.JobIsSubJobOf = BxProgrammerJob.ProgramChip
            xRestoreChipWorkData = BackupChipData(xRestoreChipWorkData, worker, e, ChipWorkData.ProgramDataBinaryDocument)
            If xRestoreChipWorkData IsNot Nothing Then
                If xRestoreChipWorkData.JobFinishedSuccessfully = False Then
                    ChipWorkData.JobFinishedSuccessfully = False
                    Return ChipWorkData
                End If
            End If
            worker.ReportProgress(0)
        End If

        ' Verarbeitung
        If ChipWorkData.UseCodeSnippets = False Then Me.SetupVoltageAndPinConnect(ChipWorkData, BxVerifyVoltages.Nominal, BxPinConnectMode.Standard)
        ChipWorkData.JobFinishedSuccessfully = True
        worker.ReportProgress(1)
        For J As Integer = 0 To ChipWorkData.ChipData.ChipMemories.Count - 1
            ChipWorkData.SetActivChipMemory(J)
            If ChipWorkData.GetActivChipMemorySettings.UseChipMemory Then
                Dim ProgramResetMethod As BxMethod
                Dim ProgramResetMethodSupported As Boolean

                Select Case ChipWorkData.JobType
                    Case BxProgrammerJob.ProtectChip
                        ProgramResetMethod = ChipWorkData.GetActivChipMemory.ProtectChipmethod
                        If UsesCodeSnippets Then
                            ProgramResetMethodSupported = ChipWorkData.GetActivChipMemory.ProtectChipCodeSnippetMethod.MethodSupported
                        Else
                            ProgramResetMethodSupported = ChipWorkData.GetActivChipMemory.ProtectChipmethod.MethodSupported
                        End If
                    Case BxProgrammerJob.UnprotectChip
                        ProgramResetMethod = ChipWorkData.GetActivChipMemory.UnprotectChipMethod
                        If UsesCodeSnippets Then
                            ProgramResetMethodSupported = ChipWorkData.GetActivChipMemory.UnprotectChipCodeSnippetMethod.MethodSupported
                        Else
                            ProgramResetMethodSupported = ChipWorkData.GetActivChipMemory.UnprotectChipMethod.MethodSupported
                        End If
                    Case Else
                        ProgramResetMethod = ChipWorkData.GetActivChipMemory.ProgramChipMethod
                        If UsesCodeSnippets Then
                            ProgramResetMethodSupported = ChipWorkData.GetActivChipMemory.ProgramChipCodeSnippetMethod.MethodSupported
                        Else
                            ProgramResetMethodSupported = ChipWorkData.GetActivChipMemory.ProgramChipMethod.MethodSupported
                        End If
                End Select

                If ProgramResetMethodSupported = True Then
                    mCurrentJobMemory = ChipWorkData.GetActivChipMemory.Name 'Raises JobMemoryChanged Event
                    Select Case ChipWorkData.JobType
                        Case BxProgrammerJob.ProgramChip
                            ' ProgramChip leaves memories marked ProgramAfterVerify to a later
                            ' ProgramAfterVerify job, which handles only those memories.
                            ' JobMemoryChanged has already fired for a memory skipped here.
                            If ChipWorkData.GetActivChipMemory.ProgramAfterVerify Then Continue For
                        Case BxProgrammerJob.ProgramAfterVerify
                            If Not ChipWorkData.GetActivChipMemory.ProgramAfterVerify Then Continue For
                    End Select

                    ' The sequence goes out before both the timekeeper call and the method call.
                    If Not ChipWorkData.UseCodeSnippets Then SendSequenzToProgrammer(ChipWorkData, ProgramResetMethod)

                    ' A real-time clock memory is programmed only by a ProgramChip job; other job
                    ' types just mark it as done.
                    If ChipWorkData.GetActivChipMemory.Name.ToUpper.Contains("REAL TIME CLOCK") Then
                        If ChipWorkData.JobType = BxProgrammerJob.ProgramChip Then
                            ChipWorkData = ProgramTimeKeeper(ChipWorkData, worker, e)
                        Else
                            ChipWorkData.JobFinishedSuccessfully = True
                        End If
                    Else
                        Select Case ProgramResetMethod.MethodByte
                            'Alternatives Zeitfenster bei Methoden die DongleTimer abwarten
                            Case 14 'ProgModeGE7
                                System.Threading.Thread.Sleep(100)
                            Case 15 ' ProgChip ATBAS101
                                System.Threading.Thread.Sleep(100)
                        End Select
                        ChipWorkData = ProgramChipMethod(ChipWorkData, worker, e)
                    End If
                    If Not ChipWorkData.JobFinishedSuccessfully Then Exit For
                End If
            End If
        Next

        Return ChipWorkData

    End Function

    ''' <summary>
    ''' Works on the ChipWorkData property. With NoChanges nothing is programmed, and with source
    ''' data the buffer is programmed once as it stands. Otherwise an 8-byte block is written at the
    ''' memory's first used byte: a control byte, then second, minute, hour, day of week, day, month
    ''' and two-digit year, all in BCD except the day of week. The memory is programmed, then, after
    ''' success, programmed again with the control byte's top bit cleared. The 8 bytes are finally
    ''' passed to Remove at that offset.
    ''' </summary>
    Private Function ProgramTimeKeeper(ByVal ChipWorkData2 As BxChipWorkData, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs) As BxChipWorkData
        Dim Buffer(7) As Byte
        Dim TimeStart As DateTime
        Dim DateTimeOption As BxTimeKeeperDateTimeOption
        If Not ChipWorkData.ChipWorkDataSettings Is Nothing Then
            DateTimeOption = ChipWorkData.GetActivChipMemorySettings.RealTimeClockDateTimeOption
            Select Case DateTimeOption
                Case BxTimeKeeperDateTimeOption.NoChanges, BxTimeKeeperDateTimeOption.UseSourceOrHexEditorData
                    TimeStart = New DateTime
                Case BxTimeKeeperDateTimeOption.SetSpecificDateTime
                    TimeStart = ChipWorkData.GetActivChipMemorySettings.RealTimeClockDateTime
                Case BxTimeKeeperDateTimeOption.SetSystemDateTime
                    TimeStart = Date.Now
            End Select


            If ChipWorkData.GetActivChipMemorySettings.RealTimeClockDateTimeOption <> BxTimeKeeperDateTimeOption.NoChanges Then
                Dim YearNow As Integer = TimeStart.Year Mod 100
                Dim KontrolByte As Integer
                If ChipWorkData.GetActivChipMemorySettings.RealTimeClockDateTimeOption <> BxTimeKeeperDateTimeOption.UseSourceOrHexEditorData Then
                    ' Kontrollbyte
                    KontrolByte = 128 + Math.Abs(ChipWorkData.GetActivChipMemorySettings.RealTimeClockCalibration)
                    ' Example: calibration 5 gives 128 + 5 + 32 = 165, and calibration −3 gives
                    ' 128 + 3 = 131.
                    If ChipWorkData.GetActivChipMemorySettings.RealTimeClockCalibration >= 0 Then KontrolByte = KontrolByte + 32
                    Buffer(0) = CByte(KontrolByte)
                    ' Die Globalflag für Bytenswitch hat keine relevanz für den ProgramTimeKeeper-Buffer.
                    Buffer(1) = CByte(Int(TimeStart.Second / 10) * 16 + TimeStart.Second Mod 10)
                    ' BCD puts the tens in the high nibble and the units in the low one; minute 37
                    ' becomes 3 × 16 + 7 = 55, which is &H37.
                    Buffer(2) = CByte(Int(TimeStart.Minute / 10) * 16 + TimeStart.Minute Mod 10)
                    Buffer(3) = CByte(Int(TimeStart.Hour / 10) * 16 + TimeStart.Hour Mod 10)
                    ' DayOfWeek counts Sunday as 0.
                    Buffer(4) = CByte(TimeStart.DayOfWeek)
                    Buffer(5) = CByte(Int(TimeStart.Day / 10) * 16 + TimeStart.Day Mod 10)
                    Buffer(6) = CByte(Int(TimeStart.Month / 10) * 16 + TimeStart.Month Mod 10)
                    Buffer(7) = CByte(Int(YearNow / 10) * 16 + YearNow Mod 10)

                    ChipWorkData.ProgramDataBinaryDocument.Seek(ChipWorkData.GetActivChipMemorySettings.BufferFirstUsedByteAddress_RoundedUp, IO.SeekOrigin.Begin)
                    ChipWorkData.ProgramDataBinaryDocument.Write(Buffer, 0, Buffer.Length)
                End If

                ' Runs with the current buffer for both the source-data option and the freshly
                ' written time.
                ChipWorkData = ProgramChipMethod(ChipWorkData, worker, e)
                If ChipWorkData.GetActivChipMemorySettings.RealTimeClockDateTimeOption <> BxTimeKeeperDateTimeOption.UseSourceOrHexEditorData Then
                    If ChipWorkData.JobFinishedSuccessfully Then
                        ' Neuen Buffer(0) bilden, um die Uhr nach dem Anflanzen der Kontrollbyte freizugeben
                        Buffer(0) = CByte(KontrolByte - 128)
                        ChipWorkData.ProgramDataBinaryDocument.Seek(ChipWorkData.GetActivChipMemorySettings.BufferFirstUsedByteAddress_RoundedUp, IO.SeekOrigin.Begin)
                        ChipWorkData.ProgramDataBinaryDocument.Write(Buffer, 0, Buffer.Length)
                        ChipWorkData = ProgramChipMethod(ChipWorkData, worker, e)
                    End If

                    ' Runs whether or not the second programming took place.
                    ChipWorkData.ProgramDataBinaryDocument.Seek(ChipWorkData.GetActivChipMemorySettings.BufferFirstUsedByteAddress_RoundedUp, IO.SeekOrigin.Begin)
                    ChipWorkData.ProgramDataBinaryDocument.Remove(8)
                End If
            End If
        End If
        Return ChipWorkData
    End Function

    ''' <summary>
    ''' Verifies once per selected voltage, always in the order minimal, nominal, maximal, and
    ''' resets the checksums before each pass. The first failing pass returns at once, leaving its
    ''' OK flag and those of later passes False. Between passes, but not after the last, the chip is
    ''' powered down with the method's waits and, for ISP, the power-up wait. Example: with minimal
    ''' and maximal selected there are two reads with one power cycle between them.
    ''' </summary>
    Private Function VerifyChip(ByVal ChipWorkData As BxChipWorkData, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs) _
    As BxChipWorkData
        Dim AllVoltages As New Collection(Of BxVerifyVoltages)
        If ChipWorkData.RunVerifyMin = True Then AllVoltages.Add(BxVerifyVoltages.Minimal)
        If ChipWorkData.RunVerifyNominal = True Then AllVoltages.Add(BxVerifyVoltages.Nominal)
        If ChipWorkData.RunVerifyMax = True Then AllVoltages.Add(BxVerifyVoltages.Maximal)
        ChipWorkData.RunVerifyMinOK = False
        ChipWorkData.RunVerifyNominalOK = False
        ChipWorkData.RunVerifyMaxOK = False

        Dim I As Integer = 1
        For Each VerifyVoltaget As BxVerifyVoltages In AllVoltages
            ChipWorkData.VerifyRunning = VerifyVoltaget
            ChipWorkData.ChipDataSum.Initialize()
            ChipWorkData.ChipDataEPT1CRC16.Initialize()
            ChipWorkData.ChipDataCRC32.Initialize()
            ChipWorkData.JobFinishedSuccessfully = False
            ReadChip(ChipWorkData, BxReadChipMethodFlags.Verify, VerifyVoltaget, worker, e)

            If Not ChipWorkData.JobFinishedSuccessfully Then Return ChipWorkData

            Select Case VerifyVoltaget
                Case BxVerifyVoltages.Minimal : ChipWorkData.RunVerifyMinOK = True
                Case BxVerifyVoltages.Nominal : ChipWorkData.RunVerifyNominalOK = True
                Case BxVerifyVoltages.Maximal : ChipWorkData.RunVerifyMaxOK = True
            End Select

            If I < AllVoltages.Count Then
                worker.ReportProgress(0) 'nur aktivieren, wenn ein Balken für jede Spannung da ist
                WaitTimePowerUpDown(ChipWorkData, BxPowerTransactions.BeforePowerDown)
                Me.DeactivatePinDriver(False)
                WaitTimePowerUpDown(ChipWorkData, BxPowerTransactions.AfterPowerDown)
                If ChipWorkData.ChipWorkDataSettings.IspAccess Then System.Threading.Thread.Sleep(ChipWorkData.ChipWorkDataSettings.IspPowerUpWaitTime_ms)
            End If
            I += 1
        Next

        Return ChipWorkData
    End Function

    ''' <summary>
    ''' UCP devices throw. For each used memory with a supported protect method, block methods run
    ''' once per block and other methods run once; with code snippets each memory takes one call.
    ''' </summary>
    Private Sub ProtectChip(ByVal ChipWorkData As BxChipWorkData, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs)
        If Me.DeviceSeries = BxDeviceSeries.UsbChipProgrammer Then Throw New BxErrors.UcpDoesntSupportThisFunction
        ChipWorkData.JobFinishedSuccessfully = True
        Dim BlockCounter As Integer
        Dim JobFinished As Boolean

        If ChipWorkData.UseCodeSnippets = False Then Me.SetupVoltageAndPinConnect(ChipWorkData, BxVerifyVoltages.Nominal, BxPinConnectMode.Standard)
        For I As Integer = 0 To ChipWorkData.ChipData.ChipMemories.Count - 1
            ChipWorkData.SetActivChipMemory(I) 'DieAktivenArrayAdaptieren
            If ChipWorkData.GetActivChipMemorySettings.UseChipMemory Then
                Dim ProtectChipMethodSupported As Boolean
                If UsesCodeSnippets Then
                    ProtectChipMethodSupported = ChipWorkData.GetActivChipMemory.ProtectChipCodeSnippetMethod.MethodSupported
                Else
                    ProtectChipMethodSupported = ChipWorkData.GetActivChipMemory.ProtectChipmethod.MethodSupported
                End If
                If ProtectChipMethodSupported = True Then
                    mCurrentJobMemory = ChipWorkData.GetActivChipMemory.Name   'ChipMemoryChangedEvent
                    Do
                        Dim SkipActualBlock As Boolean = False
                        ' Sektor prüfen ob der Sector beim ProtectChip übersprungen wird oder nicht.
                        If Not UsesCodeSnippets AndAlso (ChipWorkData.GetActivChipMemory.ProtectChipmethod.BlockOptions And BxMethodBlockOptions.Blocked) <> BxMethodBlockOptions.NonBlocking Then
                            ' Blocks whose sector setting is NoAction are skipped; sector settings
                            ' apply only to block methods without code snippets.
                            If ChipWorkData.GetActivChipMemorySettings.SectorProtection(BlockCounter) = BxLockBit.NoAction Then SkipActualBlock = True
                        End If

                        ChipWorkData.DoJobForBlockNumber = BlockCounter
                        If SkipActualBlock = False Then
                            If ChipWorkData.UseCodeSnippets Then
                                ProtectChipStandardMethod(ChipWorkData, worker, e)
                            Else
                                SendSequenzToProgrammer(ChipWorkData, ChipWorkData.GetActivChipMemory.ProtectChipmethod)
                                ' Method bytes 4 and 40 take the page-programming path; every
                                ' other value uses the standard method.
                                Select Case ChipWorkData.GetActivChipMemory.ProtectChipmethod.MethodByte
                                    Case 1, 2, 3, 8, 9, 60, 61, 62, 80
                                        ProtectChipStandardMethod(ChipWorkData, worker, e)
                                    Case 4, 40 'PageProg
                                        ProtectChipPageProgMethod(ChipWorkData, worker, e)
                                    Case Else
                                        ProtectChipStandardMethod(ChipWorkData, worker, e)
                                End Select
                            End If
                        End If
                        If UsesCodeSnippets Then
                            JobFinished = True
                        Else
                            If (ChipWorkData.GetActivChipMemory.ProtectChipmethod.BlockOptions And BxMethodBlockOptions.Blocked) <> BxMethodBlockOptions.NonBlocking Then
                                ' Example with 8 blocks: after the first block 100 × 1 / 8 = 12.5,
                                ' which CInt rounds to the even value 12; after the last block the
                                ' value is 100.
                                worker.ReportProgress(CInt(100 * (BlockCounter + 1) / ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Count))
                                If BlockCounter = ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Count - 1 Then JobFinished = True
                            Else
                                JobFinished = True
                            End If
                            BlockCounter += 1
                        End If
                    Loop Until JobFinished Or ChipWorkData.JobFinishedSuccessfully = False
                    If ChipWorkData.JobFinishedSuccessfully = False Then Exit For
                End If
            End If
        Next
        worker.ReportProgress(100)
    End Sub

    ''' <summary>
    ''' Reads the first page of memory 0 into a temporary document that also serves as the program
    ''' document. It then rewrites the protect method's command byte to the program command and
    ''' programs the page back as a ProtectChip job, so ProgramChip selects the protect method. The
    ''' page length comes from the active memory's WordsPerPage. The success flag is copied back.
    ''' </summary>
    Private Sub ProtectChipPageProgMethod(ByVal OrgChipWorkData As BxChipWorkData, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs)
        worker.ReportProgress(10)
        Dim ReadChipWorkData As BxChipWorkData = OrgChipWorkData.Clone
        worker.ReportProgress(30)
        ' ReadChip
        ReadChipWorkData.ChipData.ChipMemories(0).UserSettings.ChipMemoryLastUsedWordAddress = ReadChipWorkData.GetActivChipMemory.WordsPerPage - 1
        ReadChipWorkData.JobType = BxProgrammerJob.ReadChip
        ReadChipWorkData.JobIsSubJobOf = BxProgrammerJob.ProtectChip
        Dim Bd As BxBinaryDocument = New BxBinaryDocument(BxTemporaryFileProvider.GetNewTemporaryFile())
        ReadChipWorkData.ReadDataBinaryDocument = Bd
        ReadChipWorkData.ProgramDataBinaryDocument = Bd
        ReadChip(ReadChipWorkData, BxReadChipMethodFlags.Read, BxVerifyVoltages.Nominal, worker, e)
        If Not ReadChipWorkData.JobFinishedSuccessfully Then
            OrgChipWorkData.JobFinishedSuccessfully = False
            Exit Sub
        End If
        worker.ReportProgress(60)
        ReadChipWorkData.JobType = BxProgrammerJob.ProtectChip
        ' The command byte is overwritten on the method reached through the clone before
        ' ProgramChip sends it.
        ReadChipWorkData.GetActivChipMemory.ProtectChipmethod.MethodType.OverWriteCommandByte(BxMethodTypes.ProgramChip)
        ProgramChip(ReadChipWorkData, worker, e)
        OrgChipWorkData.JobFinishedSuccessfully = ReadChipWorkData.JobFinishedSuccessfully
    End Sub

    ''' <summary>
    ''' UCP devices are skipped silently, with no exception and no 100 percent report. Otherwise
    ''' this follows ProtectChip's per-block pattern without the sector filter. The success flag is
    ''' not preset here, so the loop relies on the called methods to set it.
    ''' </summary>
    Private Sub UnprotectChip(ByVal ChipWorkData As BxChipWorkData, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs)
        Dim BlockCounter As Integer
        Dim JobFinished As Boolean
        If Me.DeviceSeries <> BxDeviceSeries.UsbChipProgrammer Then
            If ChipWorkData.UseCodeSnippets = False Then Me.SetupVoltageAndPinConnect(ChipWorkData, BxVerifyVoltages.Nominal, BxPinConnectMode.Standard)
            For i As Integer = 0 To ChipWorkData.ChipData.ChipMemories.Count - 1
                ChipWorkData.SetActivChipMemory(i)
                If ChipWorkData.GetActivChipMemorySettings.UseChipMemory Then
                    Dim UnprotectChipMethodSupported As Boolean
                    If UsesCodeSnippets Then
                        UnprotectChipMethodSupported = ChipWorkData.GetActivChipMemory.UnprotectChipCodeSnippetMethod.MethodSupported
                    Else
                        UnprotectChipMethodSupported = ChipWorkData.GetActivChipMemory.UnprotectChipMethod.MethodSupported
                    End If
                    If UnprotectChipMethodSupported Then
                        mCurrentJobMemory = ChipWorkData.GetActivChipMemory.Name 'Raises JobMemoryChangedEvent
                        Do
                            ChipWorkData.DoJobForBlockNumber = BlockCounter
                            If ChipWorkData.UseCodeSnippets Then
                                UnprotectChipStandardMethod(ChipWorkData, worker, e)
                            Else
                                SendSequenzToProgrammer(ChipWorkData, ChipWorkData.GetActivChipMemory.UnprotectChipMethod)
                                Select Case ChipWorkData.GetActivChipMemory.UnprotectChipMethod.MethodByte
                                    Case 1, 2, 3, 5, 6, 8, 60, 61, 62
                                        UnprotectChipStandardMethod(ChipWorkData, worker, e)
                                    Case 4, 40 'PageProg
                                        UnprotectChipPageProgMethod(ChipWorkData, worker, e)
                                    Case 7 ' UnprotectDoNotModifyZeroBytes
                                        UnprotectChipStandardMethod(ChipWorkData, worker, e)
                                    Case Else
                                        UnprotectChipStandardMethod(ChipWorkData, worker, e)
                                End Select
                            End If
                            If UsesCodeSnippets Then
                                JobFinished = True
                            Else
                                If (ChipWorkData.GetActivChipMemory.UnprotectChipMethod.BlockOptions And BxMethodBlockOptions.Blocked) <> BxMethodBlockOptions.NonBlocking Then
                                    worker.ReportProgress(CInt(100 * (BlockCounter + 1) / ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Count))
                                    If BlockCounter = ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Count - 1 Then JobFinished = True
                                Else
                                    JobFinished = True
                                End If
                                BlockCounter += 1
                            End If
                        Loop Until JobFinished Or ChipWorkData.JobFinishedSuccessfully = False
                        If ChipWorkData.JobFinishedSuccessfully = False Then
                            Exit For
                        End If
                    End If
                End If
            Next
            worker.ReportProgress(100)
        End If
    End Sub

    ''' <summary>
    ''' Same as ProtectChipPageProgMethod, but with the unprotect method and job type.
    ''' </summary>
    Private Sub UnprotectChipPageProgMethod(ByVal OrgChipWorkData As BxChipWorkData, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs)
        worker.ReportProgress(10)
        Dim ReadChipWorkData As BxChipWorkData = OrgChipWorkData.Clone
        worker.ReportProgress(30)
        ' ReadChip
        ReadChipWorkData.ChipData.ChipMemories(0).UserSettings.ChipMemoryLastUsedWordAddress = ReadChipWorkData.GetActivChipMemory.WordsPerPage - 1
        ReadChipWorkData.JobType = BxProgrammerJob.ReadChip
        ReadChipWorkData.JobIsSubJobOf = BxProgrammerJob.UnprotectChip
        Dim Bd As BxBinaryDocument = New BxBinaryDocument(BxTemporaryFileProvider.GetNewTemporaryFile())
        ReadChipWorkData.ReadDataBinaryDocument = Bd
        ReadChipWorkData.ProgramDataBinaryDocument = Bd

        ReadChip(ReadChipWorkData, BxReadChipMethodFlags.Read, BxVerifyVoltages.Nominal, worker, e)
        If Not ReadChipWorkData.JobFinishedSuccessfully Then
            OrgChipWorkData.JobFinishedSuccessfully = False
            Exit Sub
        End If
        worker.ReportProgress(60)
        ReadChipWorkData.JobType = BxProgrammerJob.UnprotectChip
        ReadChipWorkData.GetActivChipMemory.UnprotectChipMethod.MethodType.OverWriteCommandByte(BxMethodTypes.ProgramChip)
        ProgramChip(ReadChipWorkData, worker, e)
        OrgChipWorkData.JobFinishedSuccessfully = ReadChipWorkData.JobFinishedSuccessfully
    End Sub

    ''' <summary>
    ''' Polls the signature at most seven times, with a 50 ms pause before each try. Three matches
    ''' in a row return True, three misses in a row return False, and alternating results for all
    ''' seven tries return False. Example: miss, match, match, match returns True on the fourth try.
    ''' Cancellation sets e.Cancel and returns False. UCP devices get their firmware resent before
    ''' every try.
    ''' </summary>
    Private Function CheckIfChipIsInserted(ByVal ChipWorkData As BxChipWorkData, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs) _
          As Boolean
        Dim NumSuccessTest As Integer = 0
        Dim NumFailedTest As Integer = 0

        Dim IterationCounter As Integer = 0
        Do
            If Me.DeviceSeries = BxDeviceSeries.UsbChipProgrammer Then
                SendUcpFirmware(ChipWorkData.ChipData.UcpFirmwareFile)
            End If
            Application.DoEvents()
            System.Threading.Thread.Sleep(50)
            Application.DoEvents()
            ' Cancellation is checked before each signature read, so a cancel waits at most for
            ' one pause.
            If worker.CancellationPending Then
                e.Cancel = True
                Exit Do
            End If

            If VerifyChipSignature(ChipWorkData, worker, e) Then
                NumSuccessTest += 1
                NumFailedTest = 0
                If NumSuccessTest >= 3 Then Return True
            Else
                NumFailedTest += 1
                NumSuccessTest = 0
                If NumFailedTest >= 3 Then
                    Return False
                End If
            End If

            IterationCounter += 1
        Loop Until IterationCounter > 6
        Return False
    End Function

    ''' <summary>
    ''' Polls every 100 ms until the production control's play button is pressed, the BX48 touch key
    ''' OK is pressed, or the job is cancelled. Esc on the BX48 requests cancellation, which the
    ''' same iteration picks up. The start button's checked state toggles every ten polls; the
    ''' counter starts at nine, so the first toggle happens after the first poll. The touch key read
    ''' before the loop is discarded.
    ''' </summary>
    Private Sub WaitForProductionControlPlayButton(ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs)
        Dim MaxCounter As Integer = 10
        Dim Counter As Integer = MaxCounter - 1
        Me.ProdControl.PlayButtonPressed = False
        Me.ProdControl.StartProcessButton.Visible = True
        If DeviceModel = BxDeviceModel.BX48 Then BX48GetTouchKey()
        Me.ProdControl.ProgrammerToolbar.Refresh()
        Do
            System.Threading.Thread.Sleep(100)
            System.Windows.Forms.Application.DoEvents()
            If DeviceModel = BxDeviceModel.BX48 Then
                Select Case BX48GetTouchKey()
                    Case BxTouchKey.OK
                        Exit Do
                    Case BxTouchKey.Esc
                        worker.CancelAsync()
                End Select
            End If
            Counter += 1
            If Counter = MaxCounter Then
                Me.ProdControl.StartProcessButton.Checked = Not Me.ProdControl.StartProcessButton.Checked
                Me.ProdControl.ProgrammerToolbar.Refresh()
                Me.ProdControl.Invalidate()
                Counter = 0
            End If
            If worker.CancellationPending Then
                e.Cancel = True
                Exit Do
            End If
        Loop While Me.ProdControl.PlayButtonPressed = False
        Me.ProdControl.StartProcessButton.Checked = False
        Me.ProdControl.StartProcessButton.Visible = False
        Me.ProdControl.ProgrammerToolbar.Refresh()
    End Sub

    ''' <summary>
    ''' Repeats the bounded insertion check until it returns True or the job is cancelled; the
    ''' success flag is set True in both cases.
    ''' </summary>
    Private Sub WaitForChipIsInserted(ByVal ChipWorkData As BxChipWorkData, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs)
        ShowProgrammer()
        ChipWorkData.SetActivChipMemory(0)
        Do
            Application.DoEvents()
            If worker.CancellationPending Then
                e.Cancel = True
                Exit Do
            End If
        Loop While Not CheckIfChipIsInserted(ChipWorkData, worker, e)
        ChipWorkData.JobFinishedSuccessfully = True
    End Sub

    ''' <summary>
    ''' Mirror of WaitForChipIsInserted: it loops while the chip still answers with its signature.
    ''' </summary>
    Private Sub WaitForChipIsRemoved(ByVal ChipWorkData As BxChipWorkData, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs)
        ShowProgrammer()
        ChipWorkData.SetActivChipMemory(0)
        Do
            Application.DoEvents()
            If worker.CancellationPending Then
                e.Cancel = True
                Exit Do
            End If
        Loop While CheckIfChipIsInserted(ChipWorkData, worker, e)
        ChipWorkData.JobFinishedSuccessfully = True
    End Sub
    '-----------------------------------------------------------------------------------
    Protected Sub WaitTimePowerUpDown(ByVal ChipWorkData As BxChipWorkData, ByVal Transaction As BxPowerTransactions)
        Dim ChipWorkDataMethod As BxMethod = ChipWorkData.GetActiveJobMethod
        Dim WaitTime As Integer

        If ChipWorkData.JobType = BxProgrammerJob.EraseChip Then
            'beim Sector löschen mit Restoredata(overprogramming) die richtige wartezeit im chipwork mitgeben.
            Dim ProgramInEraseChip As Boolean
            If ChipWorkData.UseCodeSnippets Then
                ProgramInEraseChip = ChipWorkData.GetActiveJobCodeSnippetMethod.CodeSnippetName.Contains("overprogram")
            Else
                ProgramInEraseChip = ChipWorkDataMethod.MethodName.Contains("overprogram")
            End If
            If ProgramInEraseChip Then
                'Die Selben Zeiten wie bei einem Programm Vorgang(RestoreData) nehmen.
                If ChipWorkData.GetActivChipMemory IsNot Nothing Then
                    ChipWorkDataMethod = ChipWorkData.GetActivChipMemory.ProgramChipMethod
                Else
                    ChipWorkDataMethod = ChipWorkData.ChipData.ChipMemories(0).ProgramChipMethod
                End If
            End If
        End If

        If ChipWorkDataMethod Is Nothing = False Then
            Select Case Transaction
                Case BxPowerTransactions.BeforePowerUp : WaitTime = ChipWorkDataMethod.WaitTimeBeforePowerUp
                Case BxPowerTransactions.AfterPowerUp : WaitTime = ChipWorkDataMethod.WaitTimeAfterPowerUp
                Case BxPowerTransactions.BeforePowerDown : WaitTime = ChipWorkDataMethod.WaitTimeBeforePowerDown
                Case BxPowerTransactions.AfterPowerDown : WaitTime = ChipWorkDataMethod.WaitTimeAfterPowerDown
            End Select
            If WaitTime > 0 Then System.Threading.Thread.Sleep(WaitTime)
        End If
    End Sub

End Class
End Namespace
