' Edits one row of the DbQualityCheck table in the chip database: a name, a description, a SQL
' query, three numeric thresholds and a folder. It overrides the base hooks to load the row into
' text boxes and numeric controls, to check that the name and query are filled, and to insert or
' update the row. Every edit handler marks the editor as modified, and name edits also rename the
' tab.
Option Strict On
Option Explicit On 

Imports Bridalio.Database

Namespace Windows.Forms.DatabaseControls
Public Class DbQualityCheckEditor
    Inherits DbDataEditor

#Region "Constructors"

    Public Sub New(ByVal tabbedDocument As SOLNOZO.SandDock.TabbedDocument)
        ' UsesFolders is True, so new records need a folder and loading a record also reads its
        ' FolderID.
        MyBase.New(DataBaseEnum.ChipDb, "DbQualityCheck", "DbQualityCheckID", True, tabbedDocument)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Not modified
        Modified = False
    End Sub

#End Region

    ''' <summary>
    ''' A new record starts from the controls' current values.
    ''' </summary>
    Protected Overrides Sub ShowNewDataControlLegacy()

    End Sub

    Protected Overrides Sub ShowDataIdInControlLegacy()
        Dim t As DataTable
        t = mDb.GetDataTable("SELECT * FROM DbQualityCheck WHERE DbQualityCheckID = " & DataID)
        ' Controls are filled only when exactly one row matches; zero rows leaves them unchanged.
        If t.Rows.Count = 1 Then
            For Each row As DataRow In t.Rows
                txtName.Text = row.Item("Name").ToString
                txtDescription.Text = row.Item("Description").ToString
                txtSqlQuery.Text = row.Item("SqlQuery").ToString
                numIsWarningIfResultNumberReaches.Value = CInt(row.Item("IsWarningIfResultNumberReaches"))
                numIsErrorIfResultNumberReaches.Value = CInt(row.Item("IsErrorIfResultNumberReaches"))
                numStopDisplayAtResultNumber.Value = CInt(row.Item("StopDisplayAtResultNumber"))
            Next
        End If
    End Sub
    Protected Overrides Function SaveToDbLegacy() As Boolean
        ' -1 means the row was never saved (new or copied), so it is inserted, and otherwise the
        ' existing row is updated by its ID.
        If DataID = -1 Then
            Dim insert As InsertCommand = mDb.GetInsertCommand("DbQualityCheck")
            insert.Items.Add("Name", txtName.Text)
            insert.Items.Add("Description", txtDescription.Text)
            insert.Items.Add("SqlQuery", txtSqlQuery.Text)
            insert.Items.Add("IsWarningIfResultNumberReaches", numIsWarningIfResultNumberReaches.Value)
            insert.Items.Add("IsErrorIfResultNumberReaches", numIsErrorIfResultNumberReaches.Value)
            insert.Items.Add("StopDisplayAtResultNumber", numStopDisplayAtResultNumber.Value)
            insert.Items.Add("FolderID", FolderID)
            insert.Execute()

            ' Takes the highest ID in the table as the new row's ID and stores it through
            ' SetDataID, which also refreshes the tab tooltip.
            SetDataID(mDb.GetDataInteger("SELECT DbQualityCheckID FROM DbQualityCheck ORDER BY DbQualityCheckID DESC", True))

        Else
            Dim update As UpdateCommand = mDb.GetUpdateCommand("DbQualityCheck")
            update.Items.Add("Name", txtName.Text)
            update.Items.Add("Description", txtDescription.Text)
            update.Items.Add("SqlQuery", txtSqlQuery.Text)
            update.Items.Add("IsWarningIfResultNumberReaches", numIsWarningIfResultNumberReaches.Value)
            update.Items.Add("IsErrorIfResultNumberReaches", numIsErrorIfResultNumberReaches.Value)
            update.Items.Add("StopDisplayAtResultNumber", numStopDisplayAtResultNumber.Value)
            update.Items.Add("FolderID", FolderID)
            update.SqlWhere.Add("DbQualityCheckID = " & DataID)
            update.Execute()

        End If

        Return True
    End Function
    ''' <summary>
    ''' The name is checked before the query, so focus lands on the first empty field.
    ''' </summary>
    Protected Overrides Function ValidateLegacy() As Boolean
        If txtName.Text = "" Then
            txtName.Focus()
            MsgBox("Please enter name!")
            Return False
        ElseIf txtSqlQuery.Text = "" Then
            txtSqlQuery.Focus()
            MsgBox("Please enter a SQL query!")
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Modified is set before renaming, so the new tab text already carries the "* " prefix.
    ''' </summary>
    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        Me.Modified = True

        SetDocumentName(txtName.Text)
    End Sub
    ''' <summary>
    ''' The remaining handlers only mark the record as modified, which is what lets SaveToDb
    ''' proceed.
    ''' </summary>
    Private Sub txtDescription_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
        Me.Modified = True
    End Sub
    Private Sub txtSqlQuery_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSqlQuery.TextChanged
        Me.Modified = True
    End Sub
    Private Sub numIsWarningIfResultNumberReaches_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numIsWarningIfResultNumberReaches.ValueChanged
        Me.Modified = True
    End Sub
    Private Sub numIsErrorIfResultNumberReaches_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numIsErrorIfResultNumberReaches.ValueChanged
        Me.Modified = True
    End Sub
    Private Sub numStopDisplayAtResultNumber_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numStopDisplayAtResultNumber.ValueChanged
        Me.Modified = True
    End Sub
End Class
End Namespace
