' Holds what a programmer job needs about one chip: the chip and selected variant loaded from the
' chip database, per-memory user settings, job type and status flags, verify voltage choices,
' checksum providers and three binary documents for program, read and verify-result data.
' Instances come from GetNewChipWorkData or Clone, which both load the chip data first and then
' select a variant that the programmer's ID and hardware version must support. GetDataArray and
' SetDataArray translate a memory's chip word addresses into document byte offsets, applying the
' split option, the special bit adjustments and 16-bit byte swapping. The job type decides which
' plain or code-snippet method of the chip or of the active memory is returned for the caller to
' run.
Imports Bridalio.Database
Imports Bridalio.Localizer
Imports Bridalio.Windows.Forms
Imports Bridalio.Shared.BXIO
Imports Bridalio.Shared.Utitilities

Namespace Hardware
  Public Class BxChipWorkData

    ''' <summary>
    ''' Chip database connection fetched in the constructor; SelectChipVariant uses it to check
    ''' whether the programmer supports a variant.
    ''' </summary>
    Private mDb As DBAccess
    ''' <summary>
    ''' Chip definition built from the chip ID; every memory index in this class refers to its
    ''' ChipMemories list.
    ''' </summary>
    Public ChipData As BxChipData

    ''' <summary>
    ''' Set only by SelectChipVariant and Nothing until a supported variant is selected; the
    ''' ProgrammerID setter dereferences it.
    ''' </summary>
    Private mSelectedChipVariantData As BxChipVariantData

    Private mJobType As BxProgrammerJob
    Private mJobIsSubJobOf As BxProgrammerJob
    Private mJobFinishedSuccessfully As Boolean = False
    Private mErrorOccuredWithinJob As Boolean = False

    Friend DoJobForBlockNumber As Integer = 0

    ''' <summary>
    ''' Set in the constructor from the programmer model and firmware version; code outside reads it
    ''' through UseCodeSnippets.
    ''' </summary>
    Friend _UseCodeSnippets As Boolean
    Friend ReadOnly Property UseCodeSnippets() As Boolean
      Get
        Return _UseCodeSnippets
      End Get
    End Property

    Friend NandBlockSucessfullyCounter As Integer
    Friend NandAddressWithinBlock As Integer
    ''' <summary>
    ''' Polled by WaitForBlockTransferFinished; whatever sets it True must clear it again, or that
    ''' wait never returns.
    ''' </summary>
    Friend BlockTransferInWork As Boolean

    Private mProgrammerID As Integer

    Private mProgrammerHardwareVersion As String
    Private mProgrammerFirmwareVersion As String

    ''' <summary>
    ''' One Hamming provider per instance, exposed through HammingProvider.
    ''' </summary>
    Private mHammingProvider As New [Shared].Security.BxHammingProvider
    Public mChipWorkDataSettings As BxChipWorkDataSettings
    ''' <summary>
    ''' Byte order of multi-byte words: GetDataValue assembles values with it, and BigEndian on a
    ''' 16-bit active memory triggers the byte swap in GetDataArray and SetDataArray.
    ''' </summary>
    Public ByteOrder As [Shared].BxTypes.BxByteOrder
    Private mSerialNumberSettings As SerialNumberSettings

    Property ChipWorkDataSettings() As BxChipWorkDataSettings
      Get
        Return mChipWorkDataSettings
      End Get
      Set(ByVal value As BxChipWorkDataSettings)
        mChipWorkDataSettings = value
      End Set
    End Property

    Public VerifyRunning As BxVerifyVoltages
    ''' <summary>
    ''' Each RunVerify flag enables one verify pass and VerifySteps counts the enabled ones, so the
    ''' defaults (nominal only) give one step; the matching OK flags all start False.
    ''' </summary>
    Public RunVerifyMin As Boolean = False
    Public RunVerifyMinOK As Boolean = False
    Public RunVerifyNominal As Boolean = True
    Public RunVerifyNominalOK As Boolean = False
    Public RunVerifyMax As Boolean = False
    Public RunVerifyMaxOK As Boolean = False

    Public ReadSignatureResult As String

    ''' <summary>
    ''' Index into ChipData.ChipMemories; it starts at 0 and only SetActivChipMemory changes it, so
    ''' GetActivChipMemory returns the first memory until then.
    ''' </summary>
    Private mActivChipMemoryNumber As Integer

    ' Die Binärdokumente
    Private myProgramDataBinaryDocument As BxBinaryDocument
    Private myReadDataBinaryDocument As BxBinaryDocument
    Private myVerifyResultBinaryDocument As BxBinaryDocument

    ''' <summary>
    ''' Public providers created per instance; GetChecksumString only formats their current results,
    ''' so whatever feeds them data decides the checksum.
    ''' </summary>
    Public ChipDataSum As New [Shared].Security.SumHashProvider
    Public ChipDataEPT1CRC16 As New [Shared].Security.EPT1CRC16HashProvider
    Public ChipDataCRC32 As New [Shared].Security.CRC32HashProvider

    Public ReadOnly Property ProgrammerHardwareVersion() As String
      Get
        Return mProgrammerHardwareVersion
      End Get
    End Property

    Public ReadOnly Property ProgrammerFirmwareVersion() As String
      Get
        Return mProgrammerFirmwareVersion
      End Get
    End Property

    ''' <summary>
    ''' Both constructors are private, so instances are created through GetNewChipWorkData or Clone.
    ''' </summary>
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Loads the chip data for the chip ID but selects no variant and sets no ChipWorkDataSettings;
    ''' the callers do both afterwards. ForAutoDetectOnly is only passed on to BxChipData.
    ''' </summary>
    Private Sub New(ByVal ChipID As Integer, ByVal ProgrammerID As Integer, ByVal ProgrammerHardwareVersion As String, ByVal ProgrammerFirmwareVersion As String, ByVal ForAutoDetectOnly As Boolean)
      mDb = DBAccess.GetInstance(DataBaseEnum.ChipDb)
      ChipData = New BxChipData(ChipID, ForAutoDetectOnly)
      mProgrammerID = ProgrammerID
      mProgrammerHardwareVersion = ProgrammerHardwareVersion
      mProgrammerFirmwareVersion = ProgrammerFirmwareVersion

      ' Code snippets are enabled only for a BX48 whose firmware string compares ordinally at or
      ' above "03.00"; the comparison goes character by character, so "03.10" qualifies and
      ' "02.90" does not.
      If BxProgrammerUtilities.GetProgrammerModelFromID(ProgrammerID) = BxDeviceModel.BX48 AndAlso String.CompareOrdinal(mProgrammerFirmwareVersion, "03.00") >= 0 Then
        _UseCodeSnippets = True
      Else
        _UseCodeSnippets = False
      End If

    End Sub

    ''' <summary>
    ''' Maps the variant ID to its chip ID through the database, builds the instance, gives it fresh
    ''' settings for the variant and only then selects the variant. Returns Nothing when the
    ''' programmer does not support the variant; by then SelectChipVariant has already shown its
    ''' message.
    ''' </summary>
    Public Shared Function GetNewChipWorkData(ByVal ChipVariantID As Integer, ByVal ProgrammerID As Integer, ByVal ProgrammerHardwareVersion As String, ByVal ProgrammerFirmwareVersion As String, ByVal ForAutoDetectOnly As Boolean) As BxChipWorkData
      Dim Db As DBAccess
      Dim ChipID As Integer
      Dim ChipWorkData As BxChipWorkData

      Db = DBAccess.GetInstance(DataBaseEnum.ChipDb)
      ChipID = Db.GetChipIDFromChipVariantID(ChipVariantID)

      ChipWorkData = New BxChipWorkData(ChipID, ProgrammerID, ProgrammerHardwareVersion, ProgrammerFirmwareVersion, ForAutoDetectOnly)

      ' The settings need the chip ID and technology name of the freshly loaded chip data, so they
      ' can only be built after the constructor has run.
      ChipWorkData.ChipWorkDataSettings = New BxChipWorkDataSettings(ChipVariantID, ChipWorkData.ChipData.ChipID, ChipWorkData.ChipData.TechnologyName)
      If ChipWorkData.SelectChipVariant(ChipVariantID) Then
        Return ChipWorkData
      Else
        Return Nothing
      End If
    End Function

    ''' <summary>
    ''' Copies the selected variant, the settings, the active memory index and, for each memory, its
    ''' user settings and the user option parameters of its read, program, erase, protect, unprotect
    ''' and options methods in both plain and code-snippet form. The copy is always built with
    ''' ForAutoDetectOnly False, and Nothing is returned when the programmer does not support the
    ''' selected variant.
    ''' </summary>
    Public Function Clone() As BxChipWorkData
      Dim Result As New BxChipWorkData(ChipData.ChipID, ProgrammerID, mProgrammerHardwareVersion, mProgrammerFirmwareVersion, False)

      ' Selecting the variant on the new instance first acts as the support check; when this
      ' instance has no variant, the check is skipped.
      If Me.SelectedChipVariantData Is Nothing OrElse Result.SelectChipVariant(Me.SelectedChipVariantData.ChipVariantID) Then
        If ChipWorkDataSettings IsNot Nothing Then
          Result.ChipWorkDataSettings = Me.ChipWorkDataSettings.Clone()
        End If
        ' Memories are matched by index, relying on both ChipData objects having been built from
        ' the same chip ID with the same memory order; each source method copies its user option
        ' parameters into the result's method at the same index.
        For intLoop As Integer = 0 To ChipData.ChipMemories.Count - 1
          Result.ChipData.ChipMemories(intLoop).UserSettings = ChipData.ChipMemories(intLoop).UserSettings.Clone
          ChipData.ChipMemories(intLoop).ReadChipMethod.CopyUserOptionMethodParameters(Result.ChipData.ChipMemories(intLoop).ReadChipMethod)
          ChipData.ChipMemories(intLoop).ProgramChipMethod.CopyUserOptionMethodParameters(Result.ChipData.ChipMemories(intLoop).ProgramChipMethod)
          ChipData.ChipMemories(intLoop).EraseChipMethod.CopyUserOptionMethodParameters(Result.ChipData.ChipMemories(intLoop).EraseChipMethod)
          ChipData.ChipMemories(intLoop).ProtectChipmethod.CopyUserOptionMethodParameters(Result.ChipData.ChipMemories(intLoop).ProtectChipmethod)
          ChipData.ChipMemories(intLoop).UnprotectChipMethod.CopyUserOptionMethodParameters(Result.ChipData.ChipMemories(intLoop).UnprotectChipMethod)
          ChipData.ChipMemories(intLoop).ReadChipOptionsMethod.CopyUserOptionMethodParameters(Result.ChipData.ChipMemories(intLoop).ReadChipOptionsMethod)

          ChipData.ChipMemories(intLoop).ReadChipCodeSnippetMethod.CopyUserOptionMethodParameters(Result.ChipData.ChipMemories(intLoop).ReadChipCodeSnippetMethod)
          ChipData.ChipMemories(intLoop).ProgramChipCodeSnippetMethod.CopyUserOptionMethodParameters(Result.ChipData.ChipMemories(intLoop).ProgramChipCodeSnippetMethod)
          ChipData.ChipMemories(intLoop).EraseChipCodeSnippetMethod.CopyUserOptionMethodParameters(Result.ChipData.ChipMemories(intLoop).EraseChipCodeSnippetMethod)
          ChipData.ChipMemories(intLoop).ProtectChipCodeSnippetMethod.CopyUserOptionMethodParameters(Result.ChipData.ChipMemories(intLoop).ProtectChipCodeSnippetMethod)
          ChipData.ChipMemories(intLoop).UnprotectChipCodeSnippetMethod.CopyUserOptionMethodParameters(Result.ChipData.ChipMemories(intLoop).UnprotectChipCodeSnippetMethod)
          ChipData.ChipMemories(intLoop).ReadChipOptionsCodeSnippetMethod.CopyUserOptionMethodParameters(Result.ChipData.ChipMemories(intLoop).ReadChipOptionsCodeSnippetMethod)
        Next
        ' The variant is selected again after the memory settings were copied, and the active
        ' index is restored last; SetActivChipMemory throws if the index does not fit the result's
        ' memory list.
        Result.SelectChipVariant(Me.SelectedChipVariantData.ChipVariantID)
        Result.SetActivChipMemory(mActivChipMemoryNumber)
        Return Result
      Else
        Return Nothing
      End If
    End Function

    Public ReadOnly Property GetActivChipMemory() As BxChipMemory
      Get
        Return ChipData.ChipMemories(mActivChipMemoryNumber)
      End Get
    End Property

    ''' <summary>
    ''' User settings of the active memory, the same object that Clone replaces with a copy in the
    ''' new instance.
    ''' </summary>
    Public ReadOnly Property GetActivChipMemorySettings() As BxChipMemorySettings
      Get
        Return ChipData.ChipMemories(mActivChipMemoryNumber).UserSettings
      End Get
    End Property

    Public ReadOnly Property HammingProvider() As [Shared].Security.BxHammingProvider
      Get
        Return mHammingProvider
      End Get
    End Property

    ''' <summary>
    ''' Rejects an index outside 0 to Count - 1 with ArgumentException; a valid index is stored as
    ''' given.
    ''' </summary>
    Public Sub SetActivChipMemory(ByVal Number As Integer)
      If Number < 0 Or Number >= ChipData.ChipMemories.Count Then
        Throw New ArgumentException("Number")
      Else
        mActivChipMemoryNumber = Number
      End If
    End Sub

    ''' <summary>
    ''' Finds the memory by reference identity, not by equality; a memory that is not in the list
    ''' leaves the active index unchanged and raises no error.
    ''' </summary>
    Public Sub SetActivChipMemory(ByVal chipMemory As BxChipMemory)
      For i As Integer = 0 To ChipData.ChipMemories.Count - 1
        If ChipData.ChipMemories(i) Is chipMemory Then
          mActivChipMemoryNumber = i
          Exit Sub
        End If
      Next
    End Sub

    ''' <summary>
    ''' Clears UseChipMemory on every memory, then sets it on the given index; an index out of range
    ''' throws only after all flags have already been cleared.
    ''' </summary>
    Public Sub SetSingleUsedChipMemory(ByVal Number As Integer)
      For i As Integer = 0 To ChipData.ChipMemories.Count - 1
        ChipData.ChipMemories(i).UserSettings.UseChipMemory = False
      Next
      ChipData.ChipMemories(Number).UserSettings.UseChipMemory = True
    End Sub

    ''' <summary>
    ''' Same effect by reference: only the identical memory is marked as used, and a memory not in
    ''' the list leaves every memory unused.
    ''' </summary>
    Public Sub SetSingleUsedChipMemory(ByVal chipMemory As BxChipMemory)
      For i As Integer = 0 To ChipData.ChipMemories.Count - 1
        ChipData.ChipMemories(i).UserSettings.UseChipMemory = (ChipData.ChipMemories(i) Is chipMemory)
      Next
    End Sub

    ''' <summary>
    ''' Spins while BlockTransferInWork is True, pumping the Windows message queue on each pass so
    ''' handlers on the UI thread can run and clear the flag; it returns at once if the flag is
    ''' already False.
    ''' </summary>
    Public Sub WaitForBlockTransferFinished()
      While BlockTransferInWork
        System.Windows.Forms.Application.DoEvents()
      End While
    End Sub

    Public Property ProgramDataBinaryDocument() As BxBinaryDocument
      Get
        Return myProgramDataBinaryDocument
      End Get
      Set(ByVal Value As BxBinaryDocument)
        ' Every program document that is assigned gets the file-IO fill value for undefined bytes;
        ' assigning Nothing is accepted and empties the slot.
        myProgramDataBinaryDocument = Value
        If myProgramDataBinaryDocument IsNot Nothing Then
          myProgramDataBinaryDocument.FillValue = BxFileIO.ValueForUndefinedBytes
        End If
      End Set
    End Property
    Public Property ReadDataBinaryDocument() As BxBinaryDocument
      Get
        Return myReadDataBinaryDocument
      End Get
      Set(ByVal Value As BxBinaryDocument)
        ' A read document may not be the same instance as the current program document, because
        ' writing read data into it would overwrite the data to be programmed; the check only sees
        ' the documents assigned at that moment.
        If Value IsNot Nothing And Value Is ProgramDataBinaryDocument Then
          Throw New ArgumentException("Error while setting binary documents!")
        End If
        myReadDataBinaryDocument = Value
        If myReadDataBinaryDocument IsNot Nothing Then
          myReadDataBinaryDocument.FillValue = BxFileIO.ValueForUndefinedBytes
        End If
      End Set
    End Property
    Public Property VerifyResultBinaryDocument() As BxBinaryDocument
      Get
        Return myVerifyResultBinaryDocument
      End Get
      Set(ByVal Value As BxBinaryDocument)
        ' The verify-result document must differ from both other documents; unlike them, it gets
        ' the user's FillUnusedBytesWith setting as its fill value.
        If Value IsNot Nothing And (Value Is ProgramDataBinaryDocument Or Value Is ReadDataBinaryDocument) Then
          Throw New ArgumentException("Error while setting binary documents!")
        End If
        myVerifyResultBinaryDocument = Value
        If myVerifyResultBinaryDocument IsNot Nothing Then
          myVerifyResultBinaryDocument.FillValue = GlobalProgrammerSettings.FillUnusedBytesWith
        End If
      End Set
    End Property

    ''' <summary>
    ''' Reads one word through GetDataArray and assembles it into a Long using ByteOrder. The buffer
    ''' is passed ByRef, so on the plain path GetDataArray replaces it with ceil(BitsPerAddress / 8)
    ''' bytes, for example two bytes for a 16-bit memory.
    ''' </summary>
    Public Function GetDataValue(ByVal ChipMemory As BxChipMemory, ByVal chipWordAddress As Long, ByVal BytesPerWord As Integer, ByVal ChipDataDocument As BxChipDataDocuments) As Long
      Dim buffer(BytesPerWord - 1) As Byte
      GetDataArray(ChipMemory, chipWordAddress, buffer, 1, ChipDataDocument)
      Return BxArrayUtil.ConvertArrayToValue(buffer, 0, BytesPerWord, ByteOrder)
    End Function

    ''' <summary>
    ''' Resolves the requested document and then takes one of two paths. Memories with an address
    ''' map or with DataAdjustment above 1 read the whole used buffer and let BxGalDataAdjustments
    ''' pick out the bits; all other memories map the word address to a byte offset and apply the
    ''' split option and the 16-bit swap. An unknown document kind throws ArgumentException.
    ''' </summary>
    Public Sub GetDataArray(ByVal ChipMemory As BxChipMemory, ByVal chipWordAddress As Long, ByRef dataArray As Byte(), ByVal wordCount As Integer, Optional ByVal ChipDataDocument As BxChipDataDocuments = BxChipDataDocuments.ProgramDataDocument)
      ' Diese Prozedur holt aus dem (Binärdokument des) Chips an der mit "chipWordAddress" angegebenen
      ' Wort-Adresse "wordCount" Wörter in ein das Byte-Array "dataArray"

      Dim byteFillValue As Byte = GlobalProgrammerSettings.FillUnusedBytesWith

      Dim splitFactor As Integer = 1
      Dim binaryDocument As BxBinaryDocument
      Select Case ChipDataDocument
        Case BxChipDataDocuments.ProgramDataDocument
          binaryDocument = ProgramDataBinaryDocument
        Case BxChipDataDocuments.ReadDataDocument
          binaryDocument = ReadDataBinaryDocument
        Case BxChipDataDocuments.VerifyResultDocument
          binaryDocument = VerifyResultBinaryDocument
        Case Else
          Throw New ArgumentException("DataSource")
      End Select

      ' The special path reads from the document without a Nothing check, so it needs a document
      ' to be assigned. The buffer's upper bound is ceil(last used bit / 8 - 1): a last used bit
      ' number of 100 gives bound 12, that is 13 bytes.
      If ChipMemory.DataAddressSourceToChip IsNot Nothing Or ChipMemory.DataAdjustment > 1 Then
        ' spezielles Verfahren, Adressen aus Eingangsdaten errechnen, vor allem für PAL/GAL

        Dim primaryDataBuffer(CInt(Math.Ceiling(Me.GetLastUsedBufferBitNumber / 8 - 1))) As Byte

        ' Lese den ganzen Buffer ein.
        binaryDocument.Seek(0, IO.SeekOrigin.Begin)
        ' Reads at most the document's length, so a shorter document leaves the rest of the new
        ' buffer at zero.
        binaryDocument.Read(primaryDataBuffer, 0, Math.Min(CInt(binaryDocument.Length), primaryDataBuffer.Length))

        ' Wenn Libre benutzt, dann werden Adressbits und Datenbits anders zugeordnet. (Mikrowire-technologie)
        If ChipMemory.DataAddressSourceToChip IsNot Nothing Then

          ' With an address map, dataArray is replaced by the array returned from the adjustment
          ' routine; the word address is made relative to the first used chip word, and the length
          ' is passed in bits, so 4 words of 8 bits are 32.
          dataArray = BxGalDataAdjustments.DataArrayToChip_SpecialAdjustment(primaryDataBuffer, chipWordAddress - ChipMemory.UserSettings.ChipMemoryFirstUsedWordAddress, wordCount * ChipMemory.BitsPerAddress, ChipMemory.DataAddressChipToSource)

        ElseIf ChipMemory.DataAdjustment = 2 Then
          ' DataAdjustment 2 fills the caller's dataArray in place, so the array must already have
          ' the needed size; the word address is again relative to the first used chip word.
          BxGalDataAdjustments.DataArrayToChipBitRowColRotating(primaryDataBuffer, ChipMemory.UserSettings.BufferFirstUsedWordAddress, wordCount, dataArray, chipWordAddress - ChipMemory.UserSettings.ChipMemoryFirstUsedWordAddress, ChipMemory.WordCount, ChipMemory.WordsPerPage)

        ElseIf ChipMemory.DataAdjustment = 3 Then

          ' DataAdjustment 3 takes its block count from the first memory whose upper-cased name
          ' contains "AND ", as ceil(WordCount / WordsPerPage): 2048 words at 64 per page give 32.
          ' Without such a memory the count stays 0.
          Dim PTDBlockNumber As Integer
          For Each chipMemory1 As BxChipMemory In ChipData.ChipMemories
            If chipMemory1.Name.ToUpper.Contains("AND ") Then
              PTDBlockNumber = CInt(Math.Ceiling(chipMemory1.WordCount / chipMemory1.WordsPerPage))
              Exit For
            End If
          Next
          ' Fills dataArray in place. A DataAdjustment above 3 on a memory without an address map
          ' matches none of these branches and leaves dataArray as it was passed.
          BxGalDataAdjustments.GetProductTermDisableBitsIntoArray(primaryDataBuffer, dataArray, PTDBlockNumber, ChipMemory.WordsPerPage)

        End If
      Else
        ' Plain path: the word address becomes a byte offset rounded up, so word 10 of a 16-bit
        ' memory is byte 20 and word 3 of a 4-bit memory is ceil(1.5) = 2; byteCount is derived
        ' from wordCount the same way.
        Dim firstChipAddress As Long = CLng(Math.Ceiling(chipWordAddress * ChipMemory.BitsPerAddress / 8))
        Dim byteCount As Integer = CInt(Math.Ceiling(wordCount * ChipMemory.BitsPerAddress / 8))
        Dim NewLength As Integer

        ' Der nächste If-Teil ist für BX48 und BX22P notwendig für MirrorBufferDataOnHigherChipAddressLines
        If GlobalProgrammerSettings.MirrorBufferDataOnHigherChipAddressLines And binaryDocument IsNot Nothing AndAlso ChipData.ChipMemories.Count = 1 Then
          ' Code gilt nur für XLT BxChipMemories, weil sie direkte Adressenzuordnung zu Daten haben
          Dim FirstNumberOfAddressBits As Integer = [Shared].Number.GetNumberOfAddressBits(GetActivChipMemory.ByteCount)
          ' Address bits needed for the active memory's byte count and for the document length;
          ' the folding below runs only when exactly one memory exists and the global mirror
          ' option is on.
          Dim SecondNumberOfAddressBits As Integer = [Shared].Number.GetNumberOfAddressBits(binaryDocument.Length)

          ' Only when the chip needs one to three more address bits than the data. The address is
          ' then folded into the data's power-of-two size by subtracting that size; an address
          ' past the data's end within that size reads the fill value.
          If FirstNumberOfAddressBits > SecondNumberOfAddressBits And FirstNumberOfAddressBits - SecondNumberOfAddressBits <= 3 And SecondNumberOfAddressBits > 0 Then
            'Falls der Adressbereich größer die Datengröße ist (bis zu 3 Addresspinnen), dann wird der Bereich unterteilt
            While (firstChipAddress >= 2 ^ SecondNumberOfAddressBits)
              ' Example: document length 8192 and 13 data address bits: address 20000 becomes
              ' 11808, then 3616. With length 17000 and 15 bits, address 52768 becomes 20000,
              ' past the data's end.
              firstChipAddress -= CInt(2 ^ SecondNumberOfAddressBits)
            End While
          End If
        End If
        ' The split factor is the number of document bytes that hold one chip byte: 1 for All or
        ' when there are no settings, 2 for Even or Odd, 4 for the quarter options; any other
        ' option keeps 1.
        If ChipWorkDataSettings Is Nothing Then
          splitFactor = 1
        Else
          Select Case ChipWorkDataSettings.SplitOption
            Case BxSplitOptions.All
              splitFactor = 1
            Case BxSplitOptions.Even, BxSplitOptions.Odd
              splitFactor = 2
            Case BxSplitOptions.FirstFromFour, BxSplitOptions.SecondFromFour, BxSplitOptions.ThirdFromFour, BxSplitOptions.FourthFromFour
              splitFactor = 4
            Case Else
          End Select
        End If
        ' The work array spans splitFactor * byteCount bytes plus one spare byte, because its
        ' declared upper bound is NewLength + 1: byteCount 4 with factor 2 gives 9 bytes. It is
        ' prefilled so that positions the read does not overwrite keep the fill value.
        NewLength = ((splitFactor * byteCount) - 1)
        Dim dataWorkArray((NewLength + 1)) As Byte    'Array einer maximalen Change als Arbeitsbereich 
        BxArrayUtil.FillArray(dataWorkArray, byteFillValue)

        If binaryDocument IsNot Nothing Then
          ' Document offset = rounded-up buffer start + (chip byte - first used chip byte) *
          ' splitFactor. Example: buffer start 0, first used byte 0x100, chip address 0x110 and an
          ' Even split give 0x20, where the interleaved bytes for this range begin.
          Dim bufferByteAddress As Long = ChipMemory.UserSettings.BufferFirstUsedByteAddress_RoundedUp + ((firstChipAddress - ChipMemory.UserSettings.ChipMemoryFirstUsedByteAddress) * splitFactor)
          ' Lese die Daten (das "dataArray")
          binaryDocument.Seek(bufferByteAddress, System.IO.SeekOrigin.Begin)
          binaryDocument.Read(dataWorkArray, 0, dataWorkArray.Length)
        Else
          ' Without a document the result is all fill bytes, so this path still returns data when
          ' no document is assigned.
          For i As Integer = 0 To dataWorkArray.Length - 1
            dataWorkArray(i) = GlobalProgrammerSettings.FillUnusedBytesWith
          Next
        End If
        ' Compacts the work array in place so that its first byteCount bytes hold the selected
        ' lane; this must happen before the copy below, which takes only those bytes.
        Dim LastChipAddressWithBufferData As Integer = SplitDataWithOffset(dataWorkArray, LastChipAddressWithBufferData)
        ' dataArray is replaced rather than filled, so callers must use the array they get back
        ' after the call, not a reference they kept from before.
        ReDim dataArray(byteCount - 1)
        Array.Copy(dataWorkArray, dataArray, byteCount)

        ' Falls der Chip 16bit Adressen benutzt und keine 8bit (wobei die Daten als 16bitbreite Words mit byteorder abgelegt werden),
        ' dann hier das Array umsortieren in littleEndian.
        If GetActivChipMemory.BitsPerAddress = 16 AndAlso Me.ByteOrder = [Shared].BxTypes.BxByteOrder.BigEndian Then
          ' The swap condition tests the active memory rather than the ChipMemory argument and
          ' swaps in groups of the active memory's BytesPerAddress.
          [Shared].ArraySwap.Swap(dataArray, GetActivChipMemory.BytesPerAddress)
        End If
      End If
    End Sub

    ''' <summary>
    ''' Write counterpart of GetDataArray: chip data goes into the chosen document, which is the
    ''' read document by default. A negative wordCount throws, an unknown document kind throws
    ''' ArgumentException, and a missing document turns the call into a silent no-op.
    ''' </summary>
    Public Sub SetDataArray(ByVal ChipMemory As BxChipMemory, ByVal chipWordAddress As Long, ByVal dataArray As Byte(), ByVal wordCount As Integer, Optional ByVal ChipDataDocument As BxChipDataDocuments = BxChipDataDocuments.ReadDataDocument)
      ' Diese Prozedur schreibt das Array "dataArray", das als array of byte than nimmt, als "wordCount" Wörter an der mit "chipWordAddress" angegebenen
      ' Wort-Adresse in den Chip (das Binärdokument) 

      Dim bufferSplitFactor As Integer = 1

      Dim firstChipAddress As Long = CLng(Math.Ceiling(chipWordAddress * ChipMemory.BitsPerAddress / 8))
      Dim byteCount As Integer = CInt(Math.Ceiling(wordCount * ChipMemory.BitsPerAddress / 8))
      Dim NewLength As Integer
      If byteCount < 0 Then
        Throw New Exception("Length < 0 in SetDataArray!")
      End If
      Dim binaryDocument As BxBinaryDocument
      Select Case ChipDataDocument
        Case BxChipDataDocuments.ProgramDataDocument
          binaryDocument = ProgramDataBinaryDocument
        Case BxChipDataDocuments.ReadDataDocument
          binaryDocument = ReadDataBinaryDocument
        Case BxChipDataDocuments.VerifyResultDocument
          binaryDocument = VerifyResultBinaryDocument
        Case Else
          Throw New ArgumentException("ChipDataDocument")
      End Select
      If binaryDocument Is Nothing Then Exit Sub

      ' Read-modify-write of the whole used buffer for memories with an address map or
      ' DataAdjustment 2: the document prefix is read, BxGalDataAdjustments merges the chip words
      ' into it, and the whole buffer is written back from offset 0. The size is
      ' ceil((BufferLastSourceAddressUsed + 1) * BitsPerAddress / 8), so last address 131 at 1 bit
      ' gives 17 bytes.
      If ChipMemory.DataAddressSourceToChip IsNot Nothing Or ChipMemory.DataAdjustment = 2 Then
        ' spezielles Verfahren, Adressen aus Eingangsdaten errechnen, vor allem für Pal/GAL

        Dim ChipSizePositions As Long = ChipMemory.BufferLastSourceAddressUsed + 1L
        Dim ChipSizeBytes As Integer = CInt(Math.Ceiling(ChipSizePositions * ChipMemory.BitsPerAddress / 8))

        ' Lese den ganzen Buffer ein.
        Dim dataBuffer(ChipSizeBytes - 1) As Byte
        binaryDocument.Seek(0, System.IO.SeekOrigin.Begin)
        binaryDocument.Read(dataBuffer, 0, dataBuffer.Length)

        'Wenn Libre benutzt, dann werden Adressbits und Datenbits anders zugeordnet. (Mikrowire-technologie)
        If ChipMemory.DataAddressSourceToChip IsNot Nothing Then

          ' Merges dataArray into dataBuffer in place; as on the read side, the word address is
          ' made relative to the first used chip word.
          BxGalDataAdjustments.ChipToDataArray_SpecialAdjustment(dataArray, ChipMemory.BufferLastSourceAddressUsed, chipWordAddress - ChipMemory.UserSettings.ChipMemoryFirstUsedWordAddress, dataBuffer, True, ChipMemory.DataAddressChipToSource)

        ElseIf ChipMemory.DataAdjustment = 2 Or ChipMemory.DataAdjustment = 3 Then
          ' Replace the data in the right returend form the chip variables.
          BxGalDataAdjustments.ChipToDataArrayBitRowColRotating(dataBuffer, ChipMemory.UserSettings.BufferFirstUsedWordAddress, dataArray.Length * 8, dataArray, chipWordAddress - ChipMemory.UserSettings.ChipMemoryFirstUsedWordAddress, ChipMemory.WordCount, ChipMemory.WordsPerPage)
        End If

        ' Write the data back to the binary document.
        binaryDocument.Seek(0, System.IO.SeekOrigin.Begin)
        ' Writing from offset 0 rewrites the whole prefix, including the bits of other words,
        ' which were read back unchanged.
        binaryDocument.Write(dataBuffer, 0, dataBuffer.Length)
      Else
        ' Same split factor rules as in GetDataArray, so reads and writes of one chip address meet
        ' the same document bytes.
        If ChipWorkDataSettings Is Nothing Then
          bufferSplitFactor = 1
        Else
          Select Case ChipWorkDataSettings.SplitOption
            Case BxSplitOptions.All
              bufferSplitFactor = 1
            Case BxSplitOptions.Even, BxSplitOptions.Odd
              bufferSplitFactor = 2
            Case BxSplitOptions.FirstFromFour, BxSplitOptions.SecondFromFour, BxSplitOptions.ThirdFromFour, BxSplitOptions.FourthFromFour
              bufferSplitFactor = 4
            Case Else
          End Select
        End If
        ' Falls der ProgrammierDokument zu klein ist (also für PAL/GAL), aktualisiere es
        If binaryDocument.Length < (ChipMemory.UserSettings.BufferFirstUsedByteAddress_RoundedUp) Then
          ' A document shorter than the memory's rounded-up buffer start is padded with fill bytes
          ' up to that start, so length 0 with start 16 appends 16 bytes and no gap remains before
          ' the memory's data.
          binaryDocument.Seek(0, System.IO.SeekOrigin.End)
          binaryDocument.Write(GlobalProgrammerSettings.FillUnusedBytesWith, (ChipMemory.UserSettings.BufferFirstUsedByteAddress_RoundedUp) - binaryDocument.Length)
        End If
        ' Sized for the interleaved range; both branches below replace it.
        Dim dataWorkArray((bufferSplitFactor * byteCount) - 1) As Byte   'Arbeitsbereich, grösst möglicher Bereich 

        ' Falls der Chip 16bit Adressen benutzt und keine 8bit (wobei die Daten als 16bitbreite Words mit byteorder abgelegt werden),
        ' dann hier das Array umsortieren in littleEndian.
        If GetActivChipMemory.BitsPerAddress = 16 AndAlso Me.ByteOrder = [Shared].BxTypes.BxByteOrder.BigEndian Then
          ' Swaps the caller's own array, because arrays are passed as shared references; after
          ' the call the caller's bytes stay in the swapped order.
          [Shared].ArraySwap.Swap(dataArray, GetActivChipMemory.BytesPerAddress)
        End If
        ' Same offset formula as in GetDataArray, e.g. buffer start 0, first used byte 0x100, chip
        ' byte 0x110 and factor 2 give 0x20.
        Dim bufferByteAddress As Long = ChipMemory.UserSettings.BufferFirstUsedByteAddress_RoundedUp + ((firstChipAddress - ChipMemory.UserSettings.ChipMemoryFirstUsedByteAddress) * bufferSplitFactor)
        ' With a split, the existing interleaved bytes are read first so that the other lanes
        ' survive; if the document does not yet hold the whole range, the work array stays zero
        ' and those lanes are written as zeros. UnSplitDataWithOffset then puts the chip bytes
        ' into their lane: Even with data A, B over x0 to x3 gives A, x1, B, x3.
        If bufferSplitFactor > 1 Then
          byteCount *= bufferSplitFactor
          ReDim dataWorkArray(byteCount - 1)
          If binaryDocument.Length >= bufferByteAddress + byteCount Then
            binaryDocument.Seek(bufferByteAddress, System.IO.SeekOrigin.Begin)
            binaryDocument.Read(dataWorkArray, 0, byteCount)
          End If
          Me.UnSplitDataWithOffset(dataWorkArray, dataArray)
        Else
          ' Without a split the caller's array is written directly, so it must hold at least
          ' byteCount bytes.
          dataWorkArray = dataArray  ' do not split, but arraysize is set correct
        End If
        ' Write the data to the programmer document.
        binaryDocument.Seek(bufferByteAddress, System.IO.SeekOrigin.Begin)
        binaryDocument.Write(dataWorkArray, 0, byteCount)
      End If
    End Sub

    ''' <summary>
    ''' Keeps every intFromBloc-th byte starting at intBlockNo and moves it to the front of the
    ''' array in place; this works because the source position i * k + b is never below i, so each
    ''' byte is read before it is overwritten. Example: Odd on 9 bytes moves positions 1, 3, 5, 7 to
    ''' 0 to 3, and position 4 onward gets the fill value. Without settings the array is left
    ''' untouched; the returned address is the passed one divided by the factor and truncated.
    ''' </summary>
    Private Function SplitDataWithOffset(ByVal DataArray() As Byte, ByVal LastChipAddressWithBufferData As Integer) As Integer

      Dim intFromBloc As Integer
      Dim intBlockNo As Integer
      If ChipWorkDataSettings IsNot Nothing Then

        Select Case ChipWorkDataSettings.SplitOption
          Case BxSplitOptions.All : intFromBloc = 1 : intBlockNo = 0
          Case BxSplitOptions.Even : intFromBloc = 2 : intBlockNo = 0
          Case BxSplitOptions.Odd : intFromBloc = 2 : intBlockNo = 1
          Case BxSplitOptions.FirstFromFour : intFromBloc = 4 : intBlockNo = 0
          Case BxSplitOptions.SecondFromFour : intFromBloc = 4 : intBlockNo = 1
          Case BxSplitOptions.ThirdFromFour : intFromBloc = 4 : intBlockNo = 2
          Case BxSplitOptions.FourthFromFour : intFromBloc = 4 : intBlockNo = 3
        End Select

        LastChipAddressWithBufferData = CInt(Math.Truncate(LastChipAddressWithBufferData / intFromBloc))
        If ChipWorkDataSettings.SplitOption <> BxSplitOptions.All Then
          For intLoop As Integer = 0 To DataArray.Length - 1
            Dim intPos As Integer = intLoop * intFromBloc + intBlockNo
            If intPos <= DataArray.Length - 1 Then
              DataArray(intLoop) = DataArray(intPos)
            Else
              DataArray(intLoop) = GlobalProgrammerSettings.FillUnusedBytesWith
            End If
          Next
        End If

      End If
      Return LastChipAddressWithBufferData
    End Function

    ''' <summary>
    ''' Inverse of SplitDataWithOffset: it writes DataArray(i) into WorkDataArray at i * k + b,
    ''' leaves the other lanes as they were and drops bytes whose position falls past the end. It
    ''' changes WorkDataArray in place; with no settings or with All it returns DataArray and leaves
    ''' WorkDataArray alone.
    ''' </summary>
    Private Function UnSplitDataWithOffset(ByRef WorkDataArray() As Byte, ByVal DataArray() As Byte) As Byte()

      Dim intFromBloc As Integer
      Dim intBlockNo As Integer
      If ChipWorkDataSettings Is Nothing OrElse ChipWorkDataSettings.SplitOption = BxSplitOptions.All Then
        Return DataArray
      End If

      Select Case ChipWorkDataSettings.SplitOption
        Case BxSplitOptions.All : intFromBloc = 1 : intBlockNo = 0
        Case BxSplitOptions.Even : intFromBloc = 2 : intBlockNo = 0
        Case BxSplitOptions.Odd : intFromBloc = 2 : intBlockNo = 1
        Case BxSplitOptions.FirstFromFour : intFromBloc = 4 : intBlockNo = 0
        Case BxSplitOptions.SecondFromFour : intFromBloc = 4 : intBlockNo = 1
        Case BxSplitOptions.ThirdFromFour : intFromBloc = 4 : intBlockNo = 2
        Case BxSplitOptions.FourthFromFour : intFromBloc = 4 : intBlockNo = 3
      End Select

      For i As Integer = 0 To DataArray.Length - 1
        Dim Pos As Integer = i * intFromBloc + intBlockNo
        If Pos < WorkDataArray.Length Then
          WorkDataArray(Pos) = DataArray(i)
        End If
      Next
      Return WorkDataArray
    End Function

    Public Property SerialNumberSettings() As SerialNumberSettings
      Get
        Return mSerialNumberSettings
      End Get
      Set(ByVal value As SerialNumberSettings)
        mSerialNumberSettings = value
      End Set
    End Property

    ''' <summary>
    ''' Inserts the serialnumber into both binary-documents
    ''' </summary>
    ''' <param name="IncrementSerialNumber">true, if the counter should be incremented. This flag is needed for special cases.</param>
    Public Sub InsertSerialNumber(ByVal IncrementSerialNumber As Boolean)
      ' Does nothing without serial number settings; otherwise it writes the number into the
      ' program and read documents and increments only afterwards, so both documents carry the
      ' same number.
      If mSerialNumberSettings IsNot Nothing Then
        mSerialNumberSettings.InsertSerialNumberIntoBinaryDocument(ProgramDataBinaryDocument, ChipWorkDataSettings)
        mSerialNumberSettings.InsertSerialNumberIntoBinaryDocument(ReadDataBinaryDocument, ChipWorkDataSettings)
        If IncrementSerialNumber Then
          mSerialNumberSettings.IncrementSerialNumber()
        End If
      End If
    End Sub

    Public Property ProgrammerID() As Integer
      Get
        Return mProgrammerID
      End Get
      Set(ByVal Value As Integer)
        ' The setter also pushes the ID into the selected variant, so a variant must be selected
        ' before it is used.
        mProgrammerID = Value
        SelectedChipVariantData.SetProgrammerID(mProgrammerID)
      End Set
    End Property

    Public ReadOnly Property SelectedChipVariantData() As BxChipVariantData
      Get
        Return mSelectedChipVariantData
      End Get
    End Property

    ''' <summary>
    ''' Refuses an unsupported variant with a localized dialog naming the programmer and the chip,
    ''' and leaves the selection unchanged. For a supported variant it scans all chip variants; the
    ''' last one with a matching ID becomes selected and gets the programmer ID. An ID with no
    ''' matching variant still returns True and keeps the previous selection.
    ''' </summary>
    Protected Friend Function SelectChipVariant(ByVal ChipVariantID As Integer) As Boolean

      If Not mDb.GetChipVariantIsSupportedByProgrammer(ChipVariantID, ProgrammerID, mProgrammerHardwareVersion) Then
        BxMsgBox.ShowDialog(String.Format(StringProvider.Strings.Programmer.ProgrammerDoesntSupportChip, BxProgrammerUtilities.GetBxProgrammerNameFromID(ProgrammerID), mDb.GetChipNameListFromChipVariantID(ChipVariantID, True)))
        Return False
      End If
      For Each chipVariant As BxChipVariantData In ChipData.ChipVariants
        If chipVariant.ChipVariantID = ChipVariantID Then
          Me.mSelectedChipVariantData = chipVariant
          mSelectedChipVariantData.SetProgrammerID(ProgrammerID)
        End If
      Next

      Return True

    End Function

    Public ReadOnly Property VerifySteps() As Integer
      Get
        Dim Result As Integer = 0
        If RunVerifyMin Then Result += 1
        If RunVerifyNominal Then Result += 1
        If RunVerifyMax Then Result += 1
        Return Result
      End Get
    End Property

    ''' <summary>
    ''' JobType decides what GetActiveJobMethod and GetActiveJobCodeSnippetMethod return; the other
    ''' job properties only store values for their callers.
    ''' </summary>
    Public Property JobType() As BxProgrammerJob
      Get
        Return mJobType
      End Get
      Set(ByVal Value As BxProgrammerJob)
        mJobType = Value
      End Set
    End Property
    Public Property JobIsSubJobOf() As BxProgrammerJob
      Get
        Return mJobIsSubJobOf
      End Get
      Set(ByVal Value As BxProgrammerJob)
        mJobIsSubJobOf = Value
      End Set
    End Property
    Public Property JobFinishedSuccessfully() As Boolean
      Get
        Return mJobFinishedSuccessfully
      End Get
      Set(ByVal Value As Boolean)
        mJobFinishedSuccessfully = Value
      End Set
    End Property
    Public Property ErrorOccuredWithinJob() As Boolean
      Get
        Return mErrorOccuredWithinJob
      End Get
      Set(ByVal Value As Boolean)
        mErrorOccuredWithinJob = Value
      End Set
    End Property

    ''' <summary>
    ''' Case-sensitive check of the signature method's name: any name containing "Not Supported"
    ''' means chip insertion cannot be detected.
    ''' </summary>
    Public Function IsChipInsertionDetectionSupported() As Boolean
      If ChipData.ReadSigMethod.MethodName.Contains("Not Supported") Then
        Return False
      End If
      Return True
    End Function

    ''' <summary>
    ''' Maps the current job to the method to run. Signature, insertion, removal and auto-detect
    ''' jobs use the chip's signature method; the empty check, read and verify share the active
    ''' memory's read method; program after verify reuses the program method; jobs without a chip
    ''' method return Nothing.
    ''' </summary>
    Friend Function GetActiveJobMethod() As BxMethod
      Select Case mJobType
        Case BxProgrammerJob.ReadSignatur, BxProgrammerJob.CheckChipIsInserted
          Return ChipData.ReadSigMethod

        Case BxProgrammerJob.CheckChipIsEmpty
          Return GetActivChipMemory.ReadChipMethod

        Case BxProgrammerJob.ReadChip
          Return GetActivChipMemory.ReadChipMethod

        Case BxProgrammerJob.VerifyChip
          Return GetActivChipMemory.ReadChipMethod

        Case BxProgrammerJob.ProgramChip
          Return GetActivChipMemory.ProgramChipMethod

        Case BxProgrammerJob.ProgramAfterVerify
          Return GetActivChipMemory.ProgramChipMethod

        Case BxProgrammerJob.EraseChip
          Return GetActivChipMemory.EraseChipMethod

        Case BxProgrammerJob.ProtectChip
          Return GetActivChipMemory.ProtectChipmethod

        Case BxProgrammerJob.UnprotectChip
          Return GetActivChipMemory.UnprotectChipMethod

        Case BxProgrammerJob.GetChipWorkDataByAutoDetect
          Return ChipData.ReadSigMethod

        Case BxProgrammerJob.WaitForChipInserted
          Return ChipData.ReadSigMethod

        Case BxProgrammerJob.WaitForChipRemoved
          Return ChipData.ReadSigMethod

        Case BxProgrammerJob.VerifyChipOptions
          Return GetActivChipMemory.ReadChipOptionsMethod

        Case BxProgrammerJob.WaitForProductionControlStartButton
          Return Nothing

        Case BxProgrammerJob.None
          Return Nothing

        Case Else
          Return Nothing
      End Select
    End Function

    ''' <summary>
    ''' Same mapping as GetActiveJobMethod, applied to the code-snippet methods, so the two mappings
    ''' must be changed together.
    ''' </summary>
    Friend Function GetActiveJobCodeSnippetMethod() As BxCodeSnippetMethod

      Select Case mJobType
        Case BxProgrammerJob.ReadSignatur, BxProgrammerJob.CheckChipIsInserted
          Return ChipData.ReadSigCodeSnippetMethod

        Case BxProgrammerJob.CheckChipIsEmpty
          Return GetActivChipMemory.ReadChipCodeSnippetMethod

        Case BxProgrammerJob.ReadChip
          Return GetActivChipMemory.ReadChipCodeSnippetMethod

        Case BxProgrammerJob.VerifyChip
          Return GetActivChipMemory.ReadChipCodeSnippetMethod

        Case BxProgrammerJob.ProgramChip
          Return GetActivChipMemory.ProgramChipCodeSnippetMethod

        Case BxProgrammerJob.ProgramAfterVerify
          Return GetActivChipMemory.ProgramChipCodeSnippetMethod

        Case BxProgrammerJob.EraseChip
          Return GetActivChipMemory.EraseChipCodeSnippetMethod

        Case BxProgrammerJob.ProtectChip
          Return GetActivChipMemory.ProtectChipCodeSnippetMethod

        Case BxProgrammerJob.UnprotectChip
          Return GetActivChipMemory.UnprotectChipCodeSnippetMethod

        Case BxProgrammerJob.GetChipWorkDataByAutoDetect
          Return ChipData.ReadSigCodeSnippetMethod

        Case BxProgrammerJob.WaitForChipInserted
          Return ChipData.ReadSigCodeSnippetMethod

        Case BxProgrammerJob.WaitForChipRemoved
          Return ChipData.ReadSigCodeSnippetMethod

        Case BxProgrammerJob.VerifyChipOptions
          Return GetActivChipMemory.ReadChipOptionsCodeSnippetMethod

        Case BxProgrammerJob.WaitForProductionControlStartButton
          Return Nothing

        Case BxProgrammerJob.None
          Return Nothing

        Case Else
          Return Nothing
      End Select

    End Function

    ''' <summary>
    ''' Returns the snippet ID for the job passed in rather than for the current job. Unlike the two
    ''' mappings above, it also covers ReadInvalidBlockInformation and ReadChipOptions but not
    ''' VerifyChipOptions or the wait and auto-detect jobs; those reach Debugger.Break and return 0.
    ''' </summary>
    Friend Function GetCodeSnippetID(ByVal ProgrammerJob As BxProgrammerJob) As Integer

      Select Case ProgrammerJob
        Case BxProgrammerJob.ReadSignatur, BxProgrammerJob.CheckChipIsInserted
          Return ChipData.ReadSigCodeSnippetMethod.CodeSnippetID

        Case BxProgrammerJob.CheckChipIsEmpty
          Return GetActivChipMemory.ReadChipCodeSnippetMethod.CodeSnippetID

        Case BxProgrammerJob.ReadChip, BxProgrammerJob.ReadInvalidBlockInformation
          Return GetActivChipMemory.ReadChipCodeSnippetMethod.CodeSnippetID

        Case BxProgrammerJob.VerifyChip
          Return GetActivChipMemory.ReadChipCodeSnippetMethod.CodeSnippetID

        Case BxProgrammerJob.ProgramChip
          Return GetActivChipMemory.ProgramChipCodeSnippetMethod.CodeSnippetID

        Case BxProgrammerJob.ProgramAfterVerify
          Return GetActivChipMemory.ProgramChipCodeSnippetMethod.CodeSnippetID

        Case BxProgrammerJob.EraseChip
          Return GetActivChipMemory.EraseChipCodeSnippetMethod.CodeSnippetID

        Case BxProgrammerJob.ProtectChip
          Return GetActivChipMemory.ProtectChipCodeSnippetMethod.CodeSnippetID

        Case BxProgrammerJob.UnprotectChip
          Return GetActivChipMemory.UnprotectChipCodeSnippetMethod.CodeSnippetID

        Case BxProgrammerJob.ReadChipOptions
          Return GetActivChipMemory.ReadChipOptionsCodeSnippetMethod.CodeSnippetID

        Case Else
          Debugger.Break()     ' This case shouldn't be called. It means a error in "GetActiveJobMethod()"!
          Return 0
      End Select
    End Function

    ''' <summary>
    ''' Returns the largest bit number, over all memories, at which a memory's last word starts in
    ''' the buffer, or at which it ends when AddOneWordToResult is set. Memories without an address
    ''' map need ChipWorkDataSettings to be assigned.
    ''' </summary>
    Private Function GetLastUsedBufferBitNumber(Optional ByVal AddOneWordToResult As Boolean = False) As Long
      ' get the last byte number((PIN-count, for GALs) in the buffer
      Dim Result As Long = 0L
      Dim LastHelpResult As Long
      For Each chipMemory As BxChipMemory In ChipData.ChipMemories
        If chipMemory.DataAddressSourceToChip IsNot Nothing Then
          ' Memory with an address map: buffer start word plus last source address, times the word
          ' width.
          LastHelpResult = (chipMemory.UserSettings.BufferFirstUsedWordAddress + chipMemory.DataAddressLastSourceAddress) * chipMemory.BitsPerAddress
          If AddOneWordToResult Then LastHelpResult += chipMemory.BitsPerAddress
        Else
          If ChipWorkDataSettings.ChipIsNandFlash Then

            Select Case ChipWorkDataSettings.NandSpareAreaUsage
              Case BxSpareAreaUsage.ECCHammingBySamsung, BxSpareAreaUsage.DontUseSpareArea

                ' NAND: blocks times words per block times width, minus one word, so 1024 blocks
                ' of 16384 8-bit words give 134217720, or 134217728 bits (16777216 bytes) with the
                ' extra word. Spare-area words count only with UserData; any other spare usage
                ' keeps the value from the previous memory, or 0 for the first.
                LastHelpResult = (CLng(ChipWorkDataSettings.UserAreaNumberOfBlocks) * CLng(ChipWorkDataSettings.WordsPerBlockWithoutSpare) * chipMemory.BitsPerAddress) - chipMemory.BitsPerAddress

              Case BxSpareAreaUsage.UserData
                LastHelpResult = (CLng(ChipWorkDataSettings.UserAreaNumberOfBlocks) * CLng(ChipWorkDataSettings.WordsPerBlock) * chipMemory.BitsPerAddress) - chipMemory.BitsPerAddress
            End Select

          Else
            ' Other memories: buffer start word plus used word span, times width; a used range 0
            ' to 32767 of 8-bit words starting at buffer word 0 gives 262136, or 262144 bits with
            ' the extra word.
            LastHelpResult = (chipMemory.UserSettings.BufferFirstUsedWordAddress + chipMemory.UserSettings.ChipMemoryLastUsedWordAddress - chipMemory.UserSettings.ChipMemoryFirstUsedWordAddress) * chipMemory.BitsPerAddress
          End If
          If AddOneWordToResult Then LastHelpResult += chipMemory.BitsPerAddress
        End If
        Result = Math.Max(Result, LastHelpResult)
      Next
      Return Result
    End Function

    Public Function CheckIfSourceDataSizeExceedsChipSize(ByVal SourceDataByteCount As Long) As Boolean

      If GlobalProgrammerSettings.MsgWarningFileSize Then
        ' Chip size in bytes, from the end-exclusive bit count rounded up.
        Dim ChipSizeBytes As Long = CLng(Math.Ceiling(Me.GetLastUsedBufferBitNumber(True) / 8))

        'Wenn DataSplit, dann ist sourcedatabytecount aufgesplittet auf die Datenlines, also durch die Anzahl aufgeteilt 
        If ChipWorkDataSettings IsNot Nothing Then
          Select Case ChipWorkDataSettings.SplitOption
            Case BxSplitOptions.All
            Case BxSplitOptions.Even, BxSplitOptions.Odd
              ' Each split lane receives only its share of the source, rounded up: 32769 bytes
              ' with Even or Odd count as 16385.
              SourceDataByteCount = CInt(Math.Ceiling(SourceDataByteCount / 2))
            Case BxSplitOptions.FirstFromFour, BxSplitOptions.SecondFromFour, BxSplitOptions.ThirdFromFour, BxSplitOptions.FourthFromFour
              SourceDataByteCount = CInt(Math.Ceiling(SourceDataByteCount / 4))
            Case Else
          End Select
        End If

        'hier mit bits rechnen um auf bytes zu kommen
        If SourceDataByteCount > ChipSizeBytes Then

          'Format datei text von  BxByteNumberStringFormat.BytesWithBitsWithSlash 
          Dim Source As String
          ' Both sizes are formatted as bytes with bits, and the localized word for byte is filled
          ' into the format.
          Source = [Shared].BxByteNumberString.GetNumberString(SourceDataByteCount * 8, [Shared].BxByteNumberString.ByteNumberStringFormat.BytesWithBitsWithSlash, True)
          Source = String.Format(Source, StringProvider.Strings.Common.Byte_)
          'Format der chipgrösse von BxByteNumberStringFormat.BytesWithBitsWithSlash 
          Dim ChipSizeBytesSring As String
          ChipSizeBytesSring = [Shared].BxByteNumberString.GetNumberString(ChipSizeBytes * 8, [Shared].BxByteNumberString.ByteNumberStringFormat.BytesWithBitsWithSlash, True)
          ChipSizeBytesSring = String.Format(ChipSizeBytesSring, StringProvider.Strings.Common.Byte_)
          Dim DialogResult As System.Windows.Forms.DialogResult
          ' The Replace removes a space after each closing brace in the localized text before
          ' formatting. OK continues, Cancel makes the function return True, and the checkbox
          ' turns the warning off for later calls.
          DialogResult = BxMsgBox.ShowDialog(String.Format(StringProvider.Strings.Chip.Process.SourceLongerChip.Replace("} ", "}"), Source, ChipSizeBytesSring), System.Windows.Forms.MessageBoxButtons.OKCancel, Nothing, System.Windows.Forms.MessageBoxDefaultButton.Button1, StringProvider.Strings.Common.DontShowThisDialogAgain, Nothing, Nothing)
          If BxMsgBox.CheckBoxResult Then GlobalProgrammerSettings.MsgWarningFileSize = False
          If DialogResult = System.Windows.Forms.DialogResult.Cancel Then Return True

        End If
      End If

      ' The NAND proposal runs whatever the warning setting is and needs ChipWorkDataSettings. The
      ' optimum is the source size divided by the bytes per block, rounded up, using the first
      ' memory's width: 1000000 bytes at 16384 8-bit words per block give 62. More than three
      ' blocks above that brings a Yes/No/Cancel dialog: Yes shrinks the user area to the optimum,
      ' No keeps it, Cancel returns True.
      If ChipWorkDataSettings.ChipIsNandFlash Then
        Dim OptimumBlockCount As Integer
        Select Case ChipWorkDataSettings.NandSpareAreaUsage
          Case BxSpareAreaUsage.ECCHammingBySamsung, BxSpareAreaUsage.DontUseSpareArea
            OptimumBlockCount = CInt(Math.Ceiling(SourceDataByteCount / (ChipWorkDataSettings.WordsPerBlockWithoutSpare * ChipData.ChipMemories(0).BitsPerAddress / 8)))
          Case BxSpareAreaUsage.UserData
            OptimumBlockCount = CInt(Math.Ceiling(SourceDataByteCount / (ChipWorkDataSettings.WordsPerBlock * ChipData.ChipMemories(0).BitsPerAddress / 8)))
        End Select
        If ChipWorkDataSettings.UserAreaNumberOfBlocks > OptimumBlockCount + 3 Then
          Dim Answer As System.Windows.Forms.DialogResult = BxMsgBox.ShowDialog(String.Format(StringProvider.Strings.Chip.Process.NandBlockCountOptimizeProposal, ChipWorkDataSettings.UserAreaNumberOfBlocks, OptimumBlockCount), System.Windows.Forms.MessageBoxButtons.YesNoCancel, Nothing, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
          If Answer = System.Windows.Forms.DialogResult.Cancel Then Return True
          If Answer = System.Windows.Forms.DialogResult.Yes Then
            ChipWorkDataSettings.UserAreaNumberOfBlocks = OptimumBlockCount
          End If
        End If
      End If
      ' False tells the caller it may go on.
      Return False
    End Function

    ''' <summary>
    ''' Returns True as soon as any memory has at least one restore span.
    ''' </summary>
    Public Function CheckIfRestoreSpansExisting() As Boolean
      For Each ChipMemory As BxChipMemory In ChipData.ChipMemories
        If ChipMemory.RestoreSpans.Count > 0 Then
          Return True
        End If
      Next
      Return False
    End Function

    ''' <summary>
    ''' Formats the provider's current checksum as uppercase hex. Sum and CRC32 print their bytes in
    ''' array order without dashes, so 0x12, 0xAB gives "12AB"; EPT1CRC16 reads its first two bytes
    ''' as a UInt16 in the machine's byte order and prints four digits. An unknown algorithm gives
    ''' Nothing.
    ''' </summary>
    Public Function GetChecksumString(ByVal algorithm As [Shared].Security.ChecksumProvider.HashAlgorithm) As String

      Select Case algorithm
        Case [Shared].Security.ChecksumProvider.HashAlgorithm.Sum
          Return BitConverter.ToString(ChipDataSum.GetChecksum()).Replace("-", "")
        Case [Shared].Security.ChecksumProvider.HashAlgorithm.EPT1CRC16
          Return BitConverter.ToUInt16(ChipDataEPT1CRC16.GetChecksum(), 0).ToString("X4")
        Case [Shared].Security.ChecksumProvider.HashAlgorithm.CRC32
          Return BitConverter.ToString(ChipDataCRC32.GetChecksum()).Replace("-", "")
        Case Else
          Return Nothing
      End Select
    End Function
  End Class

End Namespace
