Imports System.Text.RegularExpressions
Imports Bridalio.[Shared]

Namespace Hardware
''' <summary>
''' Collects data for a temporary chip record. Instances come from the shared GetTempChip functions,
''' AddParameter fills them one parameter at a time against a current variant and a current memory,
''' and SaveToDb persists them.
''' </summary>
Public Class BxTempChip
  ''' <summary>
  ''' A single shared database accessor serves every instance and both GetTempChip overloads.
  ''' </summary>
  Private Shared mDb As DBAccess = DBAccess.GetInstance(Database.DataBaseEnum.ChipDb)
  ''' <summary>
  ''' Stays -1 for chips built by GetTempChip(String, ...); only loading by ID fills it from the
  ''' database.
  ''' </summary>
  Public TempChipID As Integer = -1
  Public ChipID As Integer = -1
  Public NamePreToken As String
  Public Name As String
  Public ManufacturerID As Integer = -1
  Public OptionName As String
  Public TechnologyID As Integer = -1
  Public DCSettingsID As Integer = -1
  Public ChipVariants As New ObjectModel.Collection(Of BxTempChipVariant)
  Public ChipMemories As New ObjectModel.Collection(Of BxTempChipMemory)
  ''' <summary>
  ''' AddParameter writes into these two targets. SetCurrentVariant and SetCurrentMemory choose
  ''' them, and a newly created chip starts with one memory already current.
  ''' </summary>
  Private CurrentChipVariant As BxTempChipVariant
  Private CurrentChipMemory As BxTempChipMemory
  Private mBitCount As Long = -1
  ''' <summary>
  ''' Holds the running value between a ChipLastAddressH parameter and the following
  ''' ChipFirstAddressL parameter, so the high part must arrive first.
  ''' </summary>
  Private TempLastMemoryAddress As Long
  ''' <summary>
  ''' Set only by an LpWav parameter whose path maps to technology 8 and never cleared afterwards;
  ''' it changes how WordsPerPage and DataWidth are handled.
  ''' </summary>
  Private ChipIsPLD As Boolean

