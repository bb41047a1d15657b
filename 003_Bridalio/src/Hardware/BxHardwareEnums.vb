' Enums of the programmer, the USB layer and the chip jobs.
Namespace Hardware

    ''' <summary>
    ''' Programmer and device models. Names, not numbers, cross the boundaries: the USB product id
    ''' maps to a member in BxNixUsbConnection.DeviceModel, and the database and firmware paths use
    ''' the member name (GetBxDeviceModel, BxFirmwareUpdate). NotRecognized, NotDefined and Unknown are
    ''' the one state of a device that is not a known model.
    ''' </summary>
    Public Enum BxDeviceModel
        NotRecognized = 0
        NotDefined = NotRecognized
        Unknown = NotRecognized
        AT89C5130Bootloader
        CY7C68013A
        BX32
        BX32P
        BX32P40
        BX32P40Flx
        BX40
        BX40_II
        BX48
        BX48c676x2
        BXT1
        BXT48
        UsbChipProgrammer
    End Enum

    Public Enum BxDeviceSeries
        Normal
        ''' <summary>The BX programmers are the normal series: the firmware update takes series 0, and the chip jobs' Normal branches are theirs.</summary>
        BxProgrammerSeries = Normal
        UsbChipProgrammer
    End Enum

    ''' <summary>The wrapper a device was opened with.</summary>
    Public Enum BxUsbController
        libusb
    End Enum

    ''' <summary>Logical pipes; BxUsbDeviceUtilities.UsbPipeToEndpoint maps them to endpoints.</summary>
    Public Enum BxUsbPipes
        HardwareDataOut
        HardwareDataIn
        MethodDataOut
        ProgramDataOut
        ReadDataIn
    End Enum

    ''' <summary>Programmer ids (table Programmer) whose latest firmware BxFirmwareUpdate looks up.</summary>
    Public Enum BxUsbMatchType
        SLAVEBX48 = 4
        SLAVEBX48NOFPGA = 5
    End Enum

    Public Enum BxFirmwareTarget
        USBController
        SecondController
        FPGA
    End Enum

    Public Enum BxTouchKey
        None
        OK
        Esc
    End Enum

    Public Enum BxVerifyVoltages
        Nominal
        Minimal
        Maximal
    End Enum

    Public Enum BxPinConnectMode
        Standard
    End Enum

    <Flags()> Public Enum BxReadChipMethodFlags
        Read = 1
        Verify = 2
        CheckEmpty = 4
    End Enum

    Public Enum BxPowerTransactions
        BeforePowerUp
        AfterPowerUp
        BeforePowerDown
        AfterPowerDown
    End Enum

    ''' <summary>The single programmer job BXProgrammer.DoProgrammerJob runs. None, NoJob and NotDefined
    ''' are the one idle state (CheckIfProgrammerIsReady, production mode, FlashFirmware).</summary>
    Public Enum BxProgrammerJob
        None = 0
        NoJob = None
        NotDefined = None
        ReadSignatur
        CheckChipIsEmpty
        CheckChipIsInserted
        ReadChip
        ReadChipClone
        ReadChipOptions
        ReadMemory
        ReadInvalidBlockInformation
        VerifyChip
        VerifyChipOptions
        ProgramChip
        ProgramOnly
        ProgramVerify
        ProgramAfterVerify
        EraseChip
        ProtectChip
        UnprotectChip
        GetChipWorkDataByAutoDetect
        PinConnectionTest
        IspSupplyVoltageTest
        WaitForChipInserted
        WaitForChipRemoved
        WaitForProductionControlStartButton
        WaitForProgrammer
        WaitForUsb
        WaitingForReconnect
        UpdatingFirmware
    End Enum

    ''' <summary>The steps of a process (ProcessControl, ProgrammerJobQueue, the hex editor toolbar).</summary>
    Public Enum BxProcessJob
        None = 0
        LoadFileIntoBuffer
        ReadChipDataIntoBuffer
        SaveBufferToFile
        ShowBufferInHexEditor
        VerifySourceChipSignature
        VerifyDestinationChipSignature
        VerifySourceChipDataWithBuffer
        VerifyDestinationChipDataWithBuffer
        CheckChipIsEmpty
        EraseChip
        ProgramChipDataWithBuffer
        ProgramAfterVerify
        SetProtectionBits
        RemoveProtectionBits
        ReadChipOptions
        VerifyChipOptions
        PinConnectionTestSourceChip
        PinConnectionTestDestinationChip
        IspSupplyVoltageTestSourceChip
        IspSupplyVoltageTestDestinationChip
        WaitForChipInserted
        WaitForChipRemoved
        WaitForProductionControlStartButton
        AskForDestinationChipAtChipCopy
    End Enum

    Public Enum ProcessControlMode
        NotSpecified = 0
        ChipRead
        ChipProgramming
        ChipCopy
        ProductionMode
        HexEditor
    End Enum

    Public Enum ChooseProcessStepsMode
        Normal
        StopBlue
        StopRed
    End Enum

    Public Enum BxChipDataDocuments
        ReadDataDocument
        ProgramDataDocument
        VerifyResultDocument
    End Enum

    Public Enum BxDataDirection
        ArrayToDocument
        DocumentToArray
    End Enum

    Public Enum BxDataSourceAndTarget
        ChipMemory
        ChipOptions
        DataBuffer
    End Enum

    ''' <summary>From the Technology name (BxChipData).</summary>
    Public Enum BxChipTechnology
        Eprom
        EEprom
        Flash
        Microcontroller
        Serial
        NVRam
        PLD
        NANDFlash
    End Enum

    Public Enum BxSpareAreaUsage
        DontUseSpareArea
        UserData
        ECCHammingBySamsung
    End Enum

    Public Enum BxInvalidBlockManagement
        SkipIB
        IndexBlock
        UseAllBlocks
    End Enum

    Public Enum BxInvalidBlockMarkupPosition
        FirstPageFirstSpareByte
        FirstPageSixthSpareByte
        LastPageFirstSpareByte
    End Enum

    Public Enum BxTimeKeeperDateTimeOption
        NoChanges
        SetSystemDateTime
        SetSpecificDateTime
        UseSourceOrHexEditorData
    End Enum

    ''' <summary>How a buffer is split over data lanes. All, NotSplitted and DontSplitIoLanes are the
    ''' one unsplit setting.</summary>
    Public Enum BxSplitOptions
        All = 0
        NotSplitted = All
        DontSplitIoLanes = All
        Even
        Odd
        FirstFromFour
        SecondFromFour
        ThirdFromFour
        FourthFromFour
        WordSwapped
        WordsSwappedPerBank
    End Enum

    ''' <summary>
    ''' ChipMethod.MethodType in the chip database. BxMethodType maps each to its command byte and
    ''' sequence column; ReadSigID is the one whose sequence sits in the Chip table.
    ''' </summary>
    Public Enum BxMethodTypes
        ReadSigID = 1
        ReadChip = 2
        ReadChipOptions = 3
        ProgramChip = 4
        EraseChip = 5
        ProtectChip = 6
        UnprotectChip = 7
    End Enum

    ''' <summary>Where a method's sequence is stored: Chip is BxMethodTypes.ReadSigID.</summary>
    Public Enum BxMethodTypeEnum
        Unknow = 0
        Chip = BxMethodTypes.ReadSigID
    End Enum

    ''' <summary>ChipMethod.BlockOperation, bitwise.</summary>
    <Flags()> Public Enum BxMethodBlockOptions
        NonBlocking = 0
        Blocked = 1
        DoForAllBlocks = 2
    End Enum

    ''' <summary>Per-sector protection setting (BxChipMemorySettings.SectorProtection).</summary>
    Public Enum BxLockBit
        NoAction = 0
        Protect = 1
    End Enum

    Public NotInheritable Class BxConst
        Public Const InvalidChipVariantID As Integer = -1
        Private Sub New()
        End Sub
    End Class

    Public Enum BxChipTreeItemType
        Technology
        Manufacturer
        Chip
        ChipVariant
        ChipVariantExtension
    End Enum

    Public Enum BxHardwareTestPinState
        NotTested
        GND
        VCC
        VCCIO
        VPP
        VHH
        DigitalHigh
        DigitalLow
    End Enum

    Public Enum BxProgrammerTestType
        VCC_Uncalibrated
        VPP_Uncalibrated
        VHH_Uncalibrated
        VCCIO_Uncalibrated
        V1_Uncalibrated
        V2_Uncalibrated
        VPP
        VHH
        VCCIO
        V1
        V2
        C14
        C15
        C16
        DigitalOutLow
        PullDownCheck
        ProgrammerCurrent
        PowerFailureProgrammerCurrent
        IspSupplyVoltage
    End Enum

    Public Enum BxTunerViewMode
        Hex
        HexEditor = Hex
        Chart2D
        Chart3D
    End Enum

    Public Enum BxChart3DViewMode
        Off
        Standard
        Transparent
        Contour
        WireFrame
        Flat
    End Enum

    Public Enum BxEngineMapTypes
        Map8Bit
        Map16BitHL
        Map16BitLH
    End Enum

    Public Enum BxEngineMapRowPatternType
        NotSpecified
        Equal
        UpOrEqual
        DownOrEqual
        UpAndDown
        DownAndUp
        UpOrEqualWithThreshold
        DownOrEqualWithThreshold
        UpAndDownWithThreshold
        DownAndUpWithThreshold
    End Enum

    Public Enum BxEngineMapAxisUnit
        NotSet
        NotSpecified
        RPM
        Load
        Pressure
        AirTemperature
        WaterTemperature
    End Enum

    Public Enum BxRowDirection
        NotSpecified
        UpOrEqual
        DownOrEqual
    End Enum

    Public Enum BxEngineControlManufacturer
        NotSpecified
        Bosch
        Siemens
    End Enum

End Namespace
