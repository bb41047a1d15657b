' Edits one row of the Languages table in the localization database inside a tabbed document. The
' base editor is given the table name and the key column LanguageID, and it drives the work
' through the overridden Legacy hooks. The editor loads the row selected by DataID into the text
' boxes and checkbox, requires a name and a colon modifier, and then inserts or updates the row.
' Every edit sets Modified, and edits to the name also retitle the document.
Imports Bridalio.Windows.Forms.DatabaseControls
Imports Bridalio.Database
Imports SOLNOZO.SandDock

Namespace Windows.Forms.LocalizerEditor
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class Language
    Inherits DbDataEditor

    Public Sub New(ByVal tabbedDocument As TabbedDocument)
        MyBase.New(DataBaseEnum.LocalizationDb, "Languages", "LanguageID", True, tabbedDocument)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.ToolTip1.SetToolTip(Me.txtColonModifier, _
                               "Hier ist die formatierte Zeichenfolge einzugeben, die angewendet wird, wenn der Colon Modifier eingeschaltet wird." & vbCrLf & _
                               "{0} ist die Zeichenkette selbst.")
    End Sub

    ''' <summary>
    ''' A new language starts with the designer's empty controls, so no defaults are filled in.
    ''' </summary>
    Protected Overrides Sub ShowNewDataControlLegacy()
        'Nothing to do
    End Sub

    Protected Overrides Sub ShowDataIdInControlLegacy()
        Dim myTable As DataTable

        myTable = mDb.GetDataTable("SELECT * FROM Languages WHERE LanguageID = " & DataID)

        ' If there is anything other than exactly one row, the controls are left untouched, so the
        ' loop below runs at most once.
        If myTable.Rows.Count <> 1 Then
            Exit Sub
        End If

        For Each myRow As DataRow In myTable.Rows
            ' Shows the key and folder as "LanguageID@FolderID", for example 7@2.
            txtDebugIDs.Text = myRow.Item("LanguageID").ToString & "@" & _
                               myRow.Item("FolderID").ToString

            txtName.Text = myRow.Item("Name").ToString
            txtColonModifier.Text = myRow.Item("ColonModifier").ToString
            ' A NULL RightToLeft is read as unchecked, because CBool would fail on DBNull.
            chkRightToLeft.Checked = Not IsDBNull(myRow.Item("RightToLeft")) AndAlso CBool(myRow.Item("RightToLeft"))
        Next
    End Sub

    Protected Overrides Function SaveToDbLegacy() As Boolean
        ' RightToLeft is stored as the integer 1 or 0 rather than as a Boolean.
        Dim myRightToLeft As Integer = 0

        If chkRightToLeft.Checked Then
            myRightToLeft = 1
        End If

        ' A DataID of -1 marks a record that has not been saved yet, so that case inserts and any
        ' other value updates.
        If DataID = -1 Then
            'Fügt ein neues Feld ein
            Dim myInsert As InsertCommand = mDb.GetInsertCommand("Languages")
            myInsert.Items.Add("Name", txtName.Text)
            myInsert.Items.Add("ColonModifier", txtColonModifier.Text)
            myInsert.Items.Add("RightToLeft", myRightToLeft)
            myInsert.Items.Add("FolderID", FolderID)
            myInsert.Execute()
            ' After the insert, the highest LanguageID is read back and adopted as DataID, so
            ' later saves take the update branch.
            SetDataID(mDb.GetDataInteger("SELECT LanguageID FROM Languages ORDER BY LanguageID DESC", True))
        Else
            'Updated einen bestehenden Eintrag
            Dim myUpdate As UpdateCommand = mDb.GetUpdateCommand()
            myUpdate.TableName = "Languages"
            myUpdate.Items.Add("Name", txtName.Text)
            myUpdate.Items.Add("ColonModifier", txtColonModifier.Text)
            myUpdate.Items.Add("RightToLeft", myRightToLeft)
            myUpdate.Items.Add("FolderID", FolderID)
            myUpdate.SqlWhere.Add("LanguageID = " & DataID)
            myUpdate.Execute()
        End If

        Return True
    End Function

    Protected Overrides Function ValidateLegacy() As Boolean
        ' Both checks focus the empty field and return False before anything is saved.
        If txtName.Text = "" Then
            txtName.Focus()
            MsgBox("Please enter a name!")
            Return False
        End If

        If txtColonModifier.Text = "" Then
            txtColonModifier.Focus()
            MsgBox("Please enter a colon modifier!")
            Return False
        End If

        Return True
    End Function

    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        ' Any edit marks the document as dirty, and the name becomes the tab title.
        Modified = True
        SetDocumentName(txtName.Text)
    End Sub

    Private Sub txtColonModifier_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtColonModifier.TextChanged
        Modified = True
    End Sub

    Private Sub chkRightToLeft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRightToLeft.CheckedChanged
        Modified = True
    End Sub
End Class
End Namespace
