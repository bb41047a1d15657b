' Wraps one SqLiteDb per DataBaseEnum value in a cached DBAccess object and builds the
' programmer's chip, adapter and package queries on top of it. Callers get an instance from
' GetInstance, which reuses the cached object for the same database. Every query then runs through
' that instance's mSqLiteDb, either directly or through the thin GetData and Execute wrappers.
' Most lookups splice IDs or quote-doubled strings into SQL text and fall back to 0, 8, an empty
' string or False when a guard fails or no row is found. GetChipParameterArray merges chip memory
' data and ChipMethodParameter rows into the byte block for a programmer, and uses
' GetWaitTimeBytes to encode delays.
#Region " Imports "

Imports Bridalio.Database
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.Number

Imports System.Collections.ObjectModel
Imports System.Text

#End Region

Namespace Hardware

''' <summary>
''' The private constructor means instances come only from GetInstance. Each one keeps the database
''' kind it was created for, its SqLiteDb, and a list of package names that GetPackageID could not
''' resolve.
''' </summary>
Public Class DBAccess

    ''' <summary>
    ''' Shared cache that GetInstance fills with one entry per DataBaseEnum value requested. It
    ''' stays Nothing until DBAccessCollection is first read.
    ''' </summary>
    Private Shared mDBAccess As Collection(Of DBAccess)
    ''' <summary>
    ''' Creates the cache lazily, so every shared access must go through this property rather than
    ''' the field.
    ''' </summary>
    Private Shared ReadOnly Property DBAccessCollection() As Collection(Of DBAccess)
        Get
            If mDBAccess Is Nothing Then
                mDBAccess = New Collection(Of DBAccess)()
            End If
            Return mDBAccess
        End Get
    End Property

    ''' <summary>
    ''' Private so that callers cannot bypass the per-database cache in GetInstance.
    ''' </summary>
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Scans the cache for an instance with a matching DataBaseType and returns it. Only when none
    ''' exists does it create one, register it and bind it to SqLiteDb.GetInstance for that
    ''' database. Repeated calls with the same value therefore share one object and its NotFound
    ''' list.
    ''' </summary>
    Public Shared Function GetInstance(ByVal DataBase As DataBaseEnum) As DBAccess

        Dim CompareDBAccessFile As DBAccess
        Dim DBAccessFile As DBAccess
        For Each CompareDBAccessFile In DBAccessCollection
            If CompareDBAccessFile.DataBaseType = DataBase Then
                Return CompareDBAccessFile
            End If
        Next

        ' The new object is added to the cache before its fields are set. These are plain
        ' assignments, so the entry is complete by the time the function returns.
        DBAccessFile = New DBAccess()
        DBAccessCollection.Add(DBAccessFile)
        DBAccessFile.mDataBase = DataBase
        ' The second argument passed to SqLiteDb.GetInstance is False for every instance created
        ' here.
        DBAccessFile.mSqLiteDb = SqLiteDb.GetInstance(DataBase, False)
        Return DBAccessFile
    End Function

    Private mSqLiteDb As SqLiteDb
    Private mDataBase As DataBaseEnum = DataBaseEnum.NotSpecified

    ''' <summary>
    ''' Friend so that GetInstance can compare cached entries against the requested database. It
    ''' reads NotSpecified only on an object whose fields have not been set yet.
    ''' </summary>
    Friend ReadOnly Property DataBaseType As DataBaseEnum
        Get
            Return mDataBase
        End Get
    End Property

    Public ReadOnly Property DataBase As SqLiteDb
        Get
            Return mSqLiteDb
        End Get
    End Property

