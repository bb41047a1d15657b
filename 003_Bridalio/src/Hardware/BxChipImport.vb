' Fills the chip database's temporary tables from two external sources: a folder tree of per-chip
' INI files and a semicolon-separated device list. StartImport empties the four Temp tables, then
' runs the INI import, which reports progress from 0 to 50, and then the CSV import, which reports
' from 50 to 100 through ProgressChanged. Both imports build chips through BxTempChip and pick a
' variant and memory index before adding parameters. Each import writes inside one database
' transaction for its source. Parameter errors from the CSV import are gathered in
' ResultTextBuilder, prefixed by the row context held in ResultInfo, and returned as the result
' text.
Namespace Hardware
Public Class BxChipImport
    Public ImportDataFound As Boolean = False
    Public Event ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
    Private mDb As DBAccess = DBAccess.GetInstance(Bridalio.Database.DataBaseEnum.ChipDb)
    Private ResultTextBuilder As New System.Text.StringBuilder
    ''' <summary>
    ''' Context prefix for error lines. It is set for each CSV row before that row's parameters are
    ''' added, so AddParameter can label each message with the source, manufacturer and chip name.
    ''' </summary>
    Private ResultInfo As String

    ''' <summary>
    ''' Order matters: clearing comes first so both imports write into empty temp tables, and the
    ''' INI import runs before the CSV import so progress climbs from 0 to 50 and then from 50 to
    ''' 100. Only the messages collected by AddParameter are returned, one per line.
    ''' </summary>
    Public Function StartImport() As String
        ClearChipTables()
        LpImport()
        DioImport()
        Return ResultTextBuilder.ToString
    End Function

    ''' <summary>
    ''' Runs before either import starts its transaction.
    ''' </summary>
    Public Sub ClearChipTables()
        mDb.ExecuteSqlStatement("DELETE FROM TempChip")
        mDb.ExecuteSqlStatement("DELETE FROM TempChipVariant")
        mDb.ExecuteSqlStatement("DELETE FROM TempChipMemory")
        mDb.ExecuteSqlStatement("DELETE FROM TempSignature")
    End Sub

    Private Sub DioImport()
        Dim DioCsvFilePath As String = "X:\Produkte und Projekte\Software\Prog-Production\Import\SMP_A2009_DeviceList.csv"
        Dim actCount As Integer = 0
        Dim actPrc As Integer
        Dim lastPrc As Integer = 0
        ' If the file is missing, the CSV import is skipped and no progress events above the INI
        ' stage's value are raised.
        If (New System.IO.FileInfo(DioCsvFilePath).Exists) Then
            Dim ImportChip As BxTempChip = Nothing
            mDb.DataBase.StartTransaction()
            Dim oSr As New System.IO.StreamReader(DioCsvFilePath)
            Try
            ' Discards the header row.
            oSr.ReadLine()
            While Not oSr.EndOfStream
                ' A row with fewer than eleven fields throws on the index access, and the Catch
                ' then rolls back every row saved so far.
                Dim Line() As String = oSr.ReadLine.Trim.Split(";"c)
                Dim Manufacturer As String = Line(0).Trim
                Dim ChipName As String = Line(1).Trim
                Dim VariantName As String = Line(2).Trim
                Dim PinCount As Integer = CInt(Line(3))
                Dim CategoryName As String = Line(4).Trim
                Dim ICDipPosition As Integer = CInt(Line(5))
                Dim ICPos As Integer = CInt(Line(6))
                Dim BitsPerAddress As Integer = CInt(Line(7))
                ' Columns 8 and 9 are hexadecimal, so a WordCount of "20000" parses to 131072. A
                ' non-numeric or non-hex value in any parsed column throws and aborts the whole
                ' file, just as a missing field does.
                Dim WordCount As Long = Long.Parse(Line(8), System.Globalization.NumberStyles.HexNumber)
                Dim BlockSize As Integer = Integer.Parse(Line(9), System.Globalization.NumberStyles.HexNumber)
                Dim TestDate As String = Line(10).Trim

                ' Rows from the manufacturer checked here get its name added in front of the chip
                ' name, unless the name already starts with it.
                If Manufacturer = "SST" And Not ChipName.StartsWith("SST") Then
                    ChipName = "SST" + ChipName
                End If

                ' Must be set before the AddParameter calls below, which put it in front of every
                ' error message.
                ResultInfo = "DIO: " & Manufacturer & " " & ChipName & " "
                Dim ManufacturerID As Integer = mDb.GetManufacturerIDFromAnyName(Manufacturer)
                ' Every CSV row builds and saves its own chip with an empty option name. Rows are
                ' not merged the way INI files are in LpImport.
                ImportChip = BxTempChip.GetTempChip(ChipName, "", ManufacturerID, True)
                ImportChip.SetCurrentVariant(VariantName)
                ImportChip.SetCurrentMemory(0)
                AddParameter(ImportChip, BxTempChip.BxTempChipParameterType.PinCount, PinCount.ToString)
                AddParameter(ImportChip, BxTempChip.BxTempChipParameterType.BitsPerAddress, BitsPerAddress)
                ' A zero word count is treated as absent, so no parameter is stored.
                If WordCount > 0 Then
                    AddParameter(ImportChip, BxTempChip.BxTempChipParameterType.WordCount, WordCount.ToString)
                End If
                ImportChip.SaveToDb()
                actCount += 1
                ' CInt rounds to the nearest whole number, with halves going to even. After 1000
                ' rows, 1000*50/17117 is about 2.92, which gives 3 + 50 = 53. The event fires only
                ' when the rounded value grows, so there is at most one event per percent.
                actPrc = CInt(actCount * 50 / 17117) + 50
                If actPrc > lastPrc Then
                    RaiseEvent ProgressChanged(Nothing, New System.ComponentModel.ProgressChangedEventArgs(actPrc, Nothing))
                    lastPrc = actPrc
                End If
            End While
            mDb.DataBase.CommitTransaction()
            Catch
                ' A failed statement has already rolled the transaction back, and a second
                ' rollback would throw over the first error.
                Try
                    mDb.DataBase.RollbackTransaction()
                Catch
                End Try
                Throw
            Finally
                oSr.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Forwards to BxTempChip.AddParameter and treats any non-empty returned text as an error. The
    ''' text is appended as one line after ResultInfo, for example "DIO: &lt;manufacturer&gt;
    ''' &lt;chip&gt; " followed by the message.
    ''' </summary>
    Private Sub AddParameter(ByVal TempChip As BxTempChip, ByVal ParameterType As BxTempChip.BxTempChipParameterType, ByVal ParameterValue As Object)
        Dim ErrorMessage As String = TempChip.AddParameter(ParameterType, ParameterValue)
        If Not ErrorMessage = "" Then
            ResultTextBuilder.AppendLine(ResultInfo & ErrorMessage)
        End If
    End Sub

    Private Sub LpImport()
        Dim ImportChip As BxTempChip = Nothing
        ' The first folder is used when it exists, otherwise the second. If neither exists, the
        ' whole INI import is skipped.
        Dim ImportPath As String = "C:\LEAP\Universal IC Writer\INI\"
        If Not New System.IO.DirectoryInfo(ImportPath).Exists Then
            ImportPath = "C:\Program Files\Universal IC Writer\INI\"
        End If

        Dim DirInfo As New System.IO.DirectoryInfo(ImportPath)
        If (DirInfo.Exists) Then
            Dim ParameterSet As New Collections.ObjectModel.Collection(Of String)
            mDb.DataBase.StartTransaction()
            ' Progress is scaled by the count of all subfolders, read once here.
            Dim maxCount As Integer = DirInfo.GetDirectories.Length
            Dim actCount As Integer = 0
            Dim actPrc As Integer
            Dim lastPrc As Integer = 0
            For Each ChipPathFolder As System.IO.DirectoryInfo In DirInfo.GetDirectories
                ' Each remaining subfolder name is looked up as a manufacturer name. Files inside
                ' it are read only if their name contains a parenthesis.
                If ChipPathFolder.Name.ToLower <> "digital" AndAlso ChipPathFolder.Name.ToLower <> "leaper" Then
                    For Each ChipIniFile As System.IO.FileInfo In ChipPathFolder.GetFiles("*.ini")
                        If ChipIniFile.Name.Contains("(") Then
                            Dim ManufacturerID As Integer = mDb.GetManufacturerIDFromAnyName(ChipPathFolder.Name)
                            Dim regex As System.Text.RegularExpressions.Regex
                            Dim match As System.Text.RegularExpressions.Match

                            ' Splits a file name such as "AT(29C010).ini" into three groups: "AT"
                            ' before the parenthesis, "29C010" inside it, and the text after it up
                            ' to the first dot, which is empty here. The first group is
                            ' upper-cased.
                            regex = New System.Text.RegularExpressions.Regex("([^(]*)\(([^)]*)\)([^\.]*)")
                            match = regex.Match(ChipIniFile.Name)
                            Dim PreToken As String = match.Groups(1).Value.ToString.ToUpper
                            Dim ChipName As String = match.Groups(2).Value.ToString
                            Dim VariantName As String = match.Groups(3).Value.ToString
                            ' Only files with nothing between the closing parenthesis and the
                            ' extension are imported. For "AT(29C010)B.ini", group 3 holds "B", so
                            ' the file is skipped.
                            If VariantName = "" Then

                                ' Consecutive files with the same upper-cased prefix accumulate on
                                ' one BxTempChip, each as a variant named by the text inside the
                                ' parentheses. A changed prefix first saves the finished chip and
                                ' then starts a new one.
                                If (ImportChip Is Nothing) OrElse
                                    (ImportChip.Name <> PreToken) OrElse
                                    (ImportChip.OptionName <> VariantName) Then
                                    If (Not ImportChip Is Nothing) Then
                                        ImportChip.SaveToDb()
                                    End If

                                    ImportChip = BxTempChip.GetTempChip(PreToken, VariantName, ManufacturerID, True)
                                    Dim SqlSelectChipID As String = "SELECT ChipID From Chip "
                                    ' Matches the concatenated prefix and name columns against the
                                    ' prefix with LIKE. Single quotes are doubled so that a name
                                    ' containing one stays inside the string literal.
                                    SqlSelectChipID &= " WHERE NamePreToken || Chip.Name LIKE '" & PreToken.Replace("'", "''") & "' "
                                    SqlSelectChipID &= " AND   ManufacturerID = " & ManufacturerID

                                    Dim ChipID As Integer = mDb.GetDataInteger(SqlSelectChipID, True)
                                    ImportChip.ChipID = ChipID
                                End If
                                ImportChip.SetCurrentVariant(ChipName)

                                ImportChip.SetCurrentMemory(0)

                                Dim ChipIniFileStreamReader As New System.IO.StreamReader(ChipIniFile.FullName)
                                While Not ChipIniFileStreamReader.EndOfStream
                                    Dim ChipIniFileLine As String = ChipIniFileStreamReader.ReadLine.Trim

                                    ' Rewrites one literal line that lacks its "=" so the general
                                    ' key=value handling below picks it up.
                                    If ChipIniFileLine = "ICSIZE8M*8bits" Then
                                        ChipIniFileLine = "ICSIZE=8M*8bits"
                                    End If
                                    If Not ChipIniFileLine.StartsWith(";") Then
                                        If ChipIniFileLine.Contains("=") Then
                                            ' Only the text between the first and second "=" is
                                            ' kept as the value. Keys are lower-cased because
                                            ' GetParameterTypeForLp matches lower-case names.
                                            Dim ParameterName As String = ChipIniFileLine.Split("="c)(0).Trim.ToLower
                                            Dim ParameterValue As String = ChipIniFileLine.Split("="c)(1).Trim
                                            ' Maps these keys to the names GetParameterTypeForLp
                                            ' recognises.
                                            If ParameterName = "roption_fuse_type" Then
                                                ParameterName = "option_fuse_type"
                                            End If
                                            If ParameterName = "pinscanfp48ga" Then
                                                ParameterName = "pinscanfpga"
                                            End If
                                            If ParameterName = "noet" Then
                                                ParameterName = "note"
                                            End If
                                            ' Records each distinct key once across all files of
                                            ' this run.
                                            If Not ParameterSet.Contains(ParameterName) Then
                                                ParameterSet.Add(ParameterName)
                                            End If
                                            ImportChip.AddParameter(GetParameterTypeForLp(ParameterName), ParameterValue)
                                        Else
                                            ' Lines without "=", such as section headers or blank
                                            ' lines, add nothing to the chip.
                                            Select Case ChipIniFileLine
                                                Case "[LP_48ExternValue]"

                                                Case "" 'Skip
                                                Case Else
                                                    If ChipIniFileLine.ToLower.StartsWith("note") Then

                                                    End If
                                            End Select
                                        End If
                                    End If
                                End While
                                ChipIniFileStreamReader.Close()

                            End If
                        End If

                    Next
                    actCount += 1
                    ' With 8 subfolders, after the third one 3*50/8 = 18.75, which rounds to 19.
                    actPrc = CInt(actCount * 50 / maxCount)
                    If actPrc > lastPrc Then
                        RaiseEvent ProgressChanged(Nothing, New System.ComponentModel.ProgressChangedEventArgs(actPrc, Nothing))
                        lastPrc = actPrc
                    End If
                End If
            Next
            ' The last chip built is saved here, because inside the loop a chip is saved only when
            ' the next prefix differs.
            If Not ImportChip Is Nothing Then
                ImportChip.SaveToDb()
            End If
            mDb.DataBase.CommitTransaction()
        End If
    End Sub

    ''' <summary>
    ''' Expects the lower-cased keys produced by LpImport. Keys with no Return, including icsize and
    ''' any unknown key, end the function with the enum's default value, because a VB Function
    ''' returns its type's default when no Return runs.
    ''' </summary>
    Public Function GetParameterTypeForLp(ByVal ParameterName As String) As BxTempChip.BxTempChipParameterType
        Select Case ParameterName
            ' These keys map to NotUsed instead of falling through to the default value.
            Case "iniversion", "useredit", "pinscandrv", "pinscanfpga", "menu", "name" 'not used
                Return BxTempChip.BxTempChipParameterType.NotUsed
            Case "userwav" 'lp_wav_file
                Return BxTempChip.BxTempChipParameterType.LpWav
            Case "fpgafile" 'lp_fpga_file
                Return BxTempChip.BxTempChipParameterType.LpFpga
            Case "mancode" 'signature.manufacturer_code
                Return BxTempChip.BxTempChipParameterType.SignatureCode0
            Case "devcode" 'signature.device_code
                Return BxTempChip.BxTempChipParameterType.SignatureCode1
            Case "extidcode1" 'signature.extended_id1
                Return BxTempChip.BxTempChipParameterType.SignatureCode2
            Case "extidcode2" 'signature.extended_id2
                Return BxTempChip.BxTempChipParameterType.SignatureCode3
            Case "max_address_hi"
                Return BxTempChip.BxTempChipParameterType.ChipLastAddressH
            Case "max_address_low"
                Return BxTempChip.BxTempChipParameterType.ChipFirstAddressL
            Case "fuse_col"
                Return BxTempChip.BxTempChipParameterType.FuseColumns
            Case "page_size"
                Return BxTempChip.BxTempChipParameterType.WordsPerPage
            Case "icsize"
            Case "data_width"
                Return BxTempChip.BxTempChipParameterType.DataWidth
            Case "pin"
                Return BxTempChip.BxTempChipParameterType.PinCount
            Case "read_mode"
                Return BxTempChip.BxTempChipParameterType.LpReadMode
            Case "erase_mode"
                Return BxTempChip.BxTempChipParameterType.LpEraseMode
            Case "blank_mode"
                Return BxTempChip.BxTempChipParameterType.LpBlankMode
            Case "prog_mode"
                Return BxTempChip.BxTempChipParameterType.LpProgMode
            Case "verify_mode"
                Return BxTempChip.BxTempChipParameterType.LpVerifyMode
            Case "prot_mode"
                Return BxTempChip.BxTempChipParameterType.LpProtMode
            Case "test_mode"
                Return BxTempChip.BxTempChipParameterType.LpTestMode
            Case "id_mode"
                Return BxTempChip.BxTempChipParameterType.LpIDMode
            Case "unprotect_mode"
                Return BxTempChip.BxTempChipParameterType.LpUnprotectMode
        End Select
    End Function
End Class
End Namespace
