' Edits one row of the Products table together with the set of languages linked to it through
' ProductLanguages. Loading fills in the name and then rebuilds a checkbox list of all languages,
' ticking those linked to the current DataID. Saving inserts or updates the product row. For an
' existing product it then deletes all links, and for every product it inserts one
' ProductLanguages row per checked item, using the item's Tag as LanguageID. Name edits and check
' changes set Modified.
Imports Bridalio.Windows.Forms.DatabaseControls
Imports Bridalio.Database
Imports SOLNOZO.SandDock

Namespace Windows.Forms.LocalizerEditor
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class Product
    Inherits DbDataEditor

    Public Sub New(ByVal tabbedDocument As TabbedDocument)
        MyBase.New(DataBaseEnum.LocalizationDb, "Products", "ProductID", True, tabbedDocument)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub

    Protected Overrides Sub ShowNewDataControlLegacy()
        ' For a new record DataID is -1, which matches no ProductLanguages row, so every language
        ' is listed unchecked.
        UpdateLanguages()
    End Sub

    Protected Overrides Sub ShowDataIdInControlLegacy()
        Dim myTable As DataTable

        myTable = mDb.GetDataTable("SELECT * FROM Products WHERE ProductID = " & DataID)

        If myTable.Rows.Count <> 1 Then
            Exit Sub
        End If

        For Each myRow As DataRow In myTable.Rows
            txtDebugIDs.Text = myRow.Item("ProductID").ToString & "@" & _
                               myRow.Item("FolderID").ToString

            txtName.Text = myRow.Item("Name").ToString
        Next

        ' Runs only after exactly one row was found, because the Exit Sub above leaves before
        ' reaching this call.
        UpdateLanguages()
    End Sub

    Protected Overrides Function SaveToDbLegacy() As Boolean
        If DataID = -1 Then
            'Fügt ein neues Feld ein
            Dim myInsert As InsertCommand = mDb.GetInsertCommand("Products")
            myInsert.Items.Add("Name", txtName.Text)
            myInsert.Items.Add("FolderID", FolderID)
            myInsert.Execute()
            ' The new ID must be set before the link loop below, which writes DataID into
            ' ProductLanguages and would otherwise still use -1.
            SetDataID(mDb.GetDataInteger("SELECT ProductID FROM Products ORDER BY ProductID DESC", True))
        Else
            'Updated einen bestehenden Eintrag
            Dim myUpdate As UpdateCommand = mDb.GetUpdateCommand()
            myUpdate.TableName = "Products"
            myUpdate.Items.Add("Name", txtName.Text)
            myUpdate.Items.Add("FolderID", FolderID)
            myUpdate.SqlWhere.Add("ProductID = " & DataID)
            myUpdate.Execute()
            'Alle bestehenden Verknüpfungen mit Sprachen löschen
            Dim myDelete As DeleteCommand = mDb.GetDeleteCommand()
            myDelete.SqlFrom.Add("ProductLanguages")
            myDelete.SqlWhere.Add("ProductID = " & DataID)
            myDelete.Execute()
        End If


        'Nun alle Sprachen einfügen
        For Each myItem As ListViewItem In ListView1.Items
            If myItem.Checked Then
                Dim myInsert As InsertCommand = mDb.GetInsertCommand("ProductLanguages")
                myInsert.Items.Add("ProductID", DataID)
                ' Tag holds the LanguageID that was stored when the list was filled.
                myInsert.Items.Add("LanguageID", myItem.Tag.ToString)
                myInsert.Execute()
            End If
        Next

        Return True
    End Function

    Protected Overrides Function ValidateLegacy() As Boolean
        If txtName.Text = "" Then
            txtName.Focus()
            MsgBox("Please enter a name!")
            Return False
        End If

        Return True
    End Function

    Private Sub UpdateLanguages()
        Dim mySqlCommand As String

        ' The LEFT JOIN keeps every language, and Checked is the LanguageID where the product is
        ' linked and NULL otherwise. For example, with languages 1, 2 and 3 and a product linked
        ' only to 2, the Checked values are NULL, 2 and NULL, ordered by name.
        mySqlCommand = " SELECT Languages.Name AS Name, Languages.LanguageID as Tag, Checked FROM Languages"
        mySqlCommand &= "  LEFT JOIN (SELECT LanguageID as Checked"
        mySqlCommand &= "               FROM ProductLanguages"
        mySqlCommand &= "              WHERE ProductID = " & DataID & ")"
        mySqlCommand &= "         ON Languages.LanguageID = Checked"
        mySqlCommand &= "  ORDER BY Languages.Name"

        AddItemsBySQLSelect(mDb, mySqlCommand)
    End Sub

    Private Sub AddItemsBySQLSelect(ByVal aDatabase As SqLiteDb, ByVal aSQLCommand As String)
        Dim myTable As DataTable

        myTable = aDatabase.GetDataTable(aSQLCommand)

        ' BeginUpdate and EndUpdate suppress redrawing while the list is cleared and refilled.
        ListView1.BeginUpdate()
        ListView1.Items.Clear()

        For Each myRow As DataRow In myTable.Rows
            Dim myChecked As Boolean

            ' Any value other than NULL means the product is linked to this language.
            If IsDBNull(myRow.Item("Checked")) Then
                myChecked = False
            Else
                myChecked = True
            End If

            Dim myNewItem As New ListViewItem(myRow.Item("Name").ToString)

            myNewItem.Checked = myChecked
            myNewItem.Tag = myRow.Item("Tag")
            ListView1.Items.Add(myNewItem)
        Next

        ListView1.EndUpdate()
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        Modified = True
        SetDocumentName(txtName.Text)
    End Sub

    Private Sub clbLanguages_CheckChanged(ByVal sender As System.Object)
        Modified = True
    End Sub

    Private Sub ListView1_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        ' Only the dirty flag and the title are updated here, and the save reads each item's
        ' current Checked state later.
        Modified = True
        SetDocumentName(txtName.Text)
    End Sub
End Class
End Namespace
