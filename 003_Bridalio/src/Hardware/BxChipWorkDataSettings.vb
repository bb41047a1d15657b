' Gathers the settings that shape one chip operation: ISP power and timing values, the user-area
' and required-valid block ranges with their invalid-block limits, and NAND block geometry. The
' public constructor reads these from the chip database starting from a chip variant ID, and looks
' up the chip ID and technology name when the caller does not pass them. ISP defaults are set only
' when the package name contains "ISP CON", and NAND fields only when the technology name equals
' "nand flash" in any letter case. Clone builds its copy through that same constructor, which
' queries the database again, and then copies the adjustable fields across. BxBlockStructure reads
' the block ranges and limits from an instance when it marks and checks invalid blocks.
Namespace Hardware
''' <summary>
''' This helper class stores user options and chip properties which effect the chip work.
''' </summary>
''' <remarks></remarks>
Public Class BxChipWorkDataSettings
    ''' <summary>
    ''' Defaults to splitting all memory areas, and Clone carries it over.
    ''' </summary>
    Public SplitOption As BxSplitOptions = BxSplitOptions.All        'split memory areas


#Region " ISP/ICP properties "
    ''' <summary>
    ''' The ISP fields keep their type defaults (False or 0) unless the package is an ISP package,
    ''' in which case the constructor fills them.
    ''' </summary>
    Public IspPowerTargetSystemByProgrammer As Boolean
    Public IspPowerTargetSystemByProgrammerRemainsAfterAccess As Boolean
    ''' <summary>
    ''' Filled as VCC_Program times 1000, so a stored 5 gives 5000.
    ''' </summary>
    Public IspPowerVoltage_mV As Integer            'ISP Description

    Public IspPowerUpWaitTime_ms As Integer
    Public IspBeforePowerDownWaitTime_ms As Integer
    Public IspPowerDownWaitTime_ms As Integer

    Public IspCheckPowerBeforeAccess As Boolean
    ''' <summary>
    ''' The constructor sets this equal to IspPowerVoltage_mV, so the check compares against the
    ''' programming voltage.
    ''' </summary>
    Public IspCheckPowerVoltage_mV As Integer

    Public IspAdditionallyWaitAfterResetOn As Boolean
    Public IspAdditionallyWaitAfterResetOn_ms As Integer

#End Region

