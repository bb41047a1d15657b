Imports System.Data.SQLite
Imports Bridalio.Windows.Forms.DatabaseControls
Imports Bridalio.Database
Imports SOLNOZO.SandDock

Namespace Windows.Forms.LocalizerEditor
''' <summary>
''' Editor of one row of the Strings table (Editor, table "Strings"): the string's name and its
''' text in every language, which is kept in the Localization table.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class StringText
    Inherits DbDataEditor

    ''' <summary>
    ''' Setting its Text from code also raises TextChanged, which sets Modified and renames the
    ''' document.
    ''' </summary>
    Private WithEvents txtName As New TextBox
    Private WithEvents gridTexts As New DataGridView
    ''' <summary>
    ''' Filled by LoadTexts and read row by row in SaveToDbLegacy, so a save only sees languages
    ''' that were loaded before it.
    ''' </summary>
    Private mTexts As DataTable

    Public Sub New(ByVal tabbedDocument As TabbedDocument)
        MyBase.New(DataBaseEnum.LocalizationDb, "Strings", "StringID", True, tabbedDocument)
        txtName.Dock = DockStyle.Top
        gridTexts.Dock = DockStyle.Fill
        gridTexts.AllowUserToAddRows = False
        gridTexts.AllowUserToDeleteRows = False
        gridTexts.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        ' Docking follows reverse z-order. txtName is added last, so it takes the top strip first,
        ' and the grid fills what is left below it.
        Me.Controls.Add(gridTexts)
        Me.Controls.Add(txtName)
    End Sub

    Private Function NewCommand(ByVal sql As String) As SQLiteCommand
        Dim cmd As New SQLiteCommand(sql, mDb.GetConnection())
        ' DataID is read when the command is built, so any change to DataID must come before the
        ' next NewCommand call.
        cmd.Parameters.AddWithValue("@StringID", DataID)
        Return cmd
    End Function

    ''' <summary>
    ''' One row per language with the text stored for this string (empty where there is none).
    ''' </summary>
    Private Sub LoadTexts()
        mTexts = New DataTable()
        ' The StringID test sits in the ON clause, not in WHERE, so every language keeps its row.
        ' With three languages and a text in only one of them, the table gets three rows, two of
        ' them holding ''.
        Using cmd = NewCommand("SELECT Languages.LanguageID, Languages.Name AS Language, IFNULL(Localization.String, '') AS String " &
                               "FROM Languages LEFT JOIN Localization ON Localization.LanguageID = Languages.LanguageID AND Localization.StringID = @StringID " &
                               "ORDER BY Languages.LanguageID")
            Using reader = cmd.ExecuteReader()
                mTexts.Load(reader)
            End Using
        End Using
        ' Loaded columns are unlocked so the String cells can be edited. Language is then locked
        ' in the grid alone.
        For Each col As DataColumn In mTexts.Columns
            col.ReadOnly = False
        Next
        gridTexts.DataSource = mTexts
        ' Hidden from view but kept, because SaveToDbLegacy needs each row's LanguageID.
        gridTexts.Columns("LanguageID").Visible = False
        gridTexts.Columns("Language").ReadOnly = True
    End Sub

    Protected Overrides Sub ShowNewDataControlLegacy()
        txtName.Text = ""
        LoadTexts()
    End Sub

    Protected Overrides Sub ShowDataIdInControlLegacy()
        Using cmd = NewCommand("SELECT Name FROM Strings WHERE StringID = @StringID")
            ' ExecuteScalar gives Nothing for a missing row and DBNull for a NULL Name. TryCast
            ' turns both into Nothing, so the name falls back to "".
            txtName.Text = If(TryCast(cmd.ExecuteScalar(), String), "")
        End Using
        LoadTexts()
        SetDocumentName(txtName.Text)
    End Sub

    Protected Overrides Function SaveToDbLegacy() As Boolean
        ' A DataID of -1 means the string has not been stored yet, so it is inserted rather than
        ' updated.
        If DataID = -1 Then
            Using cmd As New SQLiteCommand("INSERT INTO Strings (Name, FolderID) VALUES (@Name, @FolderID)", mDb.GetConnection())
                cmd.Parameters.AddWithValue("@Name", txtName.Text)
                cmd.Parameters.AddWithValue("@FolderID", FolderID)
                cmd.ExecuteNonQuery()
            End Using
            ' The highest StringID is taken as the new row's id. It must be set before the loop
            ' below, since each command there binds DataID when it is created.
            SetDataID(mDb.GetDataInteger("SELECT StringID FROM Strings ORDER BY StringID DESC", True))
        Else
            Using cmd = NewCommand("UPDATE Strings SET Name = @Name, FolderID = @FolderID WHERE StringID = @StringID")
                cmd.Parameters.AddWithValue("@Name", txtName.Text)
                cmd.Parameters.AddWithValue("@FolderID", FolderID)
                cmd.ExecuteNonQuery()
            End Using
        End If
        ' Each language's text is deleted and then inserted again only when it is not empty.
        ' Clearing a cell in the grid therefore removes that translation.
        For Each row As DataRow In mTexts.Rows
            Using cmd = NewCommand("DELETE FROM Localization WHERE StringID = @StringID AND LanguageID = @LanguageID")
                cmd.Parameters.AddWithValue("@LanguageID", row("LanguageID"))
                cmd.ExecuteNonQuery()
            End Using
            If CStr(row("String")) <> "" Then
                Using cmd = NewCommand("INSERT INTO Localization (StringID, LanguageID, String) VALUES (@StringID, @LanguageID, @String)")
                    cmd.Parameters.AddWithValue("@LanguageID", row("LanguageID"))
                    cmd.Parameters.AddWithValue("@String", row("String"))
                    cmd.ExecuteNonQuery()
                End Using
            End If
        Next
        ' A failing statement throws instead of returning False.
        Return True
    End Function

    Protected Overrides Function ValidateLegacy() As Boolean
        ' Only an empty name is rejected; a name of spaces passes.
        If txtName.Text = "" Then
            txtName.Focus()
            MsgBox("Please enter a name!")
            Return False
        End If
        Return True
    End Function

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        Modified = True
        SetDocumentName(txtName.Text)
    End Sub

    Private Sub gridTexts_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles gridTexts.CellValueChanged
        Modified = True
    End Sub
End Class
End Namespace
