' Loads one memory area of a chip from the chip database and exposes its geometry, handling flags
' and address mappings, mostly as read-only properties. The constructor does the loading: it reads
' the ChipMemory row, looks up the data adjustment name, builds the block structure, fills the
' source/chip address dictionaries and the special address span collections, and finally creates
' the user settings object. Derived sizes such as ByteCount and BytesPerPage are computed on each
' call from the word addresses and BitsPerAddress. With ForAutodetectOnly set, the operation
' method objects and their code snippet counterparts are not created, so those members stay empty.
Imports Bridalio.Database
Imports Bridalio.Shared
Imports Bridalio.Shared.BxTypes

Namespace Hardware
Public Class BxChipMemory

    ''' <summary>
    ''' Database access for the chip database, obtained in the constructor and used only there.
    ''' </summary>
    Private mDb As DBAccess
    Private mName As String
    Private mChipMemoryID As Integer 'primary key
    Private mChipID As Integer
    Private mMemoryIsOTP As Boolean
    Private mNonOTPMemoryAreaAvailable As Boolean
    ''' <summary>
    ''' Addresses are counted in words, where a word is BitsPerAddress bits wide; the byte
    ''' properties below convert from these.
    ''' </summary>
    Private mChipMemoryFirstWordAddress As Integer
    Private mChipMemoryLastWordAddress As Long
    Private mBitsPerAddress As Integer
    Private mBufferStandardFirstWordAddress As Integer
    Private mBlockStructure As BxBlockStructure
    Private mDataAdjustmentID As Integer
    Private mDataAdjustmentName As String
    ''' <summary>
    ''' Filled only when ChipMemoryDataSource has rows for this memory, otherwise both stay Nothing;
    ''' the two dictionaries are built from the same rows as inverses of each other.
    ''' </summary>
    Private mDataAddressSourceToChip As Dictionary(Of Long, Long)
    Private mDataAddressChipToSource As Dictionary(Of Long, Long)
    ''' <summary>
    ''' Highest SourceWordAddress seen in the mapping rows; stays 0 when there are none.
    ''' </summary>
    Private mDataAddressLastSourceAddress As Long
    Private mWordsPerPage As Integer
    Private mSpareWordsPerPage As Integer
    Private mPartialPagesPerPage As Integer
    Private mWordsPerBlock As Integer
    Private mMaximumInvalidBlocks As Integer
    Private mInvalidBlockMarkupPosition As BxInvalidBlockMarkupPosition
    Private mDataMaskAnd As Integer
    ''' <summary>
    ''' Each span collection starts empty here and is filled by the constructor from
    ''' ChipMemorySpecials rows that have the matching flag set.
    ''' </summary>
    Private mRestoreSpans As New BxLongSpanCollection
    Private mSkipReadSpans As New BxLongSpanCollection
    Private mSkipEmptyCheckSpans As New BxLongSpanCollection
    Private mSkipProgramSpans As New BxLongSpanCollection
    Private mSkipVerifySpans As New BxLongSpanCollection
    Private mProgramAfterVerify As Boolean
    Private mProgWith00BeforeErase As Boolean
    Private mCheckEmptyByReadChipMethod As Boolean
    ''' <summary>
    ''' These True defaults are overwritten by the constructor from the database row.
    ''' </summary>
    Private mMemoryInChipOptionsVisible As Boolean = True
    Private mMemoryInChipOptionsEditable As Boolean = True
    Private mBufferInChipOptionsVisible As Boolean = True
    Private mBufferInChipOptionsEditable As Boolean = True
    Private mDataSourceAndTarget As BxDataSourceAndTarget

    ''' <summary>
    ''' Created at the end of the constructor, after the other fields are loaded, and given this
    ''' instance.
    ''' </summary>
    Public UserSettings As BxChipMemorySettings

    Public ReadOnly Property Name() As String
        Get
            Return mName
        End Get
    End Property

    Public ReadOnly Property ChipID() As Integer
        Get
            Return mChipID
        End Get
    End Property

    Public ReadOnly Property ChipMemoryID() As Integer
        Get
            Return mChipMemoryID
        End Get
    End Property

    Public ReadOnly Property MemoryIsOTP() As Boolean
        Get
            Return mMemoryIsOTP
        End Get
    End Property

    Public ReadOnly Property NonOTPMemoryAreaAvailable() As Boolean
        Get
            Return mNonOTPMemoryAreaAvailable
        End Get
    End Property

    Public ReadOnly Property ChipMemoryFirstWordAddress() As Long
        Get
            Return mChipMemoryFirstWordAddress
        End Get
    End Property
    ''' <summary>
    ''' Uses floating-point division and converts the result to Integer on return. Example: first
    ''' word address 256 with 16-bit words gives 256 * 16 / 8 = 512.
    ''' </summary>
    Public ReadOnly Property ChipMemoryFirstByteAddress() As Integer
        Get
            Return mChipMemoryFirstWordAddress * BitsPerAddress / 8
        End Get
    End Property
    Public ReadOnly Property ChipMemoryLastWordAddress() As Long
        Get
            Return mChipMemoryLastWordAddress
        End Get
    End Property

    ''' <summary>
    ''' Divides the word count by 8 before multiplying by the width; the intermediate value is a
    ''' Double, so word counts that are not multiples of 8 lose nothing before the multiply.
    ''' Example: words 0 to 1023 at 16 bits give 1024 / 8 * 16 = 2048 bytes, and at 8 bits 1024
    ''' bytes.
    ''' </summary>
    Public ReadOnly Property ByteCount() As Long
        Get
            Return (ChipMemoryLastWordAddress - mChipMemoryFirstWordAddress + 1) / 8 * BitsPerAddress
        End Get
    End Property

    ''' <summary>
    ''' Both ends are inclusive, hence the +1: first 0 and last 1023 give 1024 words.
    ''' </summary>
    Public ReadOnly Property WordCount() As Long
        Get
            Return ChipMemoryLastWordAddress - mChipMemoryFirstWordAddress + 1
        End Get
    End Property

    Public ReadOnly Property BitsPerAddress() As Integer
        Get
            Return mBitsPerAddress
        End Get
    End Property

    ''' <summary>
    ''' The division is floating-point and the conversion to Integer rounds to a whole number; 16
    ''' bits gives 2.
    ''' </summary>
    Public ReadOnly Property BytesPerAddress() As Integer
        Get
            Return mBitsPerAddress / 8
        End Get
    End Property

    Public ReadOnly Property BufferStandardFirstWordAddress() As Integer
        Get
            Return mBufferStandardFirstWordAddress
        End Get
    End Property

    ''' <summary>
    ''' Takes the larger of the highest mapped source address and the user's last used buffer
    ''' address; UserSettings must already exist, which holds once the constructor has finished.
    ''' </summary>
    Public ReadOnly Property BufferLastSourceAddressUsed() As Long
        Get
            Return Math.Max(mDataAddressLastSourceAddress, UserSettings.BufferLastUsedWordAddress)
        End Get
    End Property

    Public ReadOnly Property BlockStructure() As BxBlockStructure
        Get
            Return mBlockStructure
        End Get
    End Property

    ''' <summary>
    ''' Returns the adjustment ID; the matching name is in DataAdjustmentName.
    ''' </summary>
    Public ReadOnly Property DataAdjustment() As Integer
        Get
            Return mDataAdjustmentID
        End Get
    End Property

    Public ReadOnly Property DataAdjustmentName() As String
        Get
            Return mDataAdjustmentName
        End Get
    End Property

    ''' <summary>
    ''' Returns the dictionary object itself, so changes made by a caller affect this instance; it
    ''' is Nothing when no mapping rows exist.
    ''' </summary>
    Public ReadOnly Property DataAddressSourceToChip() As Dictionary(Of Long, Long)
        Get
            Return mDataAddressSourceToChip
        End Get
    End Property

    Public ReadOnly Property DataAddressChipToSource() As Dictionary(Of Long, Long)
        Get
            Return mDataAddressChipToSource
        End Get
    End Property

    Public ReadOnly Property DataAddressLastSourceAddress() As Long
        Get
            Return mDataAddressLastSourceAddress
        End Get
    End Property

    ''' <summary>
    ''' WordsPerPage is the only page or block value that can be changed after loading; BytesPerPage
    ''' is recalculated from it on every call.
    ''' </summary>
    Public Property WordsPerPage() As Integer
        Get
            Return mWordsPerPage
        End Get
        Set(ByVal Value As Integer)
            mWordsPerPage = Value
        End Set
    End Property

    Public ReadOnly Property BytesPerPage() As Integer
        Get
            ' Rounds up so that a page whose bits do not fill whole bytes still counts its last
            ' partial byte. Example: 3 words of 12 bits are 36 bits, 4.5 bytes, returned as 5; 512
            ' words of 8 bits give 512.
            Return Math.Ceiling(mWordsPerPage * BitsPerAddress / 8)
        End Get
    End Property

    Public ReadOnly Property SpareWordsPerPage() As Integer
        Get
            Return mSpareWordsPerPage
        End Get
    End Property

    Public ReadOnly Property PartialPagesPerPage() As Integer
        Get
            Return mPartialPagesPerPage
        End Get
    End Property

    Public ReadOnly Property WordsPerBlock() As Integer
        Get
            Return mWordsPerBlock
        End Get
    End Property

    Public ReadOnly Property MaximumInvalidBlocks() As Integer
        Get
            Return mMaximumInvalidBlocks
        End Get
    End Property

    Public ReadOnly Property InvalidBlockMarkupPosition() As BxInvalidBlockMarkupPosition
        Get
            Return mInvalidBlockMarkupPosition
        End Get
    End Property

    Public ReadOnly Property DataMaskAnd() As Integer
        Get
            Return mDataMaskAnd
        End Get
    End Property

    ''' <summary>
    ''' The span properties return the collections themselves; entries in RestoreSpans carry the
    ''' row's BitMask as their tag, while the skip collections carry no tag.
    ''' </summary>
    Public ReadOnly Property RestoreSpans() As BxLongSpanCollection
        Get
            Return mRestoreSpans
        End Get
    End Property

    Public ReadOnly Property SkipReadSpans() As BxLongSpanCollection
        Get
            Return mSkipReadSpans
        End Get
    End Property

    Public ReadOnly Property SkipEmptyCheckSpans() As BxLongSpanCollection
        Get
            Return mSkipEmptyCheckSpans
        End Get
    End Property

    Public ReadOnly Property SkipProgramSpans() As BxLongSpanCollection
        Get
            Return mSkipProgramSpans
        End Get
    End Property

    Public ReadOnly Property SkipVerifySpans() As BxLongSpanCollection
        Get
            Return mSkipVerifySpans
        End Get
    End Property


    Public ReadOnly Property ProgramAfterVerify() As Boolean
        Get
            Return mProgramAfterVerify
        End Get
    End Property

    Public ReadOnly Property ProgWith00BeforeErase() As Boolean
        Get
            Return mProgWith00BeforeErase
        End Get
    End Property

    Public ReadOnly Property CheckEmptyByReadChipMethod() As Boolean
        Get
            Return mCheckEmptyByReadChipMethod
        End Get
    End Property

    Public ReadOnly Property MemoryInChipOptionsVisible() As Boolean
        Get
            Return mMemoryInChipOptionsVisible
        End Get
    End Property

    Public ReadOnly Property MemoryInChipOptionsEditable() As Boolean
        Get
            Return mMemoryInChipOptionsEditable
        End Get
    End Property

    Public ReadOnly Property BufferInChipOptionsVisible() As Boolean
        Get
            Return mBufferInChipOptionsVisible
        End Get
    End Property

    Public ReadOnly Property BufferInChipOptionsEditable() As Boolean
        Get
            Return mBufferInChipOptionsEditable
        End Get
    End Property

    Public ReadOnly Property DataSourceAndTarget() As BxDataSourceAndTarget
        Get
            Return mDataSourceAndTarget
        End Get
    End Property

    ''' <summary>
    ''' Assigned only in the constructor and only when ForAutodetectOnly is False; otherwise they
    ''' remain Nothing.
    ''' </summary>
    Friend ReadOnly ReadChipMethod As BxMethod
    Friend ReadOnly ReadChipOptionsMethod As BxMethod
    Friend ReadOnly ProgramChipMethod As BxMethod
    Friend ReadOnly EraseChipMethod As BxMethod
    Friend ReadOnly ProtectChipmethod As BxMethod
    Friend ReadOnly UnprotectChipMethod As BxMethod
    ''' <summary>
    ''' Holds the six method objects in the fixed order read, read options, program, erase, protect,
    ''' unprotect; empty for autodetect-only instances.
    ''' </summary>
    Public ChipMemoryMethods As New Global.System.Collections.ObjectModel.Collection(Of BxMethod)

    Friend ReadOnly ReadChipCodeSnippetMethod As BxCodeSnippetMethod
    Friend ReadOnly ReadChipOptionsCodeSnippetMethod As BxCodeSnippetMethod
    Friend ReadOnly ProgramChipCodeSnippetMethod As BxCodeSnippetMethod
    Friend ReadOnly EraseChipCodeSnippetMethod As BxCodeSnippetMethod
    Friend ReadOnly ProtectChipCodeSnippetMethod As BxCodeSnippetMethod
    Friend ReadOnly UnprotectChipCodeSnippetMethod As BxCodeSnippetMethod
    ''' <summary>
    ''' Same six operations in the same order as ChipMemoryMethods, but for the code snippet
    ''' variants; also empty for autodetect-only instances.
    ''' </summary>
    Public ChipCodeSnippetMethods As New Global.System.Collections.ObjectModel.Collection(Of BxCodeSnippetMethod)

    ''' <summary>
    ''' Read from the row only for full loads; 0 for autodetect-only instances.
    ''' </summary>
    Friend ReadOnly ReadChipLimitUSBTransfer As Integer
    Friend ReadOnly ProgramChipLimitUSBTransfer As Integer

    ''' <summary>
    ''' Because this constructor is Private, code outside the class cannot create an instance
    ''' without loading it from the database.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Builds the object from the database for the given chip and memory IDs. ForAutodetectOnly
    ''' skips the operation method objects and USB transfer limits, which leaves only the geometry,
    ''' flags, mappings and spans loaded.
    ''' </summary>
    Public Sub New(ByVal ChipID As Integer, ByVal ChipMemoryID As Integer,
                   ByVal ForAutodetectOnly As Boolean)
        mDb = DBAccess.GetInstance(DataBaseEnum.ChipDb)
        mChipID = ChipID
        mChipMemoryID = ChipMemoryID

        Dim SQL As String

        ' The IDs are Integers, so concatenating them puts plain numeric literals into the SQL
        ' text.
        SQL = " SELECT * FROM ChipMemory cm"
        SQL &= " WHERE cm.ChipID = " & ChipID
        SQL &= "   AND cm.ChipMemoryID = " & ChipMemoryID
        Dim dt As DataTable = mDb.GetDataTable(SQL)
        ' Takes the first row; if no row matches both IDs, indexing Rows(0) throws and no instance
        ' is created.
        Dim ChipMemoryRow As DataRow = dt.Rows(0)

        mName = ChipMemoryRow("Name").ToString
        ' The column is turned into text and then implicitly converted to Boolean, so it must hold
        ' a value VB can parse as one, such as True or False.
        mMemoryIsOTP = ChipMemoryRow("MemoryIsOTP").ToString
        ' Comes from a separate database query over the whole chip, not from this memory's row.
        mNonOTPMemoryAreaAvailable = mDb.CheckIfNonOTPMemoryAreaAvailable(ChipID)
        mChipMemoryFirstWordAddress = ChipMemoryRow("ChipFirstAddress")
        mChipMemoryLastWordAddress = ChipMemoryRow("ChipLastAddress")
        mBitsPerAddress = ChipMemoryRow("BitsPerAddress")
        mBufferStandardFirstWordAddress = ChipMemoryRow("BufferWordOffset")

        mWordsPerPage = ChipMemoryRow("WordsPerPage")
        mSpareWordsPerPage = ChipMemoryRow("SpareWordsPerPage")
        mPartialPagesPerPage = ChipMemoryRow("PartialPagesPerPage")
        mWordsPerBlock = ChipMemoryRow("WordsPerBlock")

        mMaximumInvalidBlocks = ChipMemoryRow("MaximumInvalidBlocks")

        ' Compares the stored integer against every enum value; if none matches, the field keeps
        ' its default of zero.
        For Each pos As BxInvalidBlockMarkupPosition In [Enum].GetValues(GetType(BxInvalidBlockMarkupPosition))
            If CType(ChipMemoryRow("BadBlockMarkupPosition"), Integer) = pos Then
                mInvalidBlockMarkupPosition = pos
            End If
        Next pos

        mDataMaskAnd = ChipMemoryRow("DataMaskAnd")
        mProgramAfterVerify = ChipMemoryRow("ProgramAfterVerify")
        mProgWith00BeforeErase = ChipMemoryRow("ProgWith00BeforeErase")

        mCheckEmptyByReadChipMethod = ChipMemoryRow("CheckEmptyByReadChipMethod")
        mMemoryInChipOptionsVisible = ChipMemoryRow("MemoryInChipOptionsVisible")
        mMemoryInChipOptionsEditable = ChipMemoryRow("MemoryInChipOptionsEditable")
        mBufferInChipOptionsVisible = ChipMemoryRow("BufferInChipOptionsVisible")
        mBufferInChipOptionsEditable = ChipMemoryRow("BufferInChipOptionsEditable")

        mDataSourceAndTarget = ChipMemoryRow("DataSourceAndTarget")

        ' Only full loads create the operation objects; everything after End If runs for both
        ' kinds of load.
        If ForAutodetectOnly = False Then
            ReadChipMethod = New BxMethod(ChipMemoryRow("ReadChipID"), ChipID, ChipMemoryID)
            ReadChipOptionsMethod = New BxMethod(ChipMemoryRow("ReadChipOptionsID"), ChipID, ChipMemoryID)
            ProgramChipMethod = New BxMethod(ChipMemoryRow("ProgramChipID"), ChipID, ChipMemoryID)
            EraseChipMethod = New BxMethod(ChipMemoryRow("EraseChipID"), ChipID, ChipMemoryID)
            ProtectChipmethod = New BxMethod(ChipMemoryRow("ProtectChipID"), ChipID, ChipMemoryID)
            UnprotectChipMethod = New BxMethod(ChipMemoryRow("UnprotectChipID"), ChipID, ChipMemoryID)

            ' Adding in the same sequence as the named fields above keeps the collection order
            ' fixed.
            ChipMemoryMethods.Add(ReadChipMethod)
            ChipMemoryMethods.Add(ReadChipOptionsMethod)
            ChipMemoryMethods.Add(ProgramChipMethod)
            ChipMemoryMethods.Add(EraseChipMethod)
            ChipMemoryMethods.Add(ProtectChipmethod)
            ChipMemoryMethods.Add(UnprotectChipMethod)

            ReadChipCodeSnippetMethod = New BxCodeSnippetMethod(ChipMemoryRow("ReadChipCodeSnippetID"), ChipID, ChipMemoryID)
            ReadChipOptionsCodeSnippetMethod = New BxCodeSnippetMethod(ChipMemoryRow("ReadChipOptionsCodeSnippetID"), ChipID, ChipMemoryID)
            ProgramChipCodeSnippetMethod = New BxCodeSnippetMethod(ChipMemoryRow("ProgramChipCodeSnippetID"), ChipID, ChipMemoryID)
            EraseChipCodeSnippetMethod = New BxCodeSnippetMethod(ChipMemoryRow("EraseChipCodeSnippetID"), ChipID, ChipMemoryID)
            ProtectChipCodeSnippetMethod = New BxCodeSnippetMethod(ChipMemoryRow("ProtectChipCodeSnippetID"), ChipID, ChipMemoryID)
            UnprotectChipCodeSnippetMethod = New BxCodeSnippetMethod(ChipMemoryRow("UnprotectChipCodeSnippetID"), ChipID, ChipMemoryID)

            ChipCodeSnippetMethods.Add(ReadChipCodeSnippetMethod)
            ChipCodeSnippetMethods.Add(ReadChipOptionsCodeSnippetMethod)
            ChipCodeSnippetMethods.Add(ProgramChipCodeSnippetMethod)
            ChipCodeSnippetMethods.Add(EraseChipCodeSnippetMethod)
            ChipCodeSnippetMethods.Add(ProtectChipCodeSnippetMethod)
            ChipCodeSnippetMethods.Add(UnprotectChipCodeSnippetMethod)

            ReadChipLimitUSBTransfer = ChipMemoryRow("ReadChipLimitUSBTransfer")
            ProgramChipLimitUSBTransfer = ChipMemoryRow("ProgramChipLimitUSBTransfer")
        End If

        ' The adjustment name comes from a second table; a missing DataAdjustment row makes
        ' Rows(0) throw.
        mDataAdjustmentID = ChipMemoryRow("DataAdjustmentID")
        SQL = "SELECT * FROM DataAdjustment WHERE DataAdjustmentID = " & mDataAdjustmentID
        Dim dtDataAdjustment As DataTable = mDb.GetDataTable(SQL)
        mDataAdjustmentName = dtDataAdjustment.Rows(0)("Name").ToString

        mDataAdjustmentID = ChipMemoryRow("DataAdjustmentID")

        Dim maxBlockIndex As Integer
        ' The guard leaves maxBlockIndex at 0 for memories without a block size, so no division by
        ' zero is attempted; the division itself is floating-point, and its result is converted to
        ' Integer.
        If WordsPerBlock > 0 Then
            maxBlockIndex = (mChipMemoryLastWordAddress - mChipMemoryFirstWordAddress) / WordsPerBlock
        Else
            maxBlockIndex = 0
        End If
        ' The block structure receives the row's structure ID, the highest block index and the
        ' block size computed above.
        mBlockStructure = New BxBlockStructure(ChipMemoryRow("ChipBlockStructureID"), maxBlockIndex, WordsPerBlock)

        dt = mDb.GetDataTable("SELECT * FROM ChipMemoryDataSource" _
                       & " WHERE ChipMemoryID = " & ChipMemoryID)
        ' Both dictionaries are created only when rows exist, so an absent mapping is Nothing
        ' rather than an empty dictionary.
        If dt.Rows.Count > 0 Then
            mDataAddressSourceToChip = New Dictionary(Of Long, Long)
            mDataAddressChipToSource = New Dictionary(Of Long, Long)
            For Each dr As DataRow In dt.Rows
                ' Dictionary.Add throws on a duplicate key, so each source address and each chip
                ' address may appear only once across this memory's rows.
                mDataAddressSourceToChip.Add(dr("SourceWordAddress"), dr("ChipWordAddress"))
                mDataAddressChipToSource.Add(dr("ChipWordAddress"), dr("SourceWordAddress"))
                ' Keeps a running maximum. Example: rows with source addresses 4, 10 and 7 leave
                ' 10 here.
                mDataAddressLastSourceAddress = Math.Max(CLng(dr("SourceWordAddress")), mDataAddressLastSourceAddress)
            Next
        End If

        ' Each span stores a start and a length; the length is LastAddress - FirstAddress + 1
        ' because both ends are inclusive, so 16 to 31 gives 16. ORDER BY FirstAddress adds the
        ' spans in ascending order of their start.
        dt = mDb.GetDataTable("SELECT * FROM ChipMemorySpecials" _
                           & " WHERE ChipMemoryID = " & ChipMemoryID _
                           & " AND Restore = 1 ORDER BY FirstAddress")
        For Each dr As DataRow In dt.Rows
            ' The row's BitMask is kept as the span's tag; among the span collections, only
            ' restore spans carry one.
            Dim SpecialSpan As New BxLongSpanWithTag(CLng(dr("FirstAddress")),
                                                     CLng(dr("LastAddress")) - CLng(dr("FirstAddress")) + 1,
                                                     dr("BitMask"))
            RestoreSpans.Add(SpecialSpan)
        Next

        ' The four skip queries differ only in the flag column they test, and their spans get no
        ' tag.
        dt = mDb.GetDataTable("SELECT * FROM ChipMemorySpecials" _
                           & " WHERE ChipMemoryID = " & ChipMemoryID _
                           & " AND SkipRead = 1 ORDER BY FirstAddress")
        For Each dr As DataRow In dt.Rows
            Dim SpecialSpan As New BxLongSpanWithTag(CLng(dr("FirstAddress")),
                                                     CLng(dr("LastAddress")) - CLng(dr("FirstAddress")) + 1,
                                                     Nothing)
            SkipReadSpans.Add(SpecialSpan)
        Next

        dt = mDb.GetDataTable("SELECT * FROM ChipMemorySpecials" _
                           & " WHERE ChipMemoryID = " & ChipMemoryID _
                           & " AND SkipEmptyCheck = 1 ORDER BY FirstAddress")
        For Each dr As DataRow In dt.Rows
            Dim SpecialSpan As New BxLongSpanWithTag(CLng(dr("FirstAddress")),
                                                     CLng(dr("LastAddress")) - CLng(dr("FirstAddress")) + 1,
                                                     Nothing)
            SkipEmptyCheckSpans.Add(SpecialSpan)
        Next

        dt = mDb.GetDataTable("SELECT * FROM ChipMemorySpecials" _
                           & " WHERE ChipMemoryID = " & ChipMemoryID _
                           & " AND SkipProgram = 1 ORDER BY FirstAddress")
        For Each dr As DataRow In dt.Rows
            Dim SpecialSpan As New BxLongSpanWithTag(CLng(dr("FirstAddress")),
                                                     CLng(dr("LastAddress")) - CLng(dr("FirstAddress")) + 1,
                                                     Nothing)
            SkipProgramSpans.Add(SpecialSpan)
        Next

        dt = mDb.GetDataTable("SELECT * FROM ChipMemorySpecials" _
                           & " WHERE ChipMemoryID = " & ChipMemoryID _
                           & " AND SkipVerify = 1 ORDER BY FirstAddress")
        For Each dr As DataRow In dt.Rows
            Dim SpecialSpan As New BxLongSpanWithTag(CLng(dr("FirstAddress")),
                                                     CLng(dr("LastAddress")) - CLng(dr("FirstAddress")) + 1,
                                                     Nothing)
            SkipVerifySpans.Add(SpecialSpan)
        Next

        ' Runs last, so every field above is already loaded when this instance is passed to the
        ' settings object.
        UserSettings = New BxChipMemorySettings(Me)

    End Sub

End Class
End Namespace