#Region " GetData Methods"

    ''' <summary>
    ''' The GetData and Execute wrappers pass their arguments unchanged to mSqLiteDb, so their null
    ''' and empty-result behaviour is whatever SqLiteDb does.
    ''' </summary>
    Public Function GetDataTable(ByVal sql As String) As DataTable
        Return mSqLiteDb.GetDataTable(sql)

    End Function

    Public Function GetDataBaseDateString() As String
        Return mSqLiteDb.GetDbDateString()
    End Function

    ''' <summary>
    ''' The optional flag is passed through, and most lookups below call this with True.
    ''' </summary>
    Public Function GetDataString(ByVal sql As String, Optional ByVal ReplaceNothingByEmptyString As Boolean = False) As String
        Return mSqLiteDb.GetDataString(sql, ReplaceNothingByEmptyString)
    End Function

    Public Function GetDataInteger(ByVal sql As String, Optional ByVal ReplaceNothingByMinus1 As Boolean = False) As Integer
        Return mSqLiteDb.GetDataInteger(sql, ReplaceNothingByMinus1)
    End Function

    Public Function GetDataDouble(ByVal sql As String, Optional ByVal ReplaceNothingByMinus1 As Boolean = False) As Double
        Return mSqLiteDb.GetDataDouble(sql, ReplaceNothingByMinus1)
    End Function

#End Region

#Region " Execute Methods "

    Public Sub ExecuteSqlStatement(ByVal sql As String)
        mSqLiteDb.ExecuteSqlStatement(sql)
    End Sub
    Public Sub Update(ByVal table As DataTable)
        mSqLiteDb.Update(table)
    End Sub

    ''' <summary>
    ''' Shared and independent of the database. It appends a row built by NewRow, so column defaults
    ''' from the table schema apply.
    ''' </summary>
    Public Shared Sub AddRow(ByVal table As DataTable)

        ' A Nothing table is silently ignored instead of raising an error.
        If table Is Nothing Then
        Else
            table.Rows.Add(table.NewRow())
        End If

    End Sub

#End Region


#Region " List Methods "

    ''' <summary>
    ''' Rebuilds the Autodetection table from scratch by deleting every row and then inserting the
    ''' current selection. Running it twice gives the same contents rather than duplicates.
    ''' </summary>
    Public Sub RefreshAutoDetectionList()

        Dim BracketRegex As New System.Text.RegularExpressions.Regex("\s*\([^)]*\)")
        Dim sql As String

        sql = "DELETE FROM Autodetection"
        ExecuteSqlStatement(sql)

        ' Selects programmer support rows whose chip has a name containing 'Autodetect', whose
        ' manufacturer is named 'Intern', and whose support state is marked Usable = 1. Rows come
        ' out sorted by chip name.
        sql = "INSERT INTO Autodetection"
        sql &= "  SELECT ps.ProgrammerID AS ProgrammerID, ps.HardwareVersion, cv.ChipVariantID, cn.Name, c.ChipID, "
        ' The pin count comes from the chip variant's own package when the adapter has no socket
        ' package (SocketPackageID = 0). Otherwise it comes from the adapter's socket package.
        sql &= "         CASE WHEN a.SocketPackageID = 0 THEN cp.PinCount ELSE asp.PinCount END,"
        sql &= "          ps.MinFirmwareVersion"
        sql &= "  FROM Chip c, ChipName cn, ChipVariant cv, Manufacturer m, Progsupport ps, SupportState ss, Adapter a, Package asp, Package cp"
        sql &= " WHERE c.ManufacturerID = m.ManufacturerID"
        sql &= "   AND c.ChipID = cv.ChipID"
        sql &= "   AND c.ChipID = cn.ChipID"
        sql &= "   AND cn.Name LIKE '%Autodetect%'"
        sql &= "   AND m.Name = 'Intern'"
        sql &= "   AND cv.ChipVariantID = ps.ChipVariantID "
        sql &= "   AND ps.SupportStateID = ss.SupportStateID"
        sql &= "   AND ss.Usable = 1"
        sql &= "   AND ps.AdapterID = a.AdapterID "
        sql &= "   AND cv.PackageID = cp.PackageID "
        ' Ties the asp alias to exactly one package row in both cases. Without the SocketPackageID
        ' = 0 branch, adapters with no socket package would drop out. Without the fixed PackageID
        ' in that branch, they would cross-join with every package.
        sql &= "   AND (a.SocketPackageID = asp.PackageID OR (a.SocketPackageID = 0 AND asp.PackageID = 8))"
        sql &= " ORDER BY cn.Name"

        ExecuteSqlStatement(sql)

    End Sub

    ''' <summary>
    ''' Rebuilds ChipFullNameList, then moves parenthesised parts of the generated names to the end,
    ''' and finally shows a message box. The method therefore needs an interactive UI context.
    ''' </summary>
    Public Sub RefreshChipFullNameList()

        Dim BracketRegex As New System.Text.RegularExpressions.Regex("\s*\([^)]*\)")
        Dim sql As String

        sql = "DELETE FROM ChipFullNameList "
        ExecuteSqlStatement(sql)

        ' Each full name joins the manufacturer name, an optional per-variant pre-token (the LEFT
        ' OUTER JOIN with coalesce turns a missing pre-token into ''), the chip's NamePreToken,
        ' the chip name and the variant-list name. All '-' and '/' characters are then removed.
        ' For example, manufacturer 'AB', chip name 'X-1' and variant 'P/N' give 'ABX1PN' when
        ' there is no pre-token.
        sql = "INSERT INTO ChipFullNameList SELECT DISTINCT v.ChipVariantID AS ChipVariantID, replace(replace(m.Name || coalesce(pnt.Name, '') || NamePreToken || cn.Name || vl.Name, '-', ''), '/', '')      AS ChipFullName, c.TechnologyID, c.ManufacturerID, c.ChipID, cn.NameID FROM Manufacturer m, Chip c, ChipName cn, ChipVariant v, ChipVariantList vl LEFT OUTER JOIN ChipVariantNamePreToken pnt ON v.ChipVariantID = pnt.ChipVariantID WHERE c.ChipID = v.ChipID AND c.ChipID = cn.ChipID AND m.ManufacturerID = c.ManufacturerID AND v.ChipVariantID = vl.ChipVariantID ORDER BY ChipFullName"
        ExecuteSqlStatement(sql)

        ' Only entries whose chip name contains a parenthesised part need the reordering below.
        sql = "SELECT * FROM ChipFullNameList cl, ChipName cn WHERE cn.ChipID = cl.ChipID AND cn.NameID = cl.ChipNameID AND cn.Name LIKE '%(%)%'"

        Dim dt As DataTable
        Dim dr As DataRow

        dt = GetDataTable(sql)
        ' The table is read before the transaction starts. All UPDATEs are then committed
        ' together, so other readers never see a half-converted list.
        mSqLiteDb.StartTransaction()

        Dim Count As Integer = 0

        For Each dr In dt.Rows
            Dim s As String = dr("ChipFullName").ToString
            ' The pattern matches optional whitespace followed by '(' and everything up to the
            ' next ')'. Match finds the first such group.
            Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(s, "\s*\([^)]*\)")
            ' Replace removes every bracket group, and the first group found is appended. For
            ' example, 'ABFOO (X)V1' becomes 'ABFOOV1 (X)'.
            If m.Value <> "" Then
                s = System.Text.RegularExpressions.Regex.Replace(s, "\s*\([^)]*\)", "") & m.Value
            End If
            ' The row is identified by its old full name together with ChipVariantID. Single
            ' quotes are doubled in both names so that they survive inside the SQL string
            ' literals.
            sql = "UPDATE ChipFullNameList SET ChipFullName = '" & Replace(s, "'", "''") & "' WHERE ChipFullName = '" & Replace(dr("ChipFullName").ToString, "'", "''") & "' AND ChipVariantID = " & dr("ChipVariantID").ToString
            ExecuteSqlStatement(sql)
            Count += 1
        Next

        mSqLiteDb.CommitTransaction()

        MsgBox("Chip list updated!")

    End Sub

    ''' <summary>
    ''' Returns the manufacturer name of the first joined row, or an empty string when the variant
    ''' ID matches nothing.
    ''' </summary>
    Public Function GetManufacturerNameStringFromChipVariantID(ByVal ChipVariantID As Integer) As String

        Dim dt As DataTable
        Dim dr As DataRow
        Dim sql As String
        Dim Str As String

        Str = ""
        sql = " SELECT Manufacturer.Name AS MName " &
                " FROM Chip, ChipVariant, Manufacturer " &
                " WHERE Chip.ChipID = ChipVariant.ChipID AND " &
                "       Chip.ManufacturerID = Manufacturer.ManufacturerID AND " &
                "       ChipVariant.ChipVariantID = " & ChipVariantID
        dt = GetDataTable(sql)

        For Each dr In dt.Rows
            Str = dr("MName").ToString
            Exit For
        Next

        Return Str

    End Function

    ''' <summary>
    ''' Resolves the chip first, so all names of the parent chip are listed, not just those of the
    ''' variant.
    ''' </summary>
    Public Function GetChipNameListFromChipVariantID(ByVal chipVariantID As Integer, ByVal WithNamePreToken As Boolean) As String
        Return GetChipNameListFromChipID(GetChipIDFromChipVariantID(chipVariantID), WithNamePreToken)
    End Function

    ''' <summary>
    ''' With WithNamePreToken, each name is prefixed by the chip's NamePreToken through SQL
    ''' concatenation.
    ''' </summary>
    Public Function GetChipNameListFromChipID(ByVal chipID As Integer, ByVal WithNamePreToken As Boolean) As String

        Dim DataTable As DataTable
        If WithNamePreToken Then
            DataTable = GetDataTable("SELECT NamePreToken || Name AS Name FROM Chip c, ChipName cn WHERE c.ChipID = cn.ChipID AND c.ChipID = " & chipID)
        Else
            DataTable = GetDataTable("SELECT Name AS Name FROM Chip c, ChipName cn WHERE c.ChipID = cn.ChipID AND c.ChipID = " & chipID)
        End If

        ' Builds a comma-and-space separated list in row order. For example, rows 'A' and 'B' give
        ' 'A, B', and no rows give ''.
        Dim ChipNameList As String = ""
        Dim IsFirstItem As Boolean = True
        For Each DataRow As DataRow In DataTable.Rows
            If Not IsFirstItem Then
                ChipNameList &= ", "
            End If
            ChipNameList &= DataRow("Name").ToString
            IsFirstItem = False
        Next

        Return ChipNameList

    End Function

    Public Function GetManufacturerName(ByVal ManufacturerID As Integer) As String
        ' Passes True to GetDataString, so a missing manufacturer is handed on with that flag set
        ' rather than the default.
        Return GetDataString("SELECT Name FROM Manufacturer WHERE ManufacturerID = " & ManufacturerID, True)
    End Function

    ''' <summary>
    ''' The same quote-doubled text is compared with Name, LpName and DioName. LIKE without added
    ''' wildcards compares the whole value, but any '%' or '_' in the input still acts as a
    ''' wildcard.
    ''' </summary>
    Public Function GetManufacturerIDFromAnyName(ByVal Name As String) As Integer
        Return GetDataInteger("SELECT ManufacturerID FROM Manufacturer WHERE Name LIKE '" & Replace(Name, "'", "''") & "' OR LpName LIKE '" & Replace(Name, "'", "''") & "' OR DioName LIKE '" & Replace(Name, "'", "''") & "'", True)
    End Function
    Public Function GetManufacturerIDFromLpName(ByVal LpName As String) As Integer
        Return GetDataInteger("SELECT ManufacturerID FROM Manufacturer WHERE LpName LIKE '" & Replace(LpName, "'", "''") & "'", True)
    End Function

    ''' <summary>
    ''' Unlike the manufacturer lookups, the input is wrapped in '%', so any technology whose name
    ''' contains it matches.
    ''' </summary>
    Public Function GetTechnologyID(ByVal Technology As String) As Integer
        Return GetDataInteger("SELECT TechnologyID FROM Technology WHERE Name LIKE '%" & Replace(Technology, "'", "''") & "%'", True)
    End Function

    Public Function GetChipIDFromChipVariantID(ByVal ChipVariantID As Integer) As Integer
        Return GetDataInteger("SELECT ChipID FROM ChipVariant WHERE ChipVariantID = " & ChipVariantID, True)
    End Function

    ''' <summary>
    ''' True when the chip has at least one ChipMemory row with MemoryIsOTP = 0.
    ''' </summary>
    Public Function CheckIfNonOTPMemoryAreaAvailable(ChipID As Integer) As Boolean
        Dim dt As DataTable = GetDataTable("SELECT * FROM ChipMemory WHERE ChipID = " & ChipID & " AND MemoryIsOTP = 0")
        Return dt.Rows.Count <> 0
    End Function

#End Region

#Region " Chip Methods "

    ''' <summary>
    ''' Computes the size of the first memory by ChipMemoryID only; any other memories are ignored.
    ''' For example, addresses 0 to 0x7FFF at 8 bits give 32768 * 8 / 8 = 32768. The '/' operator
    ''' divides as floating point and the result is rounded into the Integer.
    ''' </summary>
    Public Function GetChipBytesFromChipVariantID(ByVal ChipVariantID As Integer) As Integer

        Dim sql As String
        Dim dt As DataTable
        Dim Bytes As Integer
        Dim ChipFirstAddress As Long
        Dim ChipLastAddress As Long
        Dim BitsPerAddress As Long

        'Liste mit Speicherbereichen 
        sql = " SELECT * " &
  "   FROM Chip c, ChipVariant cv, ChipMemory cmem" &
  "  WHERE c.ChipID = cv.ChipID " &
  "    AND c.ChipID = cmem.ChipID " &
  "    AND cv.ChipVariantID = " & ChipVariantID &
  "  ORDER BY cmem.ChipMemoryID"

        dt = GetDataTable(sql)

        ' A variant with no memory rows reports 0 bytes.
        If dt.Rows.Count = 0 Then
            Bytes = 0
        Else
            ChipFirstAddress = dt.Rows(0).Item("ChipFirstAddress")
            ChipLastAddress = dt.Rows(0).Item("ChipLastAddress")
            BitsPerAddress = dt.Rows(0).Item("BitsPerAddress")
            Bytes = (ChipLastAddress - ChipFirstAddress + 1) * BitsPerAddress / 8
        End If

        Return Bytes

    End Function

    ''' <summary>
    ''' Describes every memory of the variant in ChipMemoryID order and returns '' when there are
    ''' none. Each size passes through BxByteNumberString with the localized byte word, and entries
    ''' are separated by ', '.
    ''' </summary>
    Public Function GetChipMemoriesAndByteString(ByVal ChipVariantID As Integer) As String

        Dim sql As String
        Dim dt As DataTable
        Dim dr As DataRow
        Dim ChipFirstAddress As Long
        Dim ChipLastAddress As Long
        Dim BitsPerAddress As Long
        Dim Bytes As Long
        Dim Index As Long
        Dim Text As StringBuilder = New StringBuilder()

         sql = " SELECT * " &
    "   FROM Chip c, ChipVariant cv, ChipMemory cmem" &
    "  WHERE c.ChipID = cv.ChipID " &
    "    AND c.ChipID = cmem.ChipID " &
    "    AND cv.ChipVariantID = " & ChipVariantID &
    "  ORDER BY cmem.ChipMemoryID"

        dt = GetDataTable(sql)

        If dt.Rows.Count = 0 Then
            Return ""
        End If

        For Each dr In dt.Rows
            ChipFirstAddress = dr("ChipFirstAddress")
            ChipLastAddress = dr("ChipLastAddress")
            BitsPerAddress = dr("BitsPerAddress")
            ' A 16-bit memory whose DataMaskAnd is 0xFF is counted as 8 bits wide. So 1024
            ' addresses give 1024 bytes instead of 2048.
            If CLng(dr("DataMaskAnd")) = &HFF AndAlso CLng(dr("BitsPerAddress")) = 16 Then BitsPerAddress = 8
            ' Here '\' is integer division, so any fractional byte count is truncated.
            Bytes = (ChipLastAddress - ChipFirstAddress + 1) * BitsPerAddress \ 8

            ' Memory names are printed only when the chip has more than one memory.
            If dt.Rows.Count > 1 Then
                Text.Append(StringProvider.WithColon(dr("Name1").ToString))
            End If
            ' GetNumberString receives the size in bits (Bytes * 8) and is asked for the
            ' bytes-with-bits-in-parentheses format.
            Text.Append(String.Format(BxByteNumberString.GetNumberString(Bytes * 8, BxByteNumberString.ByteNumberStringFormat.BytesWithBitsInParenthesis, True), StringProvider.Strings.Common.Byte_))
            ' Index starts at 0, so no separator follows the last memory.
            If Index < dt.Rows.Count - 1 Then Text.Append(", ")
            Index += 1
        Next

        Return Text.ToString()

    End Function

    ''' <summary>
    ''' Decides whether a programmer job has a usable method for this variant. The job maps to a
    ''' column prefix; the suffix is 'CodeSnippetID' or 'ID' depending on ForCodeSnippetProgrammer.
    ''' The column is looked up on Chip for signature jobs and on ChipMemory for all others, and
    ''' must point to a snippet or method whose name does not contain 'not supported'.
    ''' </summary>
    Public Function GetFunctionIsSupported(ByVal ChipVariantID As Integer, ByVal programmerJob As BxProgrammerJob, ByVal ProgrammerModel As BxDeviceModel, ForCodeSnippetProgrammer As Boolean) As Boolean

        Dim sql As String
        Dim dt As DataTable
        Dim dr As DataRow
        Dim Name As String

        ' Several jobs share one column. For example, VerifyChip and CheckChipIsEmpty are judged
        ' by the ReadChip method, and ProgramAfterVerify by the ProgramChip method.
        Select Case programmerJob
            Case BxProgrammerJob.ReadSignatur, BxProgrammerJob.WaitForChipInserted, BxProgrammerJob.WaitForChipRemoved
                Name = "ReadSig"
            Case BxProgrammerJob.ReadChip, BxProgrammerJob.CheckChipIsEmpty, BxProgrammerJob.VerifyChip
                Name = "ReadChip"
            Case BxProgrammerJob.ProgramChip, BxProgrammerJob.ProgramAfterVerify
                Name = "ProgramChip"
            Case BxProgrammerJob.EraseChip
                Name = "EraseChip"
            Case BxProgrammerJob.ProtectChip
                Name = "ProtectChip"
            Case BxProgrammerJob.UnprotectChip
                Name = "UnprotectChip"
            Case BxProgrammerJob.ReadChipOptions, BxProgrammerJob.VerifyChipOptions
                Name = "ReadChipOptions"
            ' Jobs outside this mapping need no chip-specific method and are reported as supported
            ' without querying.
            Case Else
                Return True
        End Select

        ' For example, ProgramChip with ForCodeSnippetProgrammer builds 'ProgramChipCodeSnippetID'
        ' and compares cmem.ProgramChipCodeSnippetID with cs.CodeSnippetID.
        If ForCodeSnippetProgrammer Then
            Name = Name & "CodeSnippetID"
            ' Signature reading is stored per chip rather than per memory, so the ChipMemory table
            ' is left out of the join in this case.
            If Name = "ReadSigCodeSnippetID" Then
                sql = " SELECT *" &
  "   FROM Chip c, ChipVariant cv, CodeSnippet cs" &
  " WHERE c.ChipID = cv.ChipID " &
  "   AND cv.ChipVariantID = " & ChipVariantID &
  "   AND c." & Name & " = cs.CodeSnippetID " &
  "   AND cs.name NOT LIKE '%not supported%'"
            Else
                sql = " SELECT *" &
"   FROM Chip c, ChipVariant cv, ChipMemory cmem, CodeSnippet cs" &
" WHERE c.ChipID = cv.ChipID " &
"   AND c.ChipID = cmem.ChipID " &
"   AND cv.ChipVariantID = " & ChipVariantID &
"   AND cmem." & Name & " = cs.CodeSnippetID " &
"   AND cs.name NOT LIKE '%not supported%'"
            End If
        Else
            Name = Name & "ID"
            If Name = "ReadSigID" Then
                sql = " SELECT *" &
  "   FROM Chip c, ChipVariant cv, ChipMethod cm" &
  " WHERE c.ChipID = cv.ChipID " &
  "   AND cv.ChipVariantID = " & ChipVariantID &
  "   AND c." & Name & " = cm.MethodID " &
  "   AND cm.name NOT LIKE '%not supported%'"
            Else
                sql = " SELECT *" &
  "   FROM Chip c, ChipVariant cv, ChipMethod cm, ChipMemory cmem" &
  " WHERE c.ChipID = cv.ChipID " &
  "   AND c.ChipID = cmem.ChipID " &
  "   AND cv.ChipVariantID = " & ChipVariantID &
  "   AND cmem." & Name & " = cm.MethodID " &
  "   AND cm.name NOT LIKE '%not supported%'"
            End If
        End If
        dt = GetDataTable(sql)

        If dt.Rows.Count = 0 Then
            Return False
        End If

        ' For UsbChipProgrammer, any matching row makes ProtectChip unsupported. ReadSignatur is
        ' rejected when any method name contains 'sequence', 'lpc' or '16 bit' (case-insensitive).
        ' Other jobs, including WaitForChipInserted, which shares the ReadSig column, skip these
        ' checks.
        If ProgrammerModel = BxDeviceModel.UsbChipProgrammer Then
            For Each dr In dt.Rows
                Dim chipMethodName = dr("Name1").ToString
                If programmerJob = BxProgrammerJob.ProtectChip Then
                    Return False
                ElseIf programmerJob = BxProgrammerJob.ReadSignatur Then
                    If chipMethodName.ToLower.Contains("sequence") Then Return False
                    If chipMethodName.ToLower.Contains("lpc") Then Return False
                    If chipMethodName.ToLower.Contains("16 bit") Then Return False
                End If
            Next
        End If

        Return True

    End Function

    ''' <summary>
    ''' Looks up the SupportState.Usable value for this variant, programmer and hardware version.
    ''' The version string is converted with BxUsbDeviceUtilities.GetVersionInteger so that it
    ''' matches the stored HardwareVersion.
    ''' </summary>
    Public Function GetChipVariantIsSupportedByProgrammer(ByVal ChipVariantID As Integer, ByVal ProgrammerID As Integer, ByVal ProgrammerHardwareVersion As String) As Boolean

        Dim UsableValue As String = GetDataString(" SELECT Usable" &
  "   FROM ChipVariant v, Progsupport ps, SupportState ss" &
  "  WHERE v.ChipVariantID = ps.ChipVariantID " &
  "   AND v.ChipVariantID = " & ChipVariantID &
  "   AND ps.SupportStateID = ss.SupportStateID" &
  "   AND ps.ProgrammerID  = " & ProgrammerID &
  "   AND ps.HardwareVersion  = " & BxUsbDeviceUtilities.GetVersionInteger(ProgrammerHardwareVersion), True)
        ' When test and debug features are allowed, any Usable value of 1 or more counts as
        ' supported. Otherwise only exactly 1 does.
        If GlobalProgrammerSettings.AllowTestAndDebugFeatures Then
            Return BxValPlus(UsableValue) >= 1
        Else
            Return BxValPlus(UsableValue) = 1
        End If
    End Function