#Region " Block options "
    'In the DB self the first block is numbered with 1, in class BxWorkData the first block is 0
    'defines whether the function only works on an UserArea or on whole flash
    Public UserAreaStartBlock As Integer
    ''' <summary>
    ''' For NAND chips this is BlockCount minus the chip's maximum invalid blocks. With
    ''' UserAreaStartBlock left at 0, the user area runs from block 0 up to that count minus one.
    ''' </summary>
    Public UserAreaNumberOfBlocks As Integer

    ''' <summary>
    ''' The three CheckFor flags default to False, so CheckInvalidBlockRestrictions reports nothing
    ''' until a caller turns them on.
    ''' </summary>
    Public CheckForRequiredValidBlockArea As Boolean
    Public RequiredValidBlockAreaStartBlock As Integer
    ''' <summary>
    ''' For NAND chips the constructor sets this to 1, so the required area is the single block at
    ''' RequiredValidBlockAreaStartBlock, which is 0 unless changed.
    ''' </summary>
    Public RequiredValidBlockAreaNumberOfBlocks As Integer

    Public CheckForMaxInvalidBlocksInUserArea As Boolean
    Public AllowedNumberOfInvalidBlocksInUserArea As Integer

    Public CheckForMaxInvalidBlocksInDevice As Boolean
    ''' <summary>
    ''' For NAND chips both allowed counts are set to the chip's MaximumInvalidBlocks.
    ''' </summary>
    Public AllowedNumberOfInvalidBlocksInDevice As Integer
#End Region

#Region " Special NAND "
    ''' <summary>
    ''' ReadOnly fields can be assigned only in a constructor. They stay 0 for non-NAND chips, and
    ''' Clone gets them by running the constructor again, not by copying.
    ''' </summary>
    Public ReadOnly WordsPerBlock As Integer
    Public ReadOnly WordsPerBlockWithoutSpare As Integer
    Public ReadOnly BlockCount As Integer
#End Region

    ''' <summary>
    ''' Necessary for cloning
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub New()
        'this sub is just for the method clone, it is not allowed to create
        'an instance of class BxIspChipWorkDataSettings without a chipvariantid
    End Sub

    ''' <summary>
    ''' The constructor looks in the db for existing settings for the transferred chip and fills all property's
    ''' </summary>
    ''' <param name="aChipVariantID"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal aChipVariantID As Integer, Optional ByVal theChipID As Integer = -1, Optional ByVal theTechnologyName As String = "")
        mDB = DBAccess.GetInstance(Database.DataBaseEnum.ChipDb)

        ChipVariantID = aChipVariantID
        If theChipID = -1 Then
            ' A chip ID of -1 means the caller did not supply one, so it is resolved from the
            ' variant.
            theChipID = mDB.GetChipIDFromChipVariantID(Me.ChipVariantID)
        End If

        ' IspAccess comes from a case-sensitive substring test on the package name.
        mIspAccess = mDB.GetDataString("SELECT p.Name FROM Package p, ChipVariant cv " & _
                                       "WHERE p.PackageID = cv.PackageID " & _
                                       "AND cv.ChipVariantID = " & aChipVariantID, True).Contains("ISP CON")

        If Me.IspAccess Then
            'ISP Version
            'Get ISP Options form MainDB
            'Get ISP Description
            Me.IspPowerTargetSystemByProgrammer = False
            ' The database value is scaled by 1000 into millivolts.
            Me.IspPowerVoltage_mV = mDB.GetDataInteger("SELECT VCC_Program FROM DCSettings d, Chip c " & _
                                                       "WHERE d.DCSettingsID = c.DCSettingsID " & _
                                                       "AND c.ChipID = " & theChipID, True) * 1000


            'wait time after power on
            Me.IspPowerUpWaitTime_ms = 10

            'wait power up
            Me.IspBeforePowerDownWaitTime_ms = 10
            Me.IspPowerDownWaitTime_ms = 100

            Me.IspPowerTargetSystemByProgrammer = False

            'Check for correct voltage before start of working methods
            Me.IspCheckPowerBeforeAccess = True
            Me.IspCheckPowerVoltage_mV = Me.IspPowerVoltage_mV

            'some chips need a delay after the reset but before the first isp transition
            Me.IspAdditionallyWaitAfterResetOn = True
            Me.IspAdditionallyWaitAfterResetOn_ms = 50
        End If

        ' An empty technology name triggers a lookup through the chip ID, which is why the chip ID
        ' has to be resolved first.
        If theTechnologyName = "" Then
            theTechnologyName = mDB.GetDataString("SELECT Name FROM Technology t, Chip c " & _
                                                  "WHERE t.TechnologyID = c.TechnologyID " & _
                                                  "AND c.ChipID = " & theChipID, True)
        End If

        Me.ChipIsNandFlash = theTechnologyName.ToLower() = "nand flash"

        'nand part
        If Me.ChipIsNandFlash Then
            Dim memoryDT As DataTable = mDB.GetDataTable("SELECT * FROM ChipMemory cm WHERE cm.ChipID = " & theChipID)
            ' NAND geometry is taken from a single ChipMemory row. Zero rows or several rows raise
            ' an exception.
            If memoryDT.Rows.Count <> 1 Then
                Throw New Exception("Multiply memory areas at NAND flash detected.")
            End If

            ' Block count = address span / words per block. For example, first 0, last 17301503
            ' and 16896 words per block give 17301504 / 16896 = 1024. The division yields a
            ' Double, and CInt rounds it to the nearest integer (halves to even) rather than
            ' truncating.
            BlockCount = CInt((CLng(memoryDT.Rows(0)("ChipLastAddress")) - CLng(memoryDT.Rows(0)("ChipFirstAddress")) + 1) / CInt(memoryDT.Rows(0)("WordsPerBlock")))
            Dim maximumInvalidBlocks As Integer = CInt(memoryDT.Rows(0)("MaximumInvalidBlocks"))

            WordsPerBlock = CInt(memoryDT.Rows(0)("WordsPerBlock"))
            ' Data words per block without spare = pages per block times non-spare words per page.
            ' For example, 16896 / 528 = 32 pages and 528 - 16 = 512 words give 16384.
            WordsPerBlockWithoutSpare = CInt(Me.WordsPerBlock / CInt(memoryDT.Rows(0)("WordsPerPage")) * (CInt(memoryDT.Rows(0)("WordsPerPage")) - CInt(memoryDT.Rows(0)("SpareWordsPerPage"))))

            ' Leaves room for the worst-case number of invalid blocks, for example 1024 - 20 =
            ' 1004 user blocks.
            UserAreaNumberOfBlocks = BlockCount - maximumInvalidBlocks

            Me.AllowedNumberOfInvalidBlocksInUserArea = maximumInvalidBlocks
            Me.AllowedNumberOfInvalidBlocksInDevice = maximumInvalidBlocks

            RequiredValidBlockAreaNumberOfBlocks = 1
        End If
    End Sub

#Region " Properties "
    Private mDB As DBAccess
    ''' <summary>
    ''' Holds BxConst.InvalidChipVariantID until the constructor assigns the real variant.
    ''' </summary>
    Private mChipVariantID As Integer = BxConst.InvalidChipVariantID
    Private mIspAccess As Boolean

    Public Property ChipVariantID() As Integer
        Get
            Return mChipVariantID
        End Get
        Set(ByVal Value As Integer)
            mChipVariantID = Value
        End Set
    End Property

    Public Property IspAccess() As Boolean
        Get
            Return mIspAccess
        End Get
        Set(ByVal value As Boolean)
            mIspAccess = value
        End Set
    End Property

    Private mChipIsNandFlash As Boolean
    Public Property ChipIsNandFlash() As Boolean
        Get
            Return mChipIsNandFlash
        End Get
        Set(ByVal value As Boolean)
            mChipIsNandFlash = value
        End Set
    End Property

    Private mInvalidBlockManagment As BxInvalidBlockManagement

    Public Property InvalidBlockManagment() As BxInvalidBlockManagement
        Get
            Return mInvalidBlockManagment
        End Get
        Set(ByVal value As BxInvalidBlockManagement)
            mInvalidBlockManagment = value
        End Set
    End Property

    Private mNandSpareAreaUsage As BxSpareAreaUsage
    Public Property NandSpareAreaUsage() As BxSpareAreaUsage
        Get
            Return mNandSpareAreaUsage
        End Get
        Set(ByVal value As BxSpareAreaUsage)
            mNandSpareAreaUsage = value
        End Set
    End Property

