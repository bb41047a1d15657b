' Generates Visual Basic source for a partial StringProvider class from the localization database
' and puts it on the clipboard. CreateContent looks up the folder named 'Strings', writes the
' header, then StringCodeForFolder recursively writes one nested class per folder with one
' property per string, and the footer closes the outer class. Each generated property returns
' GetStringById with the string's ID.
Imports System.Text
Imports Bridalio.Database

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class LocalizerEditorIntellisenseExport

    ''' <summary>
    ''' Holds the one instance created by GetInstance, since the constructor is private.
    ''' </summary>
    Private Shared Instance As LocalizerEditorIntellisenseExport

    Private Sub New()
    End Sub

    Public Shared Function GetInstance() As LocalizerEditorIntellisenseExport
        If Instance Is Nothing Then
            Instance = New LocalizerEditorIntellisenseExport
        End If
        Return Instance
    End Function

    ''' <summary>
    ''' The header opens StringProvider and the footer closes it, so the folder classes emitted
    ''' between them are nested inside it.
    ''' </summary>
    Public Function CreateContent() As String
        Dim sb As New StringBuilder
        Dim mdb As SqLiteDb = SqLiteDb.GetInstance(DataBaseEnum.LocalizationDb, False)
   
        Dim cmd = mdb.GetSelectCommand
        cmd.SqlSelect.Add("FolderID")
        cmd.SqlFrom.Add("Folders")
        cmd.SqlWhere.Add("Name = 'Strings'")
        Dim StringsFoler As Integer = cmd.GetDataInteger(False)
        AppendFileHeader(sb)
        StringCodeForFolder(mdb, sb, StringsFoler)
        AppendFileFooter(sb)
        Return sb.ToString
    End Function

    Public Sub ExportIntellisenceToClipboard()
        ' The clipboard is cleared before the new text is set.
        Clipboard.Clear() 'damit man auch mehrma. Pasten kann (Threading Probleme)
        Clipboard.SetText(CreateContent)
        MsgBox("Der Quellcode für die ""Intellisense-Datei"" wurde in die Zwischenablabge kopiert.", MsgBoxStyle.Information, My.Application.Info.ProductName)
    End Sub

    ''' <summary>
    ''' Writes a class for FolderID, its subfolders' classes inside it through recursion, then its
    ''' string properties; the recursion ends only where a folder has no child folders.
    ''' </summary>
    Private Sub StringCodeForFolder(ByVal mdb As SqLiteDb, ByVal sb As StringBuilder, ByVal FolderID As Integer)
        Dim sql As String
        Dim tbl As DataTable
        Dim dr As DataRow
        Dim Name As String

        sql = "SELECT Name FROM Folders WHERE FolderID = " & FolderID
        Name = mdb.GetDataString(sql, True)
        ' Hyphens and spaces are removed so the folder name is a valid class name, e.g. "Main-Menu
        ' Items" gives MainMenuItems.
        Name = Name.Replace("-", "")
        Name = Name.Replace(" ", "")

        sb.AppendLine("Public Class " & Name)

        Dim foldersCmd = mdb.GetSelectCommand()
        foldersCmd.SqlSelect.Add("*")
        foldersCmd.SqlFrom.Add("Folders")
        foldersCmd.SqlWhere.Add("ParentFolderID = " & FolderID)
        tbl = foldersCmd.GetDataTable()

        ' Subfolder classes are written before this folder's properties and its End Class, which
        ' nests them inside it.
        For Each dr In tbl.Rows
            StringCodeForFolder(mdb, sb, CInt(dr.Item("FolderID")))
        Next dr

        Dim stringsCmd = mdb.GetSelectCommand
        stringsCmd.SqlSelect.Add("*")
        stringsCmd.SqlFrom.Add("Strings")
        stringsCmd.SqlWhere.Add("Strings.FolderID = " & FolderID)

        tbl = stringsCmd.GetDataTable
        For Each dr In tbl.Rows
            Dim PropName = dr.Item("Name").ToString()
            PropName = PropName.Replace("-", "")
            PropName = PropName.Replace(" ", "")

            ' The brackets let a string name that is a Visual Basic keyword still serve as a
            ' property name.
            sb.AppendLine("Public Shared Readonly Property [" & PropName & "]() As String")
            sb.AppendLine("    Get")
            sb.AppendLine("        Return GetStringById(" & dr.Item("StringID").ToString & ", false)")
            sb.AppendLine("    End Get")
            sb.AppendLine("End Property")
        Next dr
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
