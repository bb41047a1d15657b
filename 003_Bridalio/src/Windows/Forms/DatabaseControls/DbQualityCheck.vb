' Runs a maintenance pass on the chip database. It deletes orphaned rows, compacts the file with
' VACUUM and flags chips whose memory is too small for the address line their pin mode uses. It
' then runs each check stored in the DbQualityCheck table. The result is per-row detail text
' followed by a summary with error counts, the file sizes before and after, and OK, Warning or
' Error for each stored check.
Imports System.Data
Imports Bridalio.Database

Namespace Windows.Forms.DatabaseControls
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class DbQualityCheck
    ''' <summary>
    ''' Obtained once when the type is first used and shared by every RunCheck call.
    ''' </summary>
    Private Shared mDb As SqLiteDb = SqLiteDb.GetInstance(Bridalio.Database.DataBaseEnum.ChipDb, False)
    Public Shared Function RunCheck() As String
        Dim sb As New Text.StringBuilder()
        Dim details As New Text.StringBuilder

        ' The size is read before the deletions so the summary can report the size before and
        ' after cleanup.
        Dim originalFile As New IO.FileInfo(mDb.DatabaseFilePath)
        Cursor.Current = Cursors.WaitCursor
        Dim OriginalDbSize As Long = originalFile.Length

        'check for unused content in database
        mDb.ExecuteSqlStatement("DELETE FROM ChipVariant WHERE ChipID NOT IN (Select ChipID From Chip)")
        ' ChipVariant is purged first so PinConnect and PinConnection rows belonging to variants
        ' just removed are also caught as orphans.
        mDb.ExecuteSqlStatement("DELETE FROM PinConnect WHERE PinConnectID NOT IN (SELECT PinConnectID FROM ChipVariant)")
        mDb.ExecuteSqlStatement("DELETE FROM PinConnection WHERE PinConnectID NOT IN (SELECT PinConnectID FROM ChipVariant)")
        mDb.ExecuteSqlStatement("DELETE FROM ChipMemory WHERE ChipID NOT IN (Select ChipID From Chip)")
        ' A row is deleted only when both its memory and its method are missing, where the method
        ' is searched only among methods with MethodType 0.
        mDb.ExecuteSqlStatement("DELETE FROM ChipParameterValue WHERE ChipMemoryID NOT IN (Select ChipMemoryID From ChipMemory) AND MethodID NOT IN (Select MethodID From ChipMethod WHERE MethodType = 0)")
        mDb.ExecuteSqlStatement("DELETE FROM ChipParameterValue WHERE ChipID NOT IN (Select ChipID From Chip)")
        sb.AppendLine("Unbenutzte Datenbankinhalte wurden entfernt.")
        'Compress Database
        mDb.ExecuteSqlStatement("VACUUM")
        ' A new FileInfo is needed because originalFile read its Length before VACUUM and would
        ' still report the old size.
        Dim compressedFile As New IO.FileInfo(mDb.DatabaseFilePath)
        Dim CompressedDbSize As Long = compressedFile.Length

        'check adress line 
        Dim AdressLineCheckErrorsFound As Integer = 0
        ' Pow runs over pin mode codes 32 to 55, one per address line.
        For Pow As Integer = 0 To 23
            ' Example: Pow = 10 gives 2048, so a chip using pin mode 42 whose memory spans fewer
            ' than 2040 bytes, such as 1024, is reported. At Pow = 23 the value is 2^24, which
            ' still fits in an Integer.
            Dim iBitsRequiredForChipMemory As Integer = 2 ^ (Pow + 1)
            Dim sqlAdr As String
            sqlAdr = "SELECT c.NamePreToken, cn.Name, cv.ChipVariantID "
            sqlAdr &= "  FROM Chip c, ChipName cn, ChipVariant cv, PinConnect pc, PinMode pm, ChipMemory cmem"
            sqlAdr &= " WHERE c.ChipID = cv.ChipID"
            sqlAdr &= "   AND c.ChipID = cn.ChipID"
            sqlAdr &= "   AND c.ChipID = cmem.ChipID"
            sqlAdr &= "   AND cv.PinConnectID = pc.PinConnectID"
            sqlAdr &= "   AND pc.PinModeID = pm.PinModeID"
            sqlAdr &= "   AND pm.Code = 32 + " & Pow.ToString
            sqlAdr &= "   AND (cmem.ChipLastAddress  - cmem.ChipFirstAddress + 1) < " & (iBitsRequiredForChipMemory - 8).ToString
            sqlAdr &= "   AND cn.Name NOT LIKE '%Autodetect%'"
            sqlAdr &= "   AND cmem.Name NOT LIKE '%clock%'"
            sqlAdr &= "   AND c.TechnologyID <> 4" 'smart media incorrect
            sqlAdr &= "   ORDER BY c.NamePreToken, cn.Name"
            ' Each result row adds one to the error count, so a chip matching several names or
            ' memories is counted more than once.
            Dim tAdr As DataTable = mDb.GetDataTable(sqlAdr)
            For Each rowAdr As DataRow In tAdr.Rows
                sb.AppendLine("Address line > Chip Bytes " & rowAdr("NamePreToken").ToString & rowAdr("Name").ToString)
                AdressLineCheckErrorsFound += 1
            Next
        Next
        sb.AppendLine()
        sb.AppendLine("Adressleitungsfehler: " & AdressLineCheckErrorsFound.ToString)
        sb.AppendLine("Die Datenbank wurde komprimiert (" & OriginalDbSize.ToString & "->" & CompressedDbSize.ToString & " Bytes).")
        ' Each row supplies Name, SqlQuery, a display limit, and warning and error thresholds that
        ' are compared against the query's row count.
        Dim tQualityTask As DataTable = mDb.GetDataTable("SELECT * FROM DbQualityCheck")
        For Each rw As DataRow In tQualityTask.Rows
            Dim result As DataTable = mDb.GetDataTable(rw("SqlQuery").ToString)
            Dim ResultRowsShownCount As Integer = 0
            For Each row As DataRow In result.Rows
                details.Append(rw("Name").ToString & ": ")
                For i As Integer = 0 To result.Columns.Count - 1
                    details.Append(row(i).ToString & " ")
                Next
                details.AppendLine("")

                ResultRowsShownCount += 1
                ' A limit of 0 or less prints every row. With a limit of 3, three rows are printed
                ' and then the notice. Only the printed text is cut short, because the thresholds
                ' below use the full row count.
                If CInt(rw("StopDisplayAtResultNumber")) > 0 AndAlso ResultRowsShownCount >= CInt(rw("StopDisplayAtResultNumber")) Then
                    details.AppendLine("Max number of results reached...")
                    Exit For
                End If
            Next
            ' A level applies when the total row count reaches its limit; a limit of 0 or
            ' less disables it, and Error takes precedence over Warning.
            If CInt(rw("IsErrorIfResultNumberReaches")) > 0 AndAlso result.Rows.Count >= CInt(rw("IsErrorIfResultNumberReaches")) Then
                sb.AppendLine(rw("Name").ToString & ": Error!")
            ElseIf CInt(rw("IsWarningIfResultNumberReaches")) > 0 AndAlso result.Rows.Count >= CInt(rw("IsWarningIfResultNumberReaches")) Then
                sb.AppendLine(rw("Name").ToString & ": Warning!")
            Else
                sb.AppendLine(rw("Name").ToString & ": OK!")
            End If
        Next
        Cursor.Current = Cursors.Default
        ' Details come first, then a blank line, then the summary.
        Return details.ToString & Environment.NewLine & sb.ToString
    End Function
End Class
End Namespace