#End Region

#Region " ProgrammerAndAdapter Methods "

    Public Function GetProgrammerPins(ByVal ProgrammerID As Integer) As Integer

    Return GetDataInteger("SELECT SocketPins FROM Programmer WHERE ProgrammerID = " & ProgrammerID, True)

    End Function

    ''' <summary>
    ''' IDs at or below BxConst.InvalidChipVariantID return 0 without running a query. The same
    ''' guard is used in the next two methods.
    ''' </summary>
    Public Function GetChipVariantPinConnectPinCount(ByVal ChipVariantID As Integer) As Integer

        If ChipVariantID > BxConst.InvalidChipVariantID Then
            Return GetDataInteger("SELECT PinCount FROM PinConnection p, ChipVariant v WHERE p.PinConnectID = v.PinConnectID AND v.ChipVariantID = " & ChipVariantID, True)
        Else
            Return 0
        End If

    End Function

    Public Function GetChipVariantPinCount(ByVal ChipVariantID As Integer) As Integer

        If ChipVariantID > BxConst.InvalidChipVariantID Then
            Return GetDataInteger("SELECT PinCount FROM ChipVariant cv, Package p WHERE cv.PackageID = p.PackageID AND cv.ChipVariantID = " & ChipVariantID, True)
        Else
            Return 0
        End If

    End Function

    Public Function GetChipVariantPositionPin1(ByVal ChipVariantID As Integer) As Integer

        If ChipVariantID > BxConst.InvalidChipVariantID Then
            Return GetDataInteger("SELECT PositionPin1 FROM PinConnection p, ChipVariant v WHERE p.PinConnectID = v.PinConnectID AND v.ChipVariantID = " & ChipVariantID, True)
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Prefers the pin count of the adapter socket package registered for this variant and
    ''' programmer. If that lookup gives no positive count, it falls back to the variant's own
    ''' package pin count. A non-positive ProgrammerID returns 0.
    ''' </summary>
    Public Function GetChipVariantAdapterSocketPins(ByVal ChipVariantID As Integer, ByVal ProgrammerID As Integer) As Integer

        Dim AdapterPins As Integer

        If ChipVariantID > BxConst.InvalidChipVariantID And ProgrammerID > 0 Then
            AdapterPins = GetDataInteger("SELECT PinCount FROM ProgSupport ps, Adapter a, Package p WHERE ps.ChipVariantID = " & ChipVariantID & " AND ps.ProgrammerID = " & ProgrammerID & " AND ps.AdapterID = a.AdapterID AND a.SocketPackageID = p.PackageID", True)
            If AdapterPins > 0 Then
                Return AdapterPins
            Else
                Return GetChipVariantPinCount(ChipVariantID)
            End If
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' The parameter is matched against cs.ChipID. The result is True when any special option of
    ''' that chip has a name containing 'real time clock'.
    ''' </summary>
    Public Function GetChipVariantRealTimeClockSupported(ByVal ChipID As Integer) As Boolean

        Dim sql As String
        Dim dt As DataTable

        sql = "SELECT * FROM ChipSpecialOptions cs, ChipSpecialOption cso"
        sql &= "       WHERE cs.ChipID = " & ChipID
        sql &= "         AND cs.ChipSpecialOptionID = cso.ChipSpecialOptionID"
        sql &= "         AND cso.Name LIKE '%real time clock%'"

        dt = GetDataTable(sql)
        Return dt.Rows.Count > 0

    End Function

    ''' <summary>
    ''' Negative connection IDs return 0 without a query. The same holds for
    ''' GetPinConnectionAdapterAddressExtension.
    ''' </summary>
    Public Function GetPinConnectionPositionPin1(ByVal PinConnection As Integer) As Integer

        If PinConnection > -1 Then
            Return GetDataInteger("SELECT PositionPin1 FROM PinConnection WHERE PinConnectID = " & PinConnection, True)
        Else
            Return 0
        End If

    End Function

    Public Function GetPinConnectionAdapterAddressExtension(ByVal PinConnection As Integer) As Integer

        If PinConnection > -1 Then
            Return GetDataInteger("SELECT AdapterAddressExtension FROM PinConnection WHERE PinConnectID = " & PinConnection, True)
        Else
            Return 0
        End If

    End Function

#End Region

#Region " Chip Parameter "

    ''' <summary>
    ''' Returns BitsPerAddress of the memory at position MemoryNumber in ChipMemoryID order. An
    ''' invalid variant ID returns 0.
    ''' </summary>
    Public Function GetChipVariantBitsPerAddress(ByVal ChipVariantID As Integer, ByVal MemoryNumber As Integer) As Integer

        Dim sql As String
        Dim dt As DataTable

        If ChipVariantID > BxConst.InvalidChipVariantID Then
            sql = " SELECT * "
            sql &= "  FROM Chip c, ChipVariant v, ChipMemory cmem "
            sql &= " WHERE c.ChipID = v.ChipID "
            sql &= "   AND c.ChipID = cmem.ChipID "
            sql &= "   AND v.ChipVariantID = " & ChipVariantID
            sql &= " ORDER BY cmem.ChipMemoryID"
            dt = GetDataTable(sql)
            ' A chip with no memory rows is treated as 8 bits per address.
            If dt.Rows.Count = 0 Then
                Return 8
            Else
                ' A MemoryNumber past the last memory falls back to the first one. For example,
                ' asking for memory 3 of a two-memory chip returns memory 0's width.
                If MemoryNumber > dt.Rows.Count - 1 Then MemoryNumber = 0
                Return dt.Rows(MemoryNumber).Item("BitsPerAddress")
            End If
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Result of GetWaitTimeBytes. WaitType and WaitTime are copied into two consecutive parameter
    ''' bytes, and WaitUsed decides whether GetChipParameterArray also sets a wait flag and a
    ''' minimum-wait byte.
    ''' </summary>
    Private Class WaitTimeBytes

        Public WaitUsed As Boolean

        Public WaitType As Byte

        Public WaitTime As Byte

    End Class

    ''' <summary>
    ''' Builds the parameter block for one method call. Bytes 0 to 12 form a fixed header: command
    ''' byte, method byte, bits per address, page size, start address and address count. Model- and
    ''' firmware-specific bytes follow up to ParameterArrayLength. After that come marker bytes and
    ''' the chip's ChipMethodParameter values, placed by parameter number and bit width. As a side
    ''' effect, the method also sets ChipMethod.EstimatedMethodMaxTimeInNanoseconds.
    ''' </summary>
    Public Function GetChipParameterArray(ByVal ChipWorkData As BxChipWorkData, ByVal ChipMethod As BxMethod, ByVal StartAddress As Long, ByVal AddressCount As Long, ByVal ProgrammerModell As BxDeviceModel, ByVal FirmwareVersion As String) As Byte()

        Dim sql As String
        Dim dt As DataTable
        Dim dr As DataRow
        Dim BitWidth As Integer
        Dim ParameterNumber As Integer
        Dim Name As String
        Dim Value As String
        Dim ByteNumber As Integer
        Dim BitNumber As Integer
        Dim ParameterArray() As Byte
        Dim ParameterArrayIndex As Integer
        Dim ParameterArrayLength As Integer = -1
        Dim MaxRetryLength As Integer
        Dim MinWaitTimeParameterByte As Integer = -1
        Dim MaxProgTime As Long

        ' ParameterArrayLength marks where the parameter area starts; ReDim gives an upper bound,
        ' so the length is one more. For example, BX48 firmware 02.04 gives 31 and ReDim(51), so
        ' 52 bytes. Firmware strings are compared as strings, which orders them correctly only in
        ' the zero-padded 'NN.NN' form.
        Select Case ProgrammerModell
            Case BxDeviceModel.BX48
                If FirmwareVersion >= "02.04" Then
                    ParameterArrayLength = 31
                    MinWaitTimeParameterByte = 22
                    ReDim ParameterArray(ParameterArrayLength + 20)
                ElseIf FirmwareVersion >= "01.18" Then
                    ParameterArrayLength = 26
                    MinWaitTimeParameterByte = 22
                    ReDim ParameterArray(ParameterArrayLength + 20)
                ElseIf FirmwareVersion >= "01.16" Then
                    ParameterArrayLength = 26
                    MinWaitTimeParameterByte = 22
                    ReDim ParameterArray(ParameterArrayLength + 19)
                Else
                    ParameterArrayLength = 17
                    ReDim ParameterArray(ParameterArrayLength + 18)
                End If
            Case Else
                ParameterArrayLength = 13
                ReDim ParameterArray(ParameterArrayLength + 18)
        End Select

        ' Starts at 1 so that a method without retry parameters counts a single pass. The maxretry
        ' values found later are added on top.
        MaxRetryLength = 1

        'first init the array
        For ParameterArrayIndex = 0 To ParameterArray.GetUpperBound(0)
            ParameterArray(ParameterArrayIndex) = 0
        Next
        ' The header is filled only after the array has been zeroed, so any unset header and
        ' parameter bytes remain 0.
        ParameterArray(0) = ChipMethod.MethodType.CommandByte
        ParameterArray(1) = ChipMethod.MethodByte

        ParameterArray(2) = ChipWorkData.GetActivChipMemory.BitsPerAddress

        ' Page size goes into bytes 3 and 4. BX48 firmware from 01.11 on uses WordsPerPage, while
        ' older BX48 firmware and the other listed models use BytesPerPage. Any other model throws
        ' ArgumentException.
        Select Case ProgrammerModell
            Case BxDeviceModel.BX32P40, BxDeviceModel.BX32P40Flx, BxDeviceModel.UsbChipProgrammer
                ParameterArray(3) = GetByteFromInteger(ChipWorkData.GetActivChipMemory.BytesPerPage, 1)
                ParameterArray(4) = GetByteFromInteger(ChipWorkData.GetActivChipMemory.BytesPerPage, 0)
            Case BxDeviceModel.BX48
                If FirmwareVersion >= "01.11" Then
                    ParameterArray(3) = GetByteFromInteger(ChipWorkData.GetActivChipMemory.WordsPerPage, 1)
                    ParameterArray(4) = GetByteFromInteger(ChipWorkData.GetActivChipMemory.WordsPerPage, 0)
                Else
                    ParameterArray(3) = GetByteFromInteger(ChipWorkData.GetActivChipMemory.BytesPerPage, 1)
                    ParameterArray(4) = GetByteFromInteger(ChipWorkData.GetActivChipMemory.BytesPerPage, 0)
                End If
            Case Else
                Throw New ArgumentException("GetChipParameterArray: " & ProgrammerModell.ToString)
        End Select

        ' Start address and address count are written as four bytes each, taking byte positions 3
        ' down to 0 from GetByteFromInteger.
        ParameterArray(5) = GetByteFromInteger(StartAddress, 3)
        ParameterArray(6) = GetByteFromInteger(StartAddress, 2)
        ParameterArray(7) = GetByteFromInteger(StartAddress, 1)
        ParameterArray(8) = GetByteFromInteger(StartAddress, 0)
        ParameterArray(9) = GetByteFromInteger(AddressCount, 3)
        ParameterArray(10) = GetByteFromInteger(AddressCount, 2)
        ParameterArray(11) = GetByteFromInteger(AddressCount, 1)
        ParameterArray(12) = GetByteFromInteger(AddressCount, 0)

        ' Only BX48 gets bytes beyond 12. For the other models, bytes 13 onwards stay zero until
        ' the marker and parameter writes below.
        Select Case ProgrammerModell

            Case BxDeviceModel.BX48
                ' Signature reads and autodetection send an all-0xFF data mask. Every other job
                ' sends the active memory's DataMaskAnd.
                Select Case ChipWorkData.JobType
                    Case BxProgrammerJob.ReadSignatur, BxProgrammerJob.GetChipWorkDataByAutoDetect
                        ParameterArray(13) = &HFF
                        ParameterArray(14) = &HFF
                        ParameterArray(15) = &HFF
                        ParameterArray(16) = &HFF
                    Case Else
                        ParameterArray(13) = GetByteFromInteger(ChipWorkData.GetActivChipMemory.DataMaskAnd, 3)
                        ParameterArray(14) = GetByteFromInteger(ChipWorkData.GetActivChipMemory.DataMaskAnd, 2)
                        ParameterArray(15) = GetByteFromInteger(ChipWorkData.GetActivChipMemory.DataMaskAnd, 1)
                        ParameterArray(16) = GetByteFromInteger(ChipWorkData.GetActivChipMemory.DataMaskAnd, 0)
                End Select

                If FirmwareVersion >= "01.16" Then
                    ParameterArray(17) = ChipWorkData.SelectedChipVariantData.AdapterAddressExtension

                    ' Block size expressed in pages, with the divisor clamped to at least 1 so
                    ' that a zero WordsPerPage cannot cause division by zero. For example, 4096
                    ' words per block with 256 words per page gives 16.
                    Dim WordsPerBlock As Integer = ChipWorkData.GetActivChipMemory.WordsPerBlock() / Math.Max(1, ChipWorkData.GetActivChipMemory.WordsPerPage)
                    ParameterArray(18) = GetByteFromInteger(WordsPerBlock, 1)
                    ParameterArray(19) = GetByteFromInteger(WordsPerBlock, 0)

                    'Global additional wait after reset ISP power on delay
                    If ChipWorkData.ChipWorkDataSettings.IspAccess AndAlso ChipWorkData.ChipWorkDataSettings.IspAdditionallyWaitAfterResetOn Then
                        ' The setting is in milliseconds and is converted to nanoseconds for
                        ' GetWaitTimeBytes; for example, 5 ms gives 5,000,000.
                        Dim waitTimeNanoSeconds As Long = 1000000L * ChipWorkData.ChipWorkDataSettings.IspAdditionallyWaitAfterResetOn_ms
                        Dim waitTimeBytes = GetWaitTimeBytes(waitTimeNanoSeconds, ProgrammerModell)
                        ParameterArray(20) = waitTimeBytes.WaitType
                        ParameterArray(21) = waitTimeBytes.WaitTime
                    Else
                        ParameterArray(20) = 0
                        ParameterArray(21) = 0
                    End If

                    ' Bytes 22 to 25 are cleared here. They may later receive minimum wait values
                    ' for the wait parameters at offsets +4, +6, +8 and +10.
                    MinWaitTimeParameterByte = 22
                    ParameterArray(22) = 0
                    ParameterArray(23) = 0
                    ParameterArray(24) = 0
                    ParameterArray(25) = 0

                    If FirmwareVersion >= "02.04" Then
                        ParameterArray(26) = ChipWorkData.SelectedChipVariantData.AdapterAddressExtensionBits
                        ParameterArray(27) = 0
                        ParameterArray(28) = 0
                        ParameterArray(29) = 0
                        ParameterArray(30) = 0
                    End If

                End If
        End Select

        ' These two fixed bytes sit directly after ParameterArrayLength. Bit-width-1 parameters
        ' with numbers 8 to 23 land in the same bytes, so they can change them.
        ParameterArray(ParameterArrayLength + 1) = 254
        ParameterArray(ParameterArrayLength + 2) = 1

        ' The LEFT OUTER JOIN returns every parameter of the method even when this chip stores no
        ' value for it. The chip and memory filters are in the ON clause, so a missing value gives
        ' a null Value instead of dropping the parameter.
        sql = "SELECT * FROM ChipMethodParameter cmp" & System.Environment.NewLine
        sql &= "  LEFT OUTER JOIN ChipParameterValue cpv" & System.Environment.NewLine
        sql &= "    ON cmp.MethodID = cpv.MethodID" & System.Environment.NewLine
        sql &= "   AND cmp.ParameterNumber = cpv.ParameterNumber" & System.Environment.NewLine
        sql &= "   AND cpv.ChipID = " & ChipWorkData.ChipData.ChipID
        ' Memory-specific values are matched only when the method type is known. For an unknown
        ' type, values from any memory of the chip can join.
        If ChipMethod.MethodType.Type <> BxMethodTypeEnum.Unknow Then
            sql &= "   AND cpv.ChipMemoryID = " & ChipWorkData.GetActivChipMemory.ChipMemoryID & System.Environment.NewLine
        End If
        ' Parameter numbers of 512 and above are excluded from the array.
        sql &= " WHERE cmp.ParameterNumber < 512 " & System.Environment.NewLine
        sql &= " AND cmp.MethodID= " & ChipMethod.MethodId & System.Environment.NewLine
        dt = GetDataTable(sql)

        For Each dr In dt.Rows
            BitWidth = dr("BitWidth")
            ParameterNumber = dr("ParameterNumber")
            Name = dr("Description1").ToString
            ' Value precedence, lowest to highest: StandardValue, then a non-empty chip-specific
            ' Value, then a user-supplied value for a parameter marked UserOption.
            If IsDBNull(dr("Value")) OrElse dr("Value").ToString = "" Then
                Value = dr("StandardValue").ToString
            Else
                Value = dr("Value").ToString
            End If
            ' The user value is taken from the first entry in UserOptionMethodParameters whose
            ' ParameterNumber matches.
            If dr("UserOption") Then
                Dim UserParam As BxChipMethodParameterUserSpecific
                For Each UserParam In ChipMethod.UserOptionMethodParameters
                    If UserParam.ParameterNumber = ParameterNumber Then
                        Value = UserParam.UserValue.ToString
                        Exit For
                    End If
                Next
            End If

            ' Handles per-device syntax such as '5|BX48->7'. Entries are split on '|' and trimmed.
            ' Untagged entries become the fallback, with the last one winning. The first tagged
            ' entry that fits the model is used and stops the loop. Tag 'BX3240' fits three
            ' models, 'BX32P40' fits two, and any other tag must equal the model name. '5|BX48->7'
            ' therefore gives 7 on BX48 and 5 on BX32P40. With no untagged entry and no match,
            ' StandardValue is used.
            If Value.Contains("->") Then
                Dim FirstValue As String = dr("StandardValue").ToString
                Dim Values() As String = Value.Split("|")
                Dim ValueIndex As Integer
                Dim SubValue As String
                Dim SubValueDevice As String
                Dim SubValueSetting As String
                Dim ApplyValue As Boolean = False
                For ValueIndex = 0 To Values.Length - 1
                    SubValue = Values(ValueIndex)
                    SubValue = SubValue.Trim
                    If SubValue.Contains("->") Then
                        SubValueDevice = SubValue.Substring(0, SubValue.IndexOf("->"))
                        SubValueSetting = SubValue.Substring(SubValueDevice.Length + 2).Trim
                        ' ApplyValue is never reset inside the loop, so it stays True from the
                        ' first match onward. The Exit For then ends the scan.
                        Select Case SubValueDevice
                            Case "BX3240"
                                Select Case ProgrammerModell
                                    Case BxDeviceModel.BX32P40, BxDeviceModel.BX32P40Flx, BxDeviceModel.UsbChipProgrammer
                                        ApplyValue = True
                                End Select
                            Case "BX32P40"
                                Select Case ProgrammerModell
                                    Case BxDeviceModel.BX32P40Flx, BxDeviceModel.UsbChipProgrammer
                                        ApplyValue = True
                                End Select
                            Case ProgrammerModell.ToString
                                ApplyValue = True
                        End Select
                        If ApplyValue Then
                            Value = SubValueSetting
                            Exit For
                        End If
                    Else
                        FirstValue = SubValue
                    End If
                Next
                If Not ApplyValue Then Value = FirstValue
            End If

            ' One-bit parameters are packed eight per byte, starting at ParameterArrayLength. For
            ' example, parameter 19 with length 13 goes to byte 15, bit 3. Int is applied to the
            ' floating-point quotient.
            If BitWidth = 1 Then
                ByteNumber = Int(ParameterNumber / 8) + ParameterArrayLength
                BitNumber = ParameterNumber Mod 8
            Else
                ' Wider parameters are numbered from 128 and start four bytes past
                ' ParameterArrayLength. For example, parameter 128 with length 13 goes to byte 17.
                ByteNumber = ParameterNumber - 128 + 4 + ParameterArrayLength
            End If

            ' The retry count is assembled from the high and low retry parameters. For example,
            ' maxretryh = 0 and maxretryl = 3 give 1 + 0 * 256 + 3 = 4 passes.
            If dr("Name").ToString.ToLower.Contains("maxretryh") Then
                MaxRetryLength += ConvertToNumberFromHexOrDec(Value) * 256
            End If
            If dr("Name").ToString.ToLower.Contains("maxretryl") Then
                MaxRetryLength += ConvertToNumberFromHexOrDec(Value)
            End If

            ' A '-' value means no value and is written as 0.
            If Value = "-" Then Value = "0"

            ' Multi-byte values are written high byte first into consecutive bytes starting at
            ' ByteNumber.
            Select Case CInt(dr("BitWidth"))
                Case 1
                    If Value = "1" Then
                        ParameterArray(ByteNumber) = ParameterArray(ByteNumber) Or CByte(Math.Pow(2, BitNumber))
                    Else
                        ParameterArray(ByteNumber) = ParameterArray(ByteNumber) And Not CByte(Math.Pow(2, BitNumber))
                    End If
                Case 8
                    Dim DataByte As Integer = ConvertToNumberFromHexOrDec(Value)
                    ' Only the 8-bit case checks ByteNumber against the array length; an
                    ' out-of-range 8-bit parameter is skipped.
                    If ByteNumber < ParameterArray.Length Then
                        ParameterArray(ByteNumber) = DataByte
                    End If

                Case 16
                    Dim DataByte As Integer = ConvertToNumberFromHexOrDec(Value)
                    ParameterArray(ByteNumber) = GetByteFromInteger(DataByte, 1)
                    ParameterArray(ByteNumber + 1) = GetByteFromInteger(DataByte, 0)
                Case 32
                    Dim DataByte As Integer = ConvertToNumberFromHexOrDec(Value)
                    ParameterArray(ByteNumber) = GetByteFromInteger(DataByte, 3)
                    ParameterArray(ByteNumber + 1) = GetByteFromInteger(DataByte, 2)
                    ParameterArray(ByteNumber + 2) = GetByteFromInteger(DataByte, 1)
                    ParameterArray(ByteNumber + 3) = GetByteFromInteger(DataByte, 0)
                ' Bit width 255 marks a wait-time parameter. Its text is converted to nanoseconds,
                ' encoded as a type byte followed by a time byte, and added to the running
                ' MaxProgTime.
                Case 255 ' Waittime

                    Dim nanoseconds As Long = ConvertWaitStringToNanoseconds(Value)

                    Dim waitTimeBytes = GetWaitTimeBytes(nanoseconds, ProgrammerModell)

                    MaxProgTime += nanoseconds

                    ParameterArray(ByteNumber) = waitTimeBytes.WaitType
                    ParameterArray(ByteNumber + 1) = waitTimeBytes.WaitTime

                    ' Wait parameters at offsets +4, +6, +8 and +10 set flag bits 1, 2, 4 and 8 in
                    ' the byte at offset +3. When the BX48 minimum-wait area exists, they also
                    ' store the wait in units of 10 ns, capped at 255. For example, 1000 ns stores
                    ' 100, and 5000 ns stores 255.
                    If waitTimeBytes.WaitUsed Then
                        Select Case ByteNumber
                            Case ParameterArrayLength + 4
                                ParameterArray(ParameterArrayLength + 3) = ParameterArray(ParameterArrayLength + 3) Or &H1S
                                If MinWaitTimeParameterByte > 0 Then
                                    ParameterArray(MinWaitTimeParameterByte) = Math.Min(255, Math.Ceiling(nanoseconds / 10))
                                End If
                            Case ParameterArrayLength + 6
                                ParameterArray(ParameterArrayLength + 3) = ParameterArray(ParameterArrayLength + 3) Or &H2S
                                If MinWaitTimeParameterByte > 0 Then
                                    ParameterArray(MinWaitTimeParameterByte + 1) = Math.Min(255, Math.Ceiling(nanoseconds / 10))
                                End If
                            Case ParameterArrayLength + 8
                                ParameterArray(ParameterArrayLength + 3) = ParameterArray(ParameterArrayLength + 3) Or &H4S
                                If MinWaitTimeParameterByte > 0 Then
                                    ParameterArray(MinWaitTimeParameterByte + 2) = Math.Min(255, Math.Ceiling(nanoseconds / 10))
                                End If
                            Case ParameterArrayLength + 10
                                ParameterArray(ParameterArrayLength + 3) = ParameterArray(ParameterArrayLength + 3) Or &H8S
                                If MinWaitTimeParameterByte > 0 Then
                                    ParameterArray(MinWaitTimeParameterByte + 3) = Math.Min(255, Math.Ceiling(nanoseconds / 10))
                                End If
                        End Select
                    End If
            End Select
        Next

        ' The estimate is the sum of all wait parameters multiplied by the retry count. For
        ' example, 2 ms of waits with 4 passes gives 8,000,000 ns.
        ChipMethod.EstimatedMethodMaxTimeInNanoseconds = MaxProgTime * MaxRetryLength

        Return ParameterArray

    End Function

    ''' <summary>
    ''' Encodes a delay as a range code (WaitType) and a multiplier (WaitTime), rounding up so that
    ''' the encoded wait is not shorter than requested after the offset is subtracted. Delays up to
    ''' 2,550,000 ns use model-specific fine ranges. Longer delays use the shared coarse ranges, and
    ''' the longest range is available only on BX48.
    ''' </summary>
    Private Function GetWaitTimeBytes(ByVal WaitTimeInNanoseconds As Long, ByVal ProgrammerModell As BxDeviceModel) As WaitTimeBytes

        Dim WTB As New WaitTimeBytes()

        ' Select Case takes the first matching range, so boundary values belong to the earlier
        ' case.
        Select Case WaitTimeInNanoseconds

            ' For example, 5,000,000 ns gives type &H40 and a time of Ceiling((5,000,000 - 3,500)
            ' / 100,000) = Ceiling(49.965) = 50.
            Case 2550001 To 25500000
                WTB.WaitUsed = True
                WTB.WaitType = &H40S ' 2,55ms..25,5ms, Multiple 100us, -3,5us
                WTB.WaitTime = Math.Ceiling(Math.Max(0, WaitTimeInNanoseconds - 3500) / 100000)
            Case 25500001 To 255000000
                WTB.WaitUsed = True
                WTB.WaitType = &H50S ' 25,5ms..255ms, Multiple 1ms, -3,5us
                WTB.WaitTime = Math.Ceiling(Math.Max(0, WaitTimeInNanoseconds - 3500) / 1000000)
            Case 255000001 To 2550000000
                WTB.WaitUsed = True
                WTB.WaitType = &H60S ' 255ms..2,55s, Multiple 10ms, -3,5us
                WTB.WaitTime = Math.Ceiling(Math.Max(0, WaitTimeInNanoseconds - 3500) / 10000000)
            Case 2550000001 To 25500000000
                WTB.WaitUsed = True
                WTB.WaitType = &H70S ' 2,55s..25,5s, Multiple 100ms, -3,5us
                WTB.WaitTime = Math.Ceiling(Math.Max(0, WaitTimeInNanoseconds - 3500) / 100000000)
            Case 25500000001 To 255000000000
                WTB.WaitUsed = True
                WTB.WaitType = &H80S ' 25,5s..255s, Multiple 1s, -3,5us
                WTB.WaitTime = Math.Ceiling(Math.Max(0, WaitTimeInNanoseconds - 3500) / 1000000000)
            ' On models other than BX48, delays in this range leave WaitUsed False and both bytes
            ' 0. The final clamp below then raises WaitTime to 1 for the BX32P40 family.
            Case 255000000001 To 2550000000000
                Select Case ProgrammerModell
                    Case BxDeviceModel.BX48
                        WTB.WaitUsed = True
                        WTB.WaitType = &H90S ' 255s .. 2550s, Multiple 10s, -3,5us
                        WTB.WaitTime = Math.Ceiling(Math.Max(0, WaitTimeInNanoseconds - 3500) / 10000000000)
                    Case Else
                        ' Not available
                End Select
            ' Reached for delays up to 2,550,000 ns, as well as for negative values and values
            ' above the top range. The latter two match no inner case and throw.
            Case Else
                Select Case ProgrammerModell
                    Case BxDeviceModel.BX32P40, BxDeviceModel.BX32P40Flx, BxDeviceModel.UsbChipProgrammer
                        ' For example, 100,000 ns gives type &H10 and a time of Ceiling((100,000 -
                        ' 3,250) / 500) = Ceiling(193.5) = 194. Exactly 1250 ns matches the
                        ' earlier 501..1250 case and gives type 1.
                        Select Case WaitTimeInNanoseconds
                            Case 0 To 500
                                WTB.WaitUsed = False
                                WTB.WaitType = &H0S
                                WTB.WaitTime = &H0S
                            Case 501 To 1250
                                WTB.WaitUsed = True
                                WTB.WaitType = &H1S
                                WTB.WaitTime = &H0S
                            Case 1250 To 130750
                                WTB.WaitUsed = True
                                WTB.WaitType = &H10S   ' 1,25us .. 130,75us, Multiple 0,5us
                                WTB.WaitTime = Math.Ceiling(Math.Max(0, (WaitTimeInNanoseconds - 3250) / 500))
                            Case 130751 To 2550000
                                WTB.WaitUsed = True
                                WTB.WaitType = &H30S  '  130,75us..2,55ms, Multiple 10us, -3,5us
                                WTB.WaitTime = Math.Ceiling(Math.Max(0, (WaitTimeInNanoseconds - 3500) / 10000))
                            Case Else
                                ' Error
                                Throw New Exception("No wait times greater than 2550000000000 nanoseconds (2550 seconds) possible. Please contact Bridalio with this error message!")
                        End Select
                    Case BxDeviceModel.BX48
                        ' For example, 1000 ns gives type &H8 and a time of Ceiling((1000 - 270) /
                        ' 90) = Ceiling(8.11) = 9.
                        Select Case WaitTimeInNanoseconds
                            Case 0 To 40
                                WTB.WaitUsed = False
                                WTB.WaitType = &H0S
                                WTB.WaitTime = &H0S
                            Case 41 To 150
                                WTB.WaitUsed = True
                                WTB.WaitType = &H1S   ' 41..150ns
                                WTB.WaitTime = &H0S
                            Case 151 To 23220
                                WTB.WaitUsed = True
                                WTB.WaitType = &H8S      'Multiple 0,09 us, -0,270us
                                WTB.WaitTime = Math.Ceiling(Math.Max(0, WaitTimeInNanoseconds - 270) / 90)
                            Case 23221 To 128030
                                WTB.WaitUsed = True
                                WTB.WaitType = &H10S    ' 23,221..128,03 us, Multiple 0,500us, -0,530us
                                WTB.WaitTime = Math.Ceiling(Math.Max(0, WaitTimeInNanoseconds - 530) / 500)
                            Case 128031 To 2550000
                                WTB.WaitUsed = True
                                WTB.WaitType = &H30S    '  128,031..2550,0 us, Multiple 10 us, -0,53us
                                WTB.WaitTime = Math.Ceiling(Math.Max(0, WaitTimeInNanoseconds - 530) / 10000)
                            Case Else
                                ' Error
                                Throw New Exception("No wait times greater than 2550000000000 nanoseconds (2550 seconds) possible. Please contact Bridalio with this error message!")
                        End Select
                    Case Else
                        Throw New ArgumentOutOfRangeException("ProgrammerModell")
                End Select
        End Select

        ' The BX32P40 family always sends a multiplier of at least 1, including for the unused
        ' 0..500 ns case.
        Select Case ProgrammerModell
            Case BxDeviceModel.BX32P40, BxDeviceModel.BX32P40Flx, BxDeviceModel.UsbChipProgrammer
                WTB.WaitTime = Math.Max(1, CInt(WTB.WaitTime))
        End Select

        Return WTB

    End Function

#End Region

#Region " Temp Chip Methods "

    ''' <summary>
    ''' Writes a temporary chip with its variants, signatures and memories. If the chip already has
    ''' a TempChipID, its old rows are removed first. TempChip.TempChipID and each variant's
    ''' TempChipVariantID are updated in place with the new row IDs.
    ''' </summary>
    Public Sub SaveTempChipToDb(ByVal TempChip As BxTempChip)

        Dim Command As InsertCommand
        Dim LpModes As String
        Dim Signature As BxChipSignature

        ' A TempChipID of -1 or less means the chip has not been saved before. Signatures are
        ' deleted first because their subquery needs the old TempChipVariant rows to still exist.
        If TempChip.TempChipID > -1 Then
            mSqLiteDb.ExecuteSqlStatement("DELETE FROM TempSignature WHERE TempChipVariantID IN (SELECT TempChipVariantID FROM TempChipVariant WHERE TempChipID = " & TempChip.TempChipID & ")")
            mSqLiteDb.ExecuteSqlStatement("DELETE FROM TempChip WHERE TempChipID = " & TempChip.TempChipID)
            mSqLiteDb.ExecuteSqlStatement("DELETE FROM TempChipVariant WHERE TempChipID = " & TempChip.TempChipID)
            mSqLiteDb.ExecuteSqlStatement("DELETE FROM TempChipMemory WHERE TempChipID = " & TempChip.TempChipID)
        End If

        ' Values go through the insert command's Items rather than SQL text, so names need no
        ' quote doubling here.
        Command = mSqLiteDb.GetInsertCommand()
        Command.TableName = "TempChip"
        Command.Items.Add("NamePreToken", TempChip.NamePreToken)
        Command.Items.Add("Name", TempChip.Name)
        Command.Items.Add("ChipID", TempChip.ChipID)
        Command.Items.Add("ManufacturerID", TempChip.ManufacturerID)
        Command.Items.Add("TechnologyID", TempChip.TechnologyID)
        Command.Items.Add("DCSettingsID", TempChip.DCSettingsID)
        Command.Execute()
        ' The highest TempChipID is taken as the new row. It is stored in TempChip.TempChipID, and
        ' every child row below uses it as TempChipID. The ChipID column above keeps the chip's
        ' own ChipID.
        TempChip.TempChipID = mSqLiteDb.GetDataInteger("SELECT TempChipID FROM TempChip ORDER BY TempChipID DESC", True)

        ' Each variant is inserted under the new TempChipID. Its own ID is then read back as the
        ' highest TempChipVariantID for that chip, and its signatures are linked to that ID.
        For Each TempChipVariant As BxTempChipVariant In TempChip.ChipVariants
            Command = mSqLiteDb.GetInsertCommand()
            Command.TableName = "TempChipVariant"
            Command.Items.Add("TempChipID", TempChip.TempChipID)
            Command.Items.Add("Name", TempChipVariant.Name)
            Command.Items.Add("PinCount", TempChipVariant.PinCount)
            Command.Items.Add("ChipVariantID", TempChipVariant.ChipVariantID)
            Command.Items.Add("PinConnectID", TempChipVariant.PinConnectID)
            Command.Items.Add("PackageID", TempChipVariant.PackageID)
            If Not TempChipVariant.FPGAFile Is Nothing Then
                Command.Items.Add("FPGAFile", TempChipVariant.FPGAFile)
            Else
                Command.Items.Add("FPGAFile", "")
            End If
            If Not TempChipVariant.UserWav Is Nothing Then
                Command.Items.Add("UserWav", TempChipVariant.UserWav)
            Else
                Command.Items.Add("UserWav", "")
            End If

            ' The nine mode numbers are stored as four-digit uppercase hex values separated by
            ' ';'. For example, modes 1 and 10 start as '0001;000A;'. The order of the modes is
            ' part of the stored format.
            LpModes = TempChipVariant.LpReadMode.ToString("X4") & ";"
            LpModes &= TempChipVariant.LpEraseMode.ToString("X4") & ";"
            LpModes &= TempChipVariant.LpBlankMode.ToString("X4") & ";"
            LpModes &= TempChipVariant.LpProgMode.ToString("X4") & ";"
            LpModes &= TempChipVariant.LpVerifyMode.ToString("X4") & ";"
            LpModes &= TempChipVariant.LpProtMode.ToString("X4") & ";"
            LpModes &= TempChipVariant.LpTestMode.ToString("X4") & ";"
            LpModes &= TempChipVariant.LpIDMode.ToString("X4") & ";"
            LpModes &= TempChipVariant.LpUnprotectMode.ToString("X4")
            Command.Items.Add("LpModeNumbers", LpModes)
            Command.Execute()

            TempChipVariant.TempChipVariantID = mSqLiteDb.GetDataInteger("SELECT TempChipVariantID FROM TempChipVariant WHERE TempChipID = " & TempChip.TempChipID & " ORDER BY TempChipVariantID DESC", True)

            ' A Nothing signature array, or Nothing entries within it, produce no TempSignature
            ' rows.
            If Not TempChipVariant.Signatures Is Nothing Then
                For i As Integer = 0 To TempChipVariant.Signatures.GetUpperBound(0)
                    Signature = TempChipVariant.Signatures(i)
                    If Not Signature Is Nothing Then
                        Command = mSqLiteDb.GetInsertCommand()
                        Command.TableName = "TempSignature"
                        Command.Items.Add("TempChipVariantID", TempChipVariant.TempChipVariantID)
                        Command.Items.Add("Address", Signature.Address)
                        Command.Items.Add("Data", Signature.Data)
                        Command.Items.Add("Mask", Signature.Mask)
                        Command.Execute()
                    End If
                Next
            End If
        Next

        ' Memories hang off the chip rather than a variant, so they are inserted once per chip
        ' after all variants.
        For Each TempChipMemory As BxTempChipMemory In TempChip.ChipMemories
            Command = mSqLiteDb.GetInsertCommand()
            Command.TableName = "TempChipMemory"
            Command.Items.Add("TempChipID", TempChip.TempChipID)
            Command.Items.Add("ChipFirstAddress", TempChipMemory.ChipFirstAddress)
            Command.Items.Add("ChipLastAddress", TempChipMemory.ChipLastAddress)
            Command.Items.Add("BitsPerAddress", TempChipMemory.BitsPerAddress)
            Command.Items.Add("WordsPerPage", TempChipMemory.WordsPerPage)
            Command.Execute()
        Next

    End Sub

