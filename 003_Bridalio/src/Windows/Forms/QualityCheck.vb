' Checks the consistency of a localization database and shows a text report. It lists strings in
' missing folders, strings without an English localization, localization rows whose string no
' longer exists (with an offer to delete them) and strings without a product. It also counts
' non-empty localizations per language, with coverage relative to English. The counts can be
' limited to the product chosen in cboSoftware, and the check runs on the Check button and
' whenever that selection changes. All queries go through the mDb connection created with the
' form.
Imports Bridalio.Database
Imports Bridalio.Database.Extensions
Imports Bridalio.SQL
Imports System.Text
Imports Bridalio.[Shared]

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class QualityCheck

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Setze Resultat und schliesse Dialog
        Close()
    End Sub
    Private Sub btnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck.Click
        txtResult.Text = ""

        CheckStrings()

    End Sub

    Private Function CheckStrings() As Boolean

        Dim sb As New StringBuilder

        ' The selected item's ID is the product filter; -1 is the "Alle Programme" entry and means
        ' no filter.
        Dim ProductID As Integer = DirectCast(cboSoftware.SelectedItem, BxIdObject).ID


        Dim sql As String
        Dim dtStrings As DataTable
        Dim iLanguage As Integer


        ' LIKE without wildcards matches the whole name, case-insensitively for ASCII in SQLite,
        ' so a row named "English" is found.
        sql = " SELECT LanguageID FROM Languages WHERE Name LIKE 'english'"
        iLanguage = mDb.GetDataInteger(sql, False)

        ' Strings ohne echten Folder
        sql = " SELECT * FROM Strings"
        sql &= " WHERE FolderID NOT IN"
        sql &= "        (SELECT FolderID FROM Folders)"
        dtStrings = mDb.GetDataTable(sql)
        If dtStrings.Rows.Count > 0 Then
            sb.AppendLine("FEHLER: Der folgende String liegt nicht in einem gültigen Ordner (Folder): ")
            For Each rw As DataRow In dtStrings.Rows
                sb.AppendLine(" StringID: " & CInt(rw("StringID")) & " Bezeichnung: " & rw("Name").ToString)
                sb.AppendLine()
            Next
            sb.AppendLine()
        End If

        ' Strings ohne englische Sprache (Default)
        sql = " SELECT * FROM Strings"
        sql &= " WHERE StringID NOT IN"
        sql &= "        (SELECT StringID FROM Localization WHERE Localization.LanguageID = " & iLanguage & ")"
        dtStrings = mDb.GetDataTable(sql)
        If dtStrings.Rows.Count > 0 Then
            sb.AppendLine("FEHLER: Für die folgenden String liegt keine englischsprachige Lokalisierung vor: ")
            For Each rw As DataRow In dtStrings.Rows
                sb.AppendLine(" StringID: " & CInt(rw("StringID")) & " Bezeichnung: " & rw("Name").ToString)
                sb.AppendLine()
            Next
            sb.AppendLine()
        End If

        ' Strings in Localization außerhalb der Strings-Tabelle
        sql = " SELECT *  FROM  Localization loc "
        sql &= " WHERE StringID not in (SELECT StringID FROM Strings)"
        dtStrings = mDb.GetDataTable(sql)

        If dtStrings.Rows.Count > 0 Then
            Dim message As String
            message = "FEHLER: Für " & dtStrings.Rows.Count & " Einträge in der Localization Tabelle genutzten StringIDs gibt es keinen Eintrag in der String Tabelle!"
            sb.AppendLine(message)
            message = message & Environment.NewLine & Environment.NewLine
            message &= "Sollen diese Einträge nun automatisch aus der Datenbank gelöscht werden?"
            ' Only Yes deletes the orphaned rows; No and Cancel keep them, and the report line is
            ' added either way.
            If MsgBox(message, MsgBoxStyle.YesNoCancel) = MsgBoxResult.Yes Then
                mDb.ExecuteSqlStatement("DELETE FROM Localization WHERE StringID NOT IN (SELECT StringID FROM Strings)")
            End If
        End If

        ' Strings ohne zugeordnetes Produkt
        sql = " SELECT * FROM Strings"
        sql &= " WHERE StringID NOT IN"
        sql &= "        (SELECT StringID FROM StringProducts)"
        dtStrings = mDb.GetDataTable(sql)

        If dtStrings.Rows.Count > 0 Then
            sb.AppendLine("FEHLER: Für die folgenden Strings ist kein Produkt eingetragen: ")
            For Each rw As DataRow In dtStrings.Rows
                sb.AppendLine(" StringID: " & CInt(rw("StringID")) & " Bezeichnung: " & rw("Name").ToString)
                sb.AppendLine()
            Next
            sb.AppendLine()
        End If


        Dim Sprachen As DataTable
        Dim EnglishVX As Integer


        ' Counts non-empty localizations per language; with a product selected, only strings
        ' linked to it in StringProducts count.
        sql = " SELECT Name, COUNT (String) AS Number"
        sql &= "  FROM Languages lan, Localization loc"
        If ProductID > -1 Then sql &= ", StringProducts sp"
        sql &= " WHERE lan.LanguageID = loc.LanguageID"
        sql &= "   AND loc.String NOT LIKE ''"
        If ProductID > -1 Then
            sql &= "   AND loc.StringID = sp.StringID"
            sql &= "   AND sp.ProductID = " & ProductID
        End If
        sql &= " GROUP BY loc.LanguageID, Name"


        Sprachen = mDb.GetDataTable(sql)

        For Each rw As DataRow In Sprachen.Rows
            ' EnglishVX stays 0 if no English row is returned; the division below is then a
            ' floating-point division by zero.
            If String.Equals(rw("Name").ToString, "English", StringComparison.OrdinalIgnoreCase) Then EnglishVX = CInt(rw("Number"))
        Next

        For Each rw As DataRow In Sprachen.Rows
            sb.AppendLine(" Sprache: " & rw("Name").ToString)
            sb.AppendLine(" - Lokalisierungen: " & rw("Number").ToString)
            ' Coverage is the language's count over the English count: 150 against 200 shows
            ' 75.00%.
            sb.AppendLine(" - Abdeckung: " & Format(CInt(rw("Number")) / EnglishVX, "##0.00%"))
        Next

        sb.AppendLine()
        txtResult.Text = sb.ToString

    End Function


    ''' <summary>
    ''' Initialized before the constructor body runs, so the combo box filling and the check it
    ''' starts can use it.
    ''' </summary>
    Private mDb As SqLiteDb = SqLiteDb.GetInstance(DataBaseEnum.LocalizationDb, False)


    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        UpdateComboboxSoftware()

    End Sub


    ''' <summary>
    ''' Fills the combo box with the all-programs entry at -1 followed by each row of Products.
    ''' Selecting the first entry raises SelectedIndexChanged, so a full check already runs during
    ''' construction, before the products are listed.
    ''' </summary>
    Private Sub UpdateComboboxSoftware()
        With cboSoftware
            .BeginUpdate()
            .Items.Clear()

            Dim bxo As New BxIdObject("Alle Programme", -1)
            cboSoftware.Items.Add(bxo)
            cboSoftware.SelectedItem = bxo

            Dim dt As DataTable
            dt = mDb.GetDataTable("SELECT * FROM Products")

            For Each productRow As DataRow In dt.Rows
                bxo = New BxIdObject(productRow("Name").ToString, CInt(productRow("ProductID")))
                cboSoftware.Items.Add(bxo)
            Next

            .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Re-runs the whole check with the new product filter.
    ''' </summary>
    Private Sub cboSoftware_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSoftware.SelectedIndexChanged
        CheckStrings()
    End Sub

End Class

End Namespace