#End Region

    Public Function Clone() As BxChipWorkDataSettings
        ' The clone is built from the variant ID alone. The chip ID and technology name are looked
        ' up again, and IspAccess, ChipIsNandFlash and the ReadOnly NAND geometry are read from
        ' the database at this point.
        Dim clonedBxChipWorkDataSettings As New BxChipWorkDataSettings(ChipVariantID)
        With clonedBxChipWorkDataSettings
            .IspPowerTargetSystemByProgrammer = IspPowerTargetSystemByProgrammer
            .IspPowerVoltage_mV = IspPowerVoltage_mV

            .IspPowerUpWaitTime_ms = IspPowerUpWaitTime_ms
            .IspBeforePowerDownWaitTime_ms = IspBeforePowerDownWaitTime_ms
            .IspPowerDownWaitTime_ms = IspPowerDownWaitTime_ms
            .IspPowerTargetSystemByProgrammerRemainsAfterAccess = IspPowerTargetSystemByProgrammerRemainsAfterAccess

            .IspCheckPowerBeforeAccess = IspCheckPowerBeforeAccess
            .IspCheckPowerVoltage_mV = IspCheckPowerVoltage_mV
            .IspAdditionallyWaitAfterResetOn = IspAdditionallyWaitAfterResetOn
            .IspAdditionallyWaitAfterResetOn_ms = IspAdditionallyWaitAfterResetOn_ms

            .ChipIsNandFlash = mChipIsNandFlash
            .InvalidBlockManagment = mInvalidBlockManagment
            .NandSpareAreaUsage = mNandSpareAreaUsage

            ' These assignments replace the NAND defaults that the constructor just derived with
            ' the original object's current values.
            .UserAreaStartBlock = UserAreaStartBlock
            .UserAreaNumberOfBlocks = UserAreaNumberOfBlocks

            .CheckForRequiredValidBlockArea = CheckForRequiredValidBlockArea
            .RequiredValidBlockAreaStartBlock = RequiredValidBlockAreaStartBlock
            .RequiredValidBlockAreaNumberOfBlocks = RequiredValidBlockAreaNumberOfBlocks

            .CheckForMaxInvalidBlocksInUserArea = CheckForMaxInvalidBlocksInUserArea
            .AllowedNumberOfInvalidBlocksInUserArea = AllowedNumberOfInvalidBlocksInUserArea

            .CheckForMaxInvalidBlocksInDevice = CheckForMaxInvalidBlocksInDevice
            .AllowedNumberOfInvalidBlocksInDevice = AllowedNumberOfInvalidBlocksInDevice

            .SplitOption = SplitOption
        End With
        Return clonedBxChipWorkDataSettings
    End Function



End Class
End Namespace