#Region "Properties & Constructors"
  ''' <summary>
  ''' The constructor is private, so instances come only from the GetTempChip overloads.
  ''' </summary>
  Private Sub New()

  End Sub
  ''' <summary>
  ''' Group 1 takes the leading non-digit run, upper-cased, and group 2 takes the rest up to the
  ''' first dot; "am29f010.x" gives "AM" and "29f010", and a name starting with a digit gives an
  ''' empty prefix.
  ''' </summary>
  Private Shared Function SplitChipNameIntoPreNameAndName(ChipName As String) As String()
    Dim ResultArr(1) As String
    Dim ResultMatch As Match = Regex.Match(ChipName, "([\D]*)([^\.]*)")
    ResultArr(0) = ResultMatch.Groups(1).Value.ToString.ToUpper
    ResultArr(1) = ResultMatch.Groups(2).Value.ToString
    Return ResultArr
  End Function
  ''' <summary>
  ''' Looks up an existing record by manufacturer and split name and loads it by ID. Otherwise it
  ''' returns Nothing or, if CreateNewIfNotExists is set, an unsaved chip. A non-empty option name
  ''' always yields Nothing.
  ''' </summary>
  Public Shared Function GetTempChip(ChipFullName As String, ChipOptionName As String, ManufacturerID As Integer, CreateNewIfNotExists As Boolean) As BxTempChip

    ' diese Funktion geht noch ohne Transaction und ohne Flush aus - die Speicherung wird bei SaveToDb übernommen!

    If ChipOptionName <> "" Then Return Nothing
    Dim NameResult As String() = SplitChipNameIntoPreNameAndName(ChipFullName)

    ' TempChipID rausholen
    Dim TempChipID As Integer = mDb.GetDataInteger( _
      "SELECT * FROM TempChip" _
      & " WHERE ManufacturerID = " & ManufacturerID _
      & " AND NamePreToken LIKE '" & Replace(NameResult(0), "'", "''") & "'" _
      & " AND Name LIKE '" & Replace(NameResult(1), "'", "''") & "'", True)
    ' Name parts are compared with LIKE after doubling single quotes, so wildcard characters
    ' inside a name still act as patterns. A match reloads the full chip through the ID overload.
    If TempChipID > -1 Then Return GetTempChip(TempChipID)
    If Not CreateNewIfNotExists Then Return Nothing
    Dim NewTempChip As New BxTempChip
    NewTempChip.NamePreToken = NameResult(0)
    NewTempChip.Name = NameResult(1)
    NewTempChip.OptionName = ChipOptionName
    NewTempChip.ManufacturerID = ManufacturerID
    ' The new chip gets one memory as current so that address and size parameters work before any
    ' SetCurrentMemory call; the current variant stays unset until SetCurrentVariant.
    NewTempChip.CurrentChipMemory = New BxTempChipMemory
    NewTempChip.ChipMemories.Add(NewTempChip.CurrentChipMemory)
    Return NewTempChip

  End Function
  ''' <summary>
  ''' Needs exactly one TempChip row; zero or duplicate rows give Nothing. Variants, their
  ''' signatures and memories are loaded too, but no current variant or memory is chosen, so callers
  ''' must select them before AddParameter.
  ''' </summary>
  Public Shared Function GetTempChip(TempChipID As Integer) As BxTempChip
    Dim RetTempChip As New BxTempChip
    Dim tempTable As DataTable = mDb.GetDataTable("Select * FROM TempChip WHERE TempChipID = " & TempChipID)
    If tempTable.Rows.Count <> 1 Then Return Nothing
    With tempTable.Rows(0)

      ' TempChip holen
      RetTempChip = New BxTempChip
      RetTempChip.TempChipID = .Item("TempChipID")
      RetTempChip.NamePreToken = .Item("NamePreToken").ToString
      RetTempChip.Name = .Item("Name").ToString
      RetTempChip.ChipID = .Item("ChipID")
      RetTempChip.ManufacturerID = .Item("ManufacturerID")
      RetTempChip.TechnologyID = .Item("TechnologyID")
      RetTempChip.DCSettingsID = .Item("DCSettingsID")

      ' ChipVariant
      tempTable = mDb.GetDataTable("Select * FROM TempChipVariant WHERE TempChipID = " & TempChipID)
      Dim TempChipVariant As BxTempChipVariant
      For Each sRow As DataRow In tempTable.Rows
        ' Each variant receives the chip's ChipID, which FindOutChipVariantID later uses in its
        ' query.
        TempChipVariant = New BxTempChipVariant(RetTempChip.ChipID, sRow.Item("Name").ToString)
        TempChipVariant.TempChipVariantID = sRow.Item("TempChipVariantID")
        TempChipVariant.TempChipID = TempChipID
        TempChipVariant.ChipVariantID = sRow.Item("ChipVariantID")
        TempChipVariant.PinConnectID = sRow.Item("PinConnectID")
        TempChipVariant.PackageID = sRow.Item("PackageID")
        TempChipVariant.FPGAFile = sRow.Item("FPGAFile").ToString
        TempChipVariant.UserWav = sRow.Item("UserWav").ToString
        ' LpModeNumbers holds nine semicolon-separated hex fields in the order read, erase, blank,
        ' program, verify, protect, test, ID and unprotect. AllowHexSpecifier accepts no 0x
        ' prefix, so "1F" gives 31, and fewer than nine fields throws.
        Dim tempSplittedLpModeNumbers() As String = sRow.Item("LpModeNumbers").ToString.Split(";")
        TempChipVariant.LpReadMode = Integer.Parse(tempSplittedLpModeNumbers(0), Globalization.NumberStyles.AllowHexSpecifier)
        TempChipVariant.LpEraseMode = Integer.Parse(tempSplittedLpModeNumbers(1), Globalization.NumberStyles.AllowHexSpecifier)
        TempChipVariant.LpBlankMode = Integer.Parse(tempSplittedLpModeNumbers(2), Globalization.NumberStyles.AllowHexSpecifier)
        TempChipVariant.LpProgMode = Integer.Parse(tempSplittedLpModeNumbers(3), Globalization.NumberStyles.AllowHexSpecifier)
        TempChipVariant.LpVerifyMode = Integer.Parse(tempSplittedLpModeNumbers(4), Globalization.NumberStyles.AllowHexSpecifier)
        TempChipVariant.LpProtMode = Integer.Parse(tempSplittedLpModeNumbers(5), Globalization.NumberStyles.AllowHexSpecifier)
        TempChipVariant.LpTestMode = Integer.Parse(tempSplittedLpModeNumbers(6), Globalization.NumberStyles.AllowHexSpecifier)
        TempChipVariant.LpIDMode = Integer.Parse(tempSplittedLpModeNumbers(7), Globalization.NumberStyles.AllowHexSpecifier)
        TempChipVariant.LpUnprotectMode = Integer.Parse(tempSplittedLpModeNumbers(8), Globalization.NumberStyles.AllowHexSpecifier)
        RetTempChip.ChipVariants.Add(TempChipVariant)

        ' Signature
        Dim TempSignatureDataTable As DataTable = mDb.GetDataTable("Select * FROM TempSignature WHERE TempChipVariantID = " & TempChipVariant.TempChipVariantID)
        ' The signature array grows one slot per row, so row order becomes index order.
        Dim ResultNextFreeSignaturIndex As Integer = 0
        For Each sSignatureRow As DataRow In TempSignatureDataTable.Rows
          Dim CS As New BxChipSignature(sSignatureRow.Item("Address"), sSignatureRow.Item("Data"), sSignatureRow.Item("Mask").ToString)
          If TempChipVariant.Signatures Is Nothing OrElse ResultNextFreeSignaturIndex > TempChipVariant.Signatures.GetUpperBound(0) Then
            ReDim Preserve TempChipVariant.Signatures(ResultNextFreeSignaturIndex)
          End If
          TempChipVariant.Signatures(ResultNextFreeSignaturIndex) = CS
          ResultNextFreeSignaturIndex += 1

        Next
      Next

      ' ChipMemory
      tempTable = mDb.GetDataTable("Select * FROM TempChipMemory WHERE TempChipID = " & TempChipID)
      For Each sRow As DataRow In tempTable.Rows
        Dim CM As New BxTempChipMemory
        CM.TempChipMemoryID = sRow.Item("TempChipMemoryID")
        CM.TempChipID = sRow.Item("TempChipID")
        ' Addresses pass through CInt, so stored values outside the Integer range overflow.
        CM.ChipFirstAddress = CInt(sRow.Item("ChipFirstAddress"))
        CM.ChipLastAddress = CInt(sRow.Item("ChipLastAddress"))
        CM.BitsPerAddress = sRow.Item("BitsPerAddress")
        CM.WordsPerPage = sRow.Item("WordsPerPage")
        RetTempChip.ChipMemories.Add(CM)
      Next

      Return RetTempChip
    End With

  End Function

  ''' <summary>
  ''' Storage is handed entirely to the accessor's SaveTempChipToDb; chips with an option name are
  ''' not saved.
  ''' </summary>
  Public Sub SaveToDb()
    If OptionName <> "" Then Exit Sub
    mDb.SaveTempChipToDb(Me)
  End Sub
