' Pastes tab-separated clipboard text into the grid, starting at the focused row or, if there is
' none, at the first row. It first counts the rows from that start and rejects data with more
' lines than fit. It then writes each piece into text cells as text and into integer cells as
' parsed numbers.
Imports System.Runtime.InteropServices
Imports Bridalio.Windows.Forms.Cells

Namespace Windows.Forms.Utils

    <ComVisible(True)> _
    Public Class ExcelDataPaste

        Friend Shared Sub PasteExcelData(ByVal Grid As Bridalio.Windows.Forms.FastGrid)

            'Get first row which can display data
            If Grid.Rows.Count > 0 Then
                Dim currentFastRow As Rows.FastRow

                If Grid.SelectedAndFocusedRow IsNot Nothing Then
                    currentFastRow = Grid.SelectedAndFocusedRow
                Else
                    currentFastRow = Grid.Rows(0)
                End If

                Dim firstFastRow As Rows.FastRow = currentFastRow

                'Get count of available rows
                Dim rowCount As Integer = 1
                While currentFastRow.NextRow IsNot Nothing
                    rowCount = rowCount + 1
                    currentFastRow = currentFastRow.NextRow
                End While

                currentFastRow = firstFastRow


                'Get clipboard data and split to lines
                Dim data As String() = Clipboard.GetText().Split(Chr(13))

                'Compare clipboard rows to grid rows
                If (data.Length - 1 > rowCount) Then
                    MsgBox("The clipboard data (" & CStr((data.Length - 1)) & " rows) doesn't fit into the table starting at the selected row!")


                    Return
                End If

                ' The clipboard text is split on carriage returns only, so every line after the
                ' first starts with a line feed that Trim removes. The loop stops before the piece
                ' after the last carriage return: two lines ending in CR LF give three pieces, and
                ' two of them are pasted.
                For y As Integer = 0 To data.Length - 2

                    Dim parseString As String() = data(y).Trim.Split(Chr(9))

                    'Compare clipboard colums to grid columns
                    If parseString.Length > currentFastRow.Cells.Count Then
                        ' Rows are checked one at a time, so lines before a line that is too wide
                        ' have already been written when the paste stops.
                        MsgBox("The clipboard data (" & CStr(parseString.Length) & " cols) doesn't fit into the table columns!")

                        Return
                    End If

                    'Add line to grid
                    For x As Integer = 0 To parseString.Length - 1
                        ' A cell that is neither a text cell nor an integer cell is skipped, and
                        ' cells beyond the pasted columns keep their values.
                        Dim textCell As FastTextCell = TryCast(currentFastRow.Cells(x), FastTextCell)
                        If textCell IsNot Nothing Then
                            textCell.Text = parseString(x).Trim()
                        End If

                        Dim integerCell As FastIntegerCell = TryCast(currentFastRow.Cells(x), FastIntegerCell)
                        If integerCell IsNot Nothing Then
                            integerCell.Value = Integer.Parse(parseString(x).Trim())

                        End If
                    Next

                    currentFastRow = currentFastRow.NextRow
                Next

            End If

        End Sub

    End Class

End Namespace
