' Enums of the code-snippet compiler. The byte values of BxCsCommands,
' BxCsSpecialCommands and BxSnippetStatusResponse go to the programmer (byte 0 and, for CTRL, byte 1
' of an instruction; byte 0 of the status reply): the programmer class and the device stand-in
' use these same numbers.
Namespace Hardware

    ''' <summary>Instruction codes; byte 0 of each 4- or 8-byte instruction. NONE, LABEL, FUNCTION and
    ''' the Include/Get markers emit no bytes.</summary>
    Public Enum BxCsCommands As Byte
        NONE = &H0
        SETPIN = &H1
        CLRPIN = &H2
        JPHIGH = &H3
        JPLOW = &H4
        ICJANE = &H5
        MOVR = &H6
        MOVD = &H7
        STORE = &H8
        LOAD = &H9
        JUMP = &HA
        [CALL] = &HB
        RET = &HC
        CTRL = &HD
        CMPJE = &HE
        CMPJNE = &HF
        CMPJER = &H10
        CMPJNER = &H11
        ADD = &H12
        SUBB = &H13
        ORL = &H14
        ANL = &H15
        XRL = &H16
        ADDR = &H17
        SUBBR = &H18
        ORLR = &H19
        ANLR = &H1A
        XRLR = &H1B
        SL = &H1C
        SR = &H1D
        WAIT = &H1E
        LABEL = &HF0
        [FUNCTION] = &HF1
        INCLUDESTART = &HF2
        INCLUDEEND = &HF3
        GetRamAddress = &HF4
        GetRetVal = &HF5
    End Enum

    ''' <summary>Sub command of CTRL (byte 1). BxCodesnippetCommand takes an 8-bit value (byte 2) for
    ''' 3, 5 and 32-38, and a pin (byte 3) for 3, 4 and 5.</summary>
    Public Enum BxCsSpecialCommands As Byte
        NONE = 0
        BXDATA = 3
        BXENA = 4
        PINCON = 5
        BXDATAV = 6
        BXENAV = 7
        PINCONV = 8
        SNIPEND = 15
        VOLTAGE = 32
        WAITSERIAL = 33
        VOLTAGE2 = 34
        CALIBRATE = 35
        IRQ = 36
        DRIVECHIP = 37
        READCHIP = 38
    End Enum

    ''' <summary>Byte 0 of the snippet status reply (BxCodeSnippetStatusReply).</summary>
    Public Enum BxSnippetStatusResponse As Byte
        Idle = 0
        Running = 1
        Finished = 2
        Failed = 3
    End Enum

    Public Enum BxCsCompilerErrors
        NoError = 0
        None = 0
        SyntaxError
        UnknownIdentifier
        UnknownOperator
        UnknownParameter
        UnknownParameterType
        UnknownPinConnectState
        UnknownPinDriverState
        UnrecognizedCodeLine
        MissingSemicolon
        MissingClosingBrackets
        MissingFunctionDefinition
        FunctionParameterExpected
        FunctionParameterListDiffers
        FunctionReturnTypeDiffers
        VoidFunctionWithoutReturnValue
        VariableNameAlreadyDefined
        VariableNameSpaceOverflow
        MacroNameAlreadyDefined
        CodeOutSideFunctionNotAllowed
        CodeSizeOverflow
        ComparingMultipleUsedPinNamesNotAllowed
        BreakOutsideLoop
        ContinueOutsideLoop
        PinNumberOverflow
        ValueOverflow
        WrongParameterValue
        PreCompilerError
        NoOrEmptyCodeSnippet
        DefError
    End Enum

    Public Enum BxCsVariableType
        RAM
        Register
    End Enum

    Public Enum BxCsOperandType
        Unknown
        Number
        Variable
        [Function]
        PinConnect
        Frequency
        Time
    End Enum

    Public Enum BxCsJumpType
        [If]
        [For]
        [While]
        DoWhile
    End Enum

    Public Enum BxCsTokenType
        [New]
        Word
        Number
        [Operator]
        Bracket
        Slash
        Command
    End Enum

    Public Enum BxSpecialCompilerSettings
        None
        UseReadInvalidBlockInformation
    End Enum

    ''' <summary>Registers of the snippet engine; the value is the register address.</summary>
    Public Enum BxCsRegister As Byte
        ACC = 0
        AddressPins = 1
        DataPins = 2
    End Enum

    ''' <summary>Pin driver states, bits 0-3 of the BXDATA value.</summary>
    Public Enum BxCsPinDriverStates As Byte
        LOW = &H0
        HIGH = &H1
        INPUT = &H2
    End Enum

    ''' <summary>Pull resistor, bits 4-6 of the BXDATA value; PULLNONE (112) is added when a
    ''' statement names none.</summary>
    Public Enum BxCsPinPulls As Byte
        PULLUP = &H50
        PULLDOWN = &H60
        PULLNONE = &H70
    End Enum

    ''' <summary>Pin connect states (PINCON value).</summary>
    Public Enum BxCsPinConnects As Byte
        NC = 0
        IO = 1
        GND = 2
        VCC = 3
        VPP = 4
        VHH = 5
        VCCIO = 6
    End Enum

    ''' <summary>Global constants, replaced by their value in the source.</summary>
    Public Enum BxCsConstants As Byte
        [FALSE] = 0
        [TRUE] = 1
    End Enum

    ''' <summary>Key words offered by the snippet editor.</summary>
    Public Enum BxCsIntelliSense As Byte
        uint32
        void
        Wait
        DriveChip
        ReadChip
        Store
        Load
        Pin
        PinConnect
        PinDriver
        Voltage
        Voltage2
        Calibrate
        IRQ
        WaitForSerialTransferFinished
    End Enum

    ''' <summary>Chip parameters replaced by their value in the source (InsertMethodParameters).</summary>
    Public Enum BxCsParameter As Byte
        StartAddress
        EndAddress
        EndAddressPlus1
        StartRow
        EndRow
        EndRowPlus1
        BitsPerWord
        WordsPerPage
        WordsPerBlock
        PagesPerBlock
        BlockStartAddress
        BlockEndAddress
        BlockLength
        SignatureCount
        SignatureAddress
        SignatureData
        FirmwareVersion
        WaitTimeAfterPowerUp
        InvalidBlockMarkupPosition
        AdapterSRClockPin
        AdapterSRDataPin
        AdapterSRBits
        AdapterSRStartAddressBit
    End Enum

End Namespace
