' Generates Visual Basic source text from the localization database's folder tree. The click
' handler finds the folder named 'Strings' and writes the opening of a partial StringProvider
' class. The recursive folder routine then adds one nested class per folder, with a shared
' read-only property for each string. Finally the outer class is closed, and the text goes to
' txtResult and the clipboard.
Imports System.Text

Imports Bridalio.Database

Namespace Windows.Forms.LocalizerEditor
Public Class Export

    Private mDB As SqLiteDb = SqLiteDb.GetInstance(DataBaseEnum.LocalizationDb, False)

    Public Sub New()

        InitializeComponent()

    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        Close()
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Dim sb As New StringBuilder

        txtResult.Text = ""

        'suche nach dem Folder "Strings"
        Dim cmd As SelectCommand = mDB.GetSelectCommand

        cmd.SqlSelect.Add("FolderID")
        cmd.SqlFrom.Add("Folders")
        cmd.SqlWhere.Add("Name = 'Strings'")
        Dim FolderID As Int32 = cmd.GetDataInteger(False)

        AppendFileHeader(sb)
        ' Header and footer must surround the recursive output, because the footer's End Class
        ' closes the Partial Class that the header opens.
        StringCodeForFolder(sb, FolderID)
        AppendFileFooter(sb)

        txtResult.Text = sb.ToString

        Clipboard.Clear()
        Clipboard.SetText(sb.ToString)

    End Sub

    ''' <summary>
    ''' Writes the folder's class, then recurses into child folders before writing its own strings,
    ''' so subfolders become nested classes placed ahead of the properties. For 'Main Menu' with
    ''' child 'Sub-Items' the output is Public Class MainMenu, Public Class SubItems, its
    ''' properties, End Class, then the MainMenu properties and End Class.
    ''' </summary>
    Private Sub StringCodeForFolder(ByVal sb As StringBuilder, ByVal FolderID As Int32)
        Dim sql As String
        Dim FolderName As String

        sql = "SELECT Name FROM Folders WHERE FolderID = " & FolderID
        FolderName = mDB.GetDataString(sql, True)
        ' Only hyphens and spaces are removed; any other character stays in the class name.
        FolderName = FolderName.Replace("-", "")
        FolderName = FolderName.Replace(" ", "")

        sb.AppendLine("Public Class " & FolderName)

        Dim cmd As SelectCommand = mDB.GetSelectCommand
        cmd.SqlSelect.Add("*")
        cmd.SqlFrom.Add("Folders")
        cmd.SqlWhere.Add("ParentFolderID = " & FolderID)

        Dim dt As DataTable = cmd.GetDataTable
        For Each dr As DataRow In dt.Rows
            StringCodeForFolder(sb, CInt(dr("FolderID")))
        Next

        cmd = mDB.GetSelectCommand
        cmd.SqlSelect.Add("*")
        cmd.SqlFrom.Add("Strings")
        cmd.SqlWhere.Add("Strings.FolderID = " & FolderID)
        dt = cmd.GetDataTable

        For Each dr As DataRow In dt.Rows

            Dim StringName As String = dr("Name").ToString
            StringName = StringName.Replace("-", "")
            StringName = StringName.Replace(" ", "")

            ' Square brackets let a keyword-like name compile, and the StringID is written as a
            ' literal.
            sb.AppendLine("Public Shared Readonly Property [" & StringName & "]() As String")
            sb.AppendLine("    Get")
            sb.AppendLine("        Return GetInstance.GetStringById(" & dr("StringID").ToString & ", false)")
            sb.AppendLine("    End Get")
            sb.AppendLine("End Property")

        Next

        sb.AppendLine("End Class")

    End Sub

    Private Sub AppendFileHeader(ByVal sb As StringBuilder)
        sb.AppendLine("Partial Class StringProvider")
        sb.AppendLine("    ''' <summary>")
        sb.AppendLine("    ''' Keine manuellen Einträge in der Class String vornehmen! Die komplette Klasse wird")
        sb.AppendLine("    ''' bei jedem Export des Localizers überschrieben!")
        sb.AppendLine("    ''' </summary>")
        sb.AppendLine("    ''' <remarks></remarks>")
    End Sub

    Private Sub AppendFileFooter(ByVal sb As StringBuilder)
        sb.AppendLine("End Class")
    End Sub

End Class
End Namespace