#End Region

  ''' <summary>
  ''' Kinds of parameters accepted by AddParameter; the numeric values follow declaration order,
  ''' starting with NotUsed = 0.
  ''' </summary>
  Public Enum BxTempChipParameterType
    NotUsed = 0
    LpWav
    LpFpga
    SignatureCode0
    SignatureCode1
    SignatureCode2
    SignatureCode3
    ChipLastAddressH
    ChipFirstAddressL
    FuseColumns
    WordsPerPage
    WordCount
    BitsPerAddress
    DataWidth
    PinCount
    LpReadMode
    LpEraseMode
    LpBlankMode
    LpProgMode
    LpVerifyMode
    LpProtMode
    LpTestMode
    LpIDMode
    LpUnprotectMode
  End Enum

  ''' <summary>
  ''' Matches names exactly and case-sensitively. An unknown name appends a new variant built with
  ''' the chip's current ChipID, so ChipID should be set before new variants are created.
  ''' </summary>
  Public Sub SetCurrentVariant(ByVal VariantName As String)
    For Each sVariant In ChipVariants
      If VariantName = sVariant.Name Then
        CurrentChipVariant = sVariant
        Exit Sub
      End If
    Next
    Dim NewVariant As New BxTempChipVariant(ChipID, VariantName)
    ChipVariants.Add(NewVariant)
    CurrentChipVariant = NewVariant

  End Sub

  ''' <summary>
  ''' If no variant has this PackageID, the previously current variant stays in place and nothing is
  ''' created.
  ''' </summary>
  Public Sub SetCurrentVariant(ByVal PackageID As Integer)

    For Each sVariant In ChipVariants
      If PackageID = sVariant.PackageID Then
        CurrentChipVariant = sVariant
        Exit Sub
      End If
    Next
  End Sub

  ''' <summary>
  ''' Valid indices run from 0 to Count, and Count appends. With two memories, 0 or 1 selects, 2
  ''' appends a third and 3 throws.
  ''' </summary>
  Public Sub SetCurrentMemory(num As Integer)
    If num > ChipMemories.Count Then Throw New ArgumentOutOfRangeException("num", "memory index is too big")
    If num = ChipMemories.Count Then
      Dim newMemory As New BxTempChipMemory
      ChipMemories.Add(newMemory)
      CurrentChipMemory = newMemory
    Else
      CurrentChipMemory = ChipMemories.Item(num)
    End If

  End Sub
  ''' <summary>
  ''' The hex path lower-cases the value and removes every "0x" and every "h", so "0x1Fh" gives 31.
  ''' The decimal path rejects such markers and throws a FormatException.
  ''' </summary>
  Private Function GetHexValue(Value As String, IsAlwaysHexNumber As Boolean) As Integer
    If Value.ToLower.StartsWith("0x") Or IsAlwaysHexNumber Then
      Value = Value.ToLower.Replace("0x", "").Replace("h", "") ' 0x ausschneiden und 16-bit-überlauf auch
      Return Integer.Parse(Value, Globalization.NumberStyles.HexNumber)
    Else
      Return Integer.Parse(Value)
    End If
  End Function

  ''' <summary>
  ''' Compares path prefixes without regard to case; eprom and seeprom both map to 1, and unmatched
  ''' terms give 0, while "PLD\..." gives 8.
  ''' </summary>
  Private Function GetTechnologyID(term As String) As Integer
    Dim ret As Integer
    Select Case True
      Case term.ToLower.StartsWith("eprom\")
        ret = 1
      Case term.ToLower.StartsWith("flash\"), term.ToLower.StartsWith("fwh\")
        ret = 3
      Case term.ToLower.StartsWith("mpu\"), term.ToLower.StartsWith("microchip\"), term.ToLower.StartsWith("pic\")
        ret = 4
      Case term.ToLower.StartsWith("seeprom\")
        ret = 1
      Case term.ToLower.StartsWith("pld\")
        ret = 8
    End Select
    Return ret
  End Function

  ''' <summary>
  ''' Applies one parameter to the current variant or memory. It returns an empty string except when
  ''' WordCount replaces a different positive count, and then it returns a text with the old and new
  ''' counts.
  ''' </summary>
  Public Function AddParameter(ByVal ParameterType As BxTempChipParameterType, ByVal ParameterValue As Object) As String

    Dim ret As String = ""
    With CurrentChipVariant
      Select Case ParameterType
        Case BxTempChipParameterType.LpWav
            .UserWav = ParameterValue.ToString
            ' Each LpWav call overwrites TechnologyID, so the last one counts, while ChipIsPLD
            ' stays set once a PLD path has been seen.
            TechnologyID = GetTechnologyID(ParameterValue.ToString)
            If TechnologyID = 8 Then ChipIsPLD = True

        ' Only FPGAFile is changed here; TechnologyID and ChipIsPLD are left as they are.
        Case BxTempChipParameterType.LpFpga
          .FPGAFile = ParameterValue.ToString
          ' wenn ein Wav vorhanden und identisch ist dann nichts machen, wird als Technologie 8(PLD) geführt
          Dim ThisTechnologyID As Integer = GetTechnologyID(ParameterValue.ToString)

          ' wenn ein FPGA vorhanden und identisch ist dann
          If ThisTechnologyID <> TechnologyID AndAlso Not (ThisTechnologyID = 1 And TechnologyID = 8) Then
            If ThisTechnologyID = 1 And TechnologyID = 3 Then
              ' Uralt Eproms ohne WPM, die Daten vom eprom.fpga durch die Sql-Abfrage des NamesPreToken 0x laden.
            End If
          End If

        ' Mode values arriving here go through Number.ConvertToNumberFromHexOrDec, unlike the
        ' stored LpModeNumbers, which GetTempChip parses as plain hex.
        Case BxTempChipParameterType.LpReadMode
          .LpReadMode = Number.ConvertToNumberFromHexOrDec(ParameterValue.ToString)
        Case BxTempChipParameterType.LpEraseMode
          .LpEraseMode = Number.ConvertToNumberFromHexOrDec(ParameterValue.ToString)
        Case BxTempChipParameterType.LpBlankMode
          .LpBlankMode = Number.ConvertToNumberFromHexOrDec(ParameterValue.ToString)
        Case BxTempChipParameterType.LpProgMode
          .LpProgMode = Number.ConvertToNumberFromHexOrDec(ParameterValue.ToString)
        Case BxTempChipParameterType.LpVerifyMode
          .LpVerifyMode = Number.ConvertToNumberFromHexOrDec(ParameterValue.ToString)
        Case BxTempChipParameterType.LpProtMode
          .LpProtMode = Number.ConvertToNumberFromHexOrDec(ParameterValue.ToString)
        Case BxTempChipParameterType.LpTestMode
          .LpTestMode = Number.ConvertToNumberFromHexOrDec(ParameterValue.ToString)
        Case BxTempChipParameterType.LpIDMode
          .LpIDMode = Number.ConvertToNumberFromHexOrDec(ParameterValue.ToString)
        Case BxTempChipParameterType.LpUnprotectMode
          .LpUnprotectMode = Number.ConvertToNumberFromHexOrDec(ParameterValue.ToString)

        ' The exact upper-case literal NONE leaves the signature untouched; otherwise the code
        ' index 0 to 3 becomes the signature array index.
        Case BxTempChipParameterType.SignatureCode0
          If ParameterValue.ToString = "NONE" Then Exit Select
          .AddSignatureWord(0, GetHexValue(ParameterValue.ToString, True))
          ' "IsHex" = true, da die 0 im Sigcode0 von Chipnamen nicht als 0h also als hex angegebn aber steht als hex gewertet wird.
        Case BxTempChipParameterType.SignatureCode1
          If ParameterValue.ToString = "NONE" Then Exit Select
          .AddSignatureWord(1, GetHexValue(ParameterValue.ToString, True))
        Case BxTempChipParameterType.SignatureCode2
          If ParameterValue.ToString = "NONE" Then Exit Select
          .AddSignatureWord(2, GetHexValue(ParameterValue.ToString, True))
        Case BxTempChipParameterType.SignatureCode3
          If ParameterValue.ToString = "NONE" Then Exit Select
          .AddSignatureWord(3, GetHexValue(ParameterValue.ToString, True))

        ' The high word is multiplied in Long to avoid Integer overflow, and the low part is added
        ' next. "0x1" and "0xFFFF" give 131071, a count of 131072 from address 0. A second low
        ' part without a new high part adds to the previous total.
        Case BxTempChipParameterType.ChipLastAddressH
          TempLastMemoryAddress = CLng(GetHexValue(ParameterValue.ToString, False)) * 65536
        Case BxTempChipParameterType.ChipFirstAddressL
          TempLastMemoryAddress += GetHexValue(ParameterValue.ToString, False)
          CurrentChipMemory.ChipLastAddress = TempLastMemoryAddress
        ' The raw value is assigned by implicit conversion. The decrement acts on the last address
        ' set by ChipFirstAddressL, so repeated FuseColumns parameters lower it again.
        Case BxTempChipParameterType.FuseColumns
          CurrentChipMemory.WordsPerPage = ParameterValue
          CurrentChipMemory.ChipLastAddress -= 1  ' -1 because of PLD bug

        ' Skipped for PLD chips. A differing earlier value is first reset to -1, and the new value
        ' replaces it only if it is below a quarter of the memory size. For 0..8191 the limit is
        ' 2048, so 0x100 is kept while 4096 leaves -1.
        Case BxTempChipParameterType.WordsPerPage
          If Not ChipIsPLD Then
            If CurrentChipMemory.WordsPerPage > -1 AndAlso CurrentChipMemory.WordsPerPage <> GetHexValue(ParameterValue.ToString, False) Then CurrentChipMemory.WordsPerPage = -1
            Dim TempWordsPerPage As Integer = GetHexValue(ParameterValue.ToString, False)
            If (NamePreToken & Name) <> "FM25L256" Then ' wegen der fehlerhaften Angabe in der Datenquelle
              If Not (TempWordsPerPage >= (CurrentChipMemory.ChipLastAddress - CurrentChipMemory.ChipFirstAddress + 1) / 4) Then CurrentChipMemory.WordsPerPage = TempWordsPerPage
            End If
          End If

        ' A fresh memory has a count of 0, so the first WordCount never reports. The setter moves
        ' the last address, so first 0 and count 32768 give last address 32767.
        Case BxTempChipParameterType.WordCount
          If CurrentChipMemory.MemoryWordCount > 0 And CurrentChipMemory.MemoryWordCount <> CInt(ParameterValue) Then ret = " WordCount old: " & CurrentChipMemory.MemoryWordCount & " new: " & ParameterValue.ToString
          CurrentChipMemory.MemoryWordCount = CInt(ParameterValue)

        Case BxTempChipParameterType.BitsPerAddress
          ' The Object value is assigned by implicit conversion, with no range check.
          CurrentChipMemory.BitsPerAddress = ParameterValue

        Case BxTempChipParameterType.DataWidth
          ' PLD chips always get 1, so LpWav must come first. Otherwise only the masks 0x00ff and
          ' 0xffff map to 8 and 16 bits, and other strings leave the width unchanged.
          If ChipIsPLD Then
            CurrentChipMemory.BitsPerAddress = 1
          Else
            Select Case ParameterValue.ToString.ToLower
              Case "0x00ff" : CurrentChipMemory.BitsPerAddress = 8
              Case "0xffff" : CurrentChipMemory.BitsPerAddress = 16
            End Select
          End If

        Case BxTempChipParameterType.PinCount
          ' PinCount must be set before FindOutChipVariantID, because the query uses it; the
          ' package is then looked up by variant name and pin count.
          CurrentChipVariant.PinCount = ParameterValue
          CurrentChipVariant.FindOutChipVariantID()
          CurrentChipVariant.PackageID = mDb.GetPackageID(CurrentChipVariant.Name, CurrentChipVariant.PinCount)


        Case BxTempChipParameterType.NotUsed
          ' nothing to do

      End Select
    End With
    Return ret
  End Function
End Class

''' <summary>
''' One memory region of a temporary chip, addressed by an inclusive first and last address.
''' </summary>
Public Class BxTempChipMemory
  Public TempChipMemoryID As Integer
  Public TempChipID As Integer
  Public Name As String
  Public ChipFirstAddress As Long = 0
  ''' <summary>
  ''' The defaults form an empty range with a count of 0; a value of -1 in BitsPerAddress or
  ''' WordsPerPage is what the AddParameter checks treat as not yet set.
  ''' </summary>
  Public ChipLastAddress As Long = -1
  Public BitsPerAddress As Integer = -1
  Public mWordsPerPage As Integer = -1
  Private mDb As DBAccess = DBAccess.GetInstance(Database.DataBaseEnum.ChipDb)

  ''' <summary>
  ''' The count is not stored but derived from the inclusive range, so 0..1023 gives 1024; setting
  ''' it keeps the first address and moves the last.
  ''' </summary>
  Public Property MemoryWordCount() As Long
    Get
      Return ChipLastAddress - ChipFirstAddress + 1
    End Get
    Set(value As Long)
      ChipLastAddress = ChipFirstAddress + value - 1
    End Set
  End Property
  Public Property WordsPerPage() As Integer
    Get
      Return mWordsPerPage
    End Get
    Set(ByVal value As Integer)
      mWordsPerPage = value
    End Set
  End Property
End Class
''' <summary>
''' One package variant of a temporary chip, with its signature words, programming-mode numbers and
''' database IDs.
''' </summary>
Public Class BxTempChipVariant
  Public TempChipVariantID As Integer
  Public TempChipID As Integer
  Public Name As String
  Public ChipVariantID As Integer = BxConst.InvalidChipVariantID
  Public PinConnectID As Integer = -1
  Public PackageID As Integer = -1
  Public PinCount As Integer
  Public Signatures() As Hardware.BxChipSignature
  Public FPGAFile As String
  Public UserWav As String
  Public LpReadMode As Integer
  Public LpEraseMode As Integer
  Public LpBlankMode As Integer
  Public LpProgMode As Integer
  Public LpVerifyMode As Integer
  Public LpProtMode As Integer
  Public LpTestMode As Integer
  Public LpIDMode As Integer
  Public LpUnprotectMode As Integer
  ''' <summary>
  ''' Fixed at construction, so a later change of the owning chip's ChipID does not reach existing
  ''' variants.
  ''' </summary>
  Private mChipID As Integer = -1
  Private mDb As DBAccess = DBAccess.GetInstance(Database.DataBaseEnum.ChipDb)
  Public Sub New(ChipID As Integer, VariantName As String)
    MyBase.New()
    mChipID = ChipID
    Name = VariantName
  End Sub
  ''' <summary>
  ''' Indices beyond the array grow it, leaving skipped slots empty. A new slot gets a signature
  ''' whose address equals its index and whose mask is empty, while an existing slot only has its
  ''' data replaced.
  ''' </summary>
  Public Sub AddSignatureWord(ByVal Number As Integer, ByVal Value As Integer)
    If Signatures Is Nothing OrElse Number > Signatures.GetUpperBound(0) Then
      ReDim Preserve Signatures(Number)
      Signatures(Number) = New BxChipSignature(Number, Value, "")
    Else
      Signatures(Number).Data = Value
    End If
  End Sub

  Private Sub AddSignatureAddress(ByVal Number As Integer, ByVal Address As Integer)
    If Number > Signatures.GetUpperBound(0) Then ReDim Preserve Signatures(Number)
    Signatures(Number).Address = Address
  End Sub

  ''' <summary>
  ''' Finds the variant ID for this chip's ID and pin count whose package name contains the variant
  ''' name, with single quotes doubled for the LIKE pattern.
  ''' </summary>
  Public Sub FindOutChipVariantID()
    Dim QueryText As String = "SELECT ChipVariantID From ChipVariant, Package "
    QueryText &= " WHERE ChipID = " & mChipID
    QueryText &= "   AND ChipVariant.PackageID = Package.PackageID"
    QueryText &= "   AND Package.PinCount = " & PinCount
    QueryText &= "   AND Package.Name LIKE '%" & Replace(Name, "'", "''") & "%'"

    ChipVariantID = mDb.GetDataInteger(QueryText, True)
  End Sub

End Class
End Namespace
