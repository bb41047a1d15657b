' Lets the user pick a product and a target language, lists that product's strings with their
' English text, and copies the result to the clipboard as tab-separated lines. The constructor
' builds the grid columns and binds both combo boxes to the localization database; the Start
' button then runs DoStart. DoStart either lists only strings that have no target-language text
' yet, or lists every string with its current translation. Each result row goes both to the grid,
' through CreateRow, and to the clipboard text, with the same five fields in the same order.
Imports Bridalio.Database
Imports Bridalio.Windows.Forms.Rows
Imports Bridalio.Windows.Forms.Cells
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class ExportLocalizations

    ''' <summary>
    ''' Shared handle to the localization database, used by the constructor for the combo lists and
    ''' by DoStart for the export query.
    ''' </summary>
    Private mDb As SqLiteDb = SqLiteDb.GetInstance(DataBaseEnum.LocalizationDb, False)

    Public Sub New()

        InitializeComponent()
        InitTable()
        ' ValueMember makes SelectedValue return the ProductID or LanguageID that DoStart casts
        ' with CInt.
        cboSoftware.DataSource = mDb.GetDataTable("SELECT * FROM Products ORDER BY Name")
        cboSoftware.DisplayMember = "Name"
        cboSoftware.ValueMember = "ProductID"

        cboLanguage.DataSource = mDb.GetDataTable("SELECT * FROM Languages ORDER BY Name")
        cboLanguage.DisplayMember = "Name"
        cboLanguage.ValueMember = "LanguageID"
    End Sub

    ''' <summary>
    ''' The order of these five columns must match the order in which CreateRow adds cells, or the
    ''' values show under the wrong headers.
    ''' </summary>
    Private Sub InitTable()

        Dim col As New FastColumn
        col.IsSortable = False
        col.Text = "English"
        col.Width = 250
        grdExport.Columns.Add(col)

        col = New FastColumn
        col.IsSortable = False
        col.Text = "Localization"
        col.Width = 250
        grdExport.Columns.Add(col)

        col = New FastColumn
        col.IsSortable = False
        col.Text = "Comment"
        col.Width = 100
        grdExport.Columns.Add(col)

        col = New FastColumn
        col.IsSortable = False
        col.Text = "StringID"
        col.Width = 100
        grdExport.Columns.Add(col)

        col = New FastColumn
        col.IsSortable = False
        col.Text = "Reference"
        col.Width = 100
        grdExport.Columns.Add(col)

    End Sub

    ''' <summary>
    ''' The radio button picks the query and also the row layout later in the loop, so both branches
    ''' must stay in step.
    ''' </summary>
    Private Sub DoStart()
        Dim builder As New System.Text.StringBuilder

        Dim clipboardText As New System.Text.StringBuilder

        Dim ProductID As Integer = CInt(cboSoftware.SelectedValue)
        Dim LanguageID As Integer = CInt(cboLanguage.SelectedValue)

        Dim sql As String
        Dim exportLine As String
        Dim EnglischID As Integer
        Dim englishIdSql As String = " SELECT LanguageID FROM Languages WHERE Name LIKE 'english'"

        ' SQLite's LIKE without wildcards matches the whole name, ignoring ASCII case, so
        ' 'English' is found as well.
        EnglischID = mDb.GetDataInteger(englishIdSql, False)

        If rbnExportMissingLocalizations.Checked Then
            ' Lists the English text of each string of the product, leaving out any string that
            ' already has non-empty text in the target language.
            sql =
                " SELECT * FROM Localization loc, Strings s, StringProducts sp" &
                " WHERE loc.StringID = s.StringID" &
                "   AND s.StringID = sp.StringID" &
                "   AND sp.ProductID = " & ProductID & _
                "   AND loc.LanguageID = " & EnglischID & _
                "   AND s.StringID NOT IN (SELECT StringID FROM Localization WHERE LanguageID = " & LanguageID & " AND String NOT LIKE '')" & _
                " ORDER BY s.StringID"
        Else
            ' The LEFT OUTER JOIN keeps strings with no target-language row; their String1 value,
            ' the text from loc2, is then empty.
            sql = _
                    " SELECT * FROM Localization loc, Strings s, StringProducts sp LEFT OUTER JOIN Localization loc2 ON (loc2.StringID = s.StringID AND loc2.LanguageID = " & LanguageID & ")" & _
                    " WHERE loc.StringID = s.StringID" & _
                    "   AND s.StringID = sp.StringID" & _
                    "   AND sp.ProductID = " & ProductID & _
                    "   AND loc.LanguageID = " & EnglischID & _
                    " ORDER BY s.StringID"
        End If

        Dim tbl As DataTable = mDb.GetDataTable(sql)
        ' With no rows, this message keeps the clipboard text from being empty, which
        ' Clipboard.SetText would reject.
        If tbl.Rows.Count = 0 Then
            clipboardText.AppendLine("No localizations string found!")
        End If

        lblResult.Text = tbl.Rows.Count & " localization strings found."

        grdExport.Rows.Clear()
        grdExport.BeginUpdate()
        For Each dr As DataRow In tbl.Rows
            If rbnExportMissingLocalizations.Checked Then
                ' Line breaks are stripped so each string stays on one clipboard line; the double
                ' tab leaves the Localization field empty so the fields line up with the grid.
                exportLine = dr.Item("String").ToString.Replace(Environment.NewLine, "") & vbTab & vbTab & dr.Item("Comment").ToString & vbTab & dr.Item("StringID").ToString & vbTab & dr.Item("Name").ToString
                grdExport.Rows.Add(CreateRow(dr.Item("String").ToString, "", dr.Item("Comment").ToString, CInt(dr.Item("StringID")), dr.Item("Name").ToString))
            Else
                exportLine = dr.Item("String").ToString.Replace(Environment.NewLine, "") & vbTab & dr.Item("String1").ToString.Replace(Environment.NewLine, "") & vbTab & dr.Item("Comment").ToString & vbTab & dr.Item("StringID").ToString & vbTab & dr.Item("Name").ToString
                grdExport.Rows.Add(CreateRow(dr.Item("String").ToString, dr.Item("String1").ToString, dr.Item("Comment").ToString, CInt(dr.Item("StringID")), dr.Item("Name").ToString))
            End If
            clipboardText.AppendLine(exportLine)
        Next dr

        grdExport.EndUpdate()
        Clipboard.SetText(clipboardText.ToString)
       
    End Sub

    ''' <summary>
    ''' Builds one grid row whose cells follow the column order set up in InitTable.
    ''' </summary>
    Private Function CreateRow(ByVal EnglischLocalization As String, ByVal Localization As String, ByVal Comment As String, ByVal StringID As Integer, ByVal ReferenceName As String) As FastRow
        Dim row As New FastRow
        Dim cel As FastTextCell
        Dim idCel As FastIntegerCell

        cel = New FastTextCell
        cel.Text = EnglischLocalization
        row.Cells.Add(cel)

        cel = New FastTextCell
        cel.Text = Localization
        row.Cells.Add(cel)

        cel = New FastTextCell
        cel.Text = Comment
        row.Cells.Add(cel)

        idCel = New FastIntegerCell
        idCel.Value = StringID
        ' The ID is shown as a four-byte integer in decimal, matching the StringID column.
        idCel.WordLength = Cells.FastIntegerCell.WordDataLength.FourByte
        idCel.Base = [Shared].BxTypes.BxNumberBase.Decimal
        row.Cells.Add(idCel)

        cel = New FastTextCell
        cel.Text = ReferenceName
        row.Cells.Add(cel)

        Return row

    End Function


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        DoStart()
    End Sub
End Class
End Namespace