#End Region

#Region " Package Methods "

    ''' <summary>
    ''' Maps a package name to the base name used in the Package table, then looks for exactly one
    ''' package whose name starts with that base plus a space and has the given pin count. Names not
    ''' listed below are used unchanged. Zero or several matches return -1 and record the name and
    ''' pin count in NotFound.
    ''' </summary>
    Public Function GetPackageID(ByVal PackageName As String, ByVal PinCount As Integer) As Integer

        Dim sql As String
        Dim dt As DataTable
        Dim Check As String

        ' The match is case-insensitive, and pin-count suffixes collapse to the base name. For
        ' example, 'dip8' and 'PDIP40' both become 'DIP'.
        Select Case PackageName.ToLower
            Case "dip", "dip8", "dip14", "dip16", "dip18", "dip20", "dip28", "dip32", "dip40", "dip42", "dip48",
                 "pdip", "pdip32", "pdip40", "pdip42", "pdip48", "sdip", "sdip42", "sk-dip"
                PackageName = "DIP"
            Case "plcc", "plcc20", "plcc28", "plcc32", "plcc44", "plcc52", "plc"
                PackageName = "PLCC"
            Case "soic", "soic8", "soic14", "soic16", "soic18", "soic28",
                 "sop", "sop8", "sop14", "sop16", "sop18", "sop20", "sop28", "sop32", "sop44",
                 "psop", "psop44", "so44", "so"
                ' SO-family names are split by pin count: 44 and 48 pins map to SOP, while the
                ' listed other counts map to SOIC. Any other count throws NotSupportedException.
                Select Case PinCount
                    Case 8, 14, 16, 18, 20, 24, 28, 32, 34, 36, 40, 42, 54
                        PackageName = "SOIC"
                    Case 44, 48
                        PackageName = "SOP"
                    Case Else
                        Throw New NotSupportedException("detected not supported pin count of soic package")
                End Select
            Case "so8n"
                PackageName = "SOIC 8(150mil)"
            Case "so8w"
                PackageName = "SOIC 8(200mil)"
            Case "tsop", "tsop28", "tsop32", "tsop40", "tsop48", "tsop56"
                PackageName = "TSOP"
            Case "reversetsop"
                PackageName = "TSOP"
            Case "stsop"
                PackageName = "TSOP (8x14mm)"
            Case "tssop", "tssop8", "tssop14", "tssop20", "tssop28"
                PackageName = "TSSOP"
            Case "ssop", "ssop16", "ssop20", "ssop28", "ssop48"
                PackageName = "SSOP"
            Case "vsop", "vsop32"
                PackageName = "VSOP"
            Case "msop"
                PackageName = "MSOP"
            Case "qfp"
                PackageName = "QFP"
            Case "pqfp"
                PackageName = "PQFP"
            Case "tqfp", "tqfp32", "tqfp-80"
                PackageName = "TQFP"
            Case "vqfp", "vqfp64"
                PackageName = "VQFP"
            Case "mqfp", "p-mqfp"
                PackageName = "MQFP"
            Case "lqfp", "lqfp44"
                PackageName = "LQFP"
            Case "qfn", "qfn8"
                PackageName = "QFN"
            Case "mlp", "mlp8"
                PackageName = "MLP"
            Case "ufdfpn8"
                PackageName = "UFDFPN8"
            Case "vfqfpn8"
                PackageName = "VFQFPN8"
            Case "vdfpn8"
                PackageName = "VDFPN8"
            Case "vfdfpn8"
                PackageName = "VFDFPN8"
            Case "mlf"
                PackageName = "MLF"
            Case "tdfn8"
                PackageName = "TDFN"
            Case "vdfn", "vdfn8"
                PackageName = "VDFN"
            Case "son", "son8"
                PackageName = "SON"
            Case "wson", "wson8"
                PackageName = "WSON"
            Case "uson"
                PackageName = "USON"
            Case "hvson"
                PackageName = "HVSON"
            Case "udfn8"
                PackageName = "UDFN"
            Case "bga", "bga48"
                PackageName = "BGA"
            Case "fbga"
                PackageName = "FBGA"
            Case "tfbga"
                PackageName = "TFBGA"
            Case "ubga"
                PackageName = "UBGA"
            Case "to-92"
                PackageName = "TO-92"
            Case "snt8a"
                PackageName = "SNT-8A"
            Case "sot"
                Select Case PinCount
                    Case 6
                        PackageName = "SOT23"
                    Case Else
                        Throw New NotSupportedException("SOT23 Package supports 6 pins")
                End Select
        End Select

        ' For example, 'dip8' with 8 pins queries Name LIKE 'DIP %' AND PinCount = 8, so 'DIP 8'
        ' can match but 'DIPX 8' cannot.
        sql = "SELECT * FROM Package WHERE Name LIKE '" & Replace(PackageName, "'", "''") & " %' AND PinCount = " & PinCount
        dt = GetDataTable(sql)

        ' The key, such as 'DIP 8', is added to NotFound only once, however often the lookup
        ' fails.
        Check = PackageName & " " & PinCount
        Select Case dt.Rows.Count
            Case 0
                If Not NotFound.Contains(Check) Then
                    NotFound.Add(Check)
                End If
                Return -1
            Case 1
                Return dt.Rows(0).Item("PackageID")
            Case Else
                If Not NotFound.Contains(Check) Then
                    NotFound.Add(Check)
                End If
                Return -1
        End Select

    End Function

    ''' <summary>
    ''' Per-instance list of unresolved 'name pins' keys. Instances are cached per database, so the
    ''' list keeps growing across GetPackageID calls, and nothing in this class clears it.
    ''' </summary>
    Private NotFound As Collection(Of String) = New Collection(Of String)

#End Region

End Class

End Namespace
