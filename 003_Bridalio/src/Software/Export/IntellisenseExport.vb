' Writes a Visual Basic source file that gives typed, shared properties over the settings stored
' in a SQLite database. Generate records the export number and overwrites the target file with the
' text from CreateContent. CreatePropertysForFolder walks the folder tree from folder 1 down and
' emits one class per folder, with child folders as nested classes. WriteProperty emits each
' setting's property. The generated properties read and write BxRuntimeAccess.SettingsLookup by
' setting ID, passing values through the converter named in the setting's type row.
Imports Bridalio.Software.TypeConverter
Imports System.IO
Imports Bridalio.Database
Imports System.Text

Namespace Software.Export

    Public Class IntellisenseExport

        Dim db As SqLiteDb
        ''' <summary>
        ''' Stored by Generate before the content is built, because the root class emits it as the
        ''' ExportNumber constant.
        ''' </summary>
        Private exportNumber As Integer
        Public Sub Generate(ByVal IntellisenseFile As String, ByVal expNumber As Integer)
            exportNumber = expNumber
            ' An existing file is removed first and then fully rewritten with the new text.
            If File.Exists(IntellisenseFile) Then
                File.Delete(IntellisenseFile)
            End If
            File.WriteAllText(IntellisenseFile, CreateContent)
        End Sub

        Private Function CreateContent() As String
            Dim intellisense As New System.Text.StringBuilder
            intellisense.AppendLine("Imports Bridalio.Software.TypeConverter")
            intellisense.AppendLine("Imports Bridalio.Software.RuntimeAccess")

            ' Folder 1 is the root; a missing root yields a file with only the two Imports lines.
            Me.CreatePropertysForFolder(intellisense, 1)
            Return intellisense.ToString()
        End Function

        Private Function PrepareString(ByVal value As String) As String
            ' Hyphens and spaces are removed and the rest is wrapped in brackets as an escaped
            ' identifier, so "Serial Port-1" becomes "[SerialPort1]".
            value = value.Replace("-", String.Empty)
            value = value.Replace(" ", String.Empty)
            Return String.Format("[{0}]", value)
        End Function

        Private Sub CreatePropertysForFolder(ByVal sb As StringBuilder, ByVal folderid As Integer)
            Dim foldername As String = TryCast(db.ExecuteScalar("SELECT Name FROM Folders WHERE FolderID = " & folderid), String)
            Dim properties As System.Text.StringBuilder = New System.Text.StringBuilder()
            ' An unknown folder ID emits nothing, so recursion into a folder without a row stops
            ' here.
            If foldername Is Nothing Then
                Return
            End If
            ' Only the root class gets the export number and the Load and Save members that call
            ' into BxRuntimeAccess.
            If folderid = 1 Then
                'Export:
                properties.AppendLine("Public Const ExportNumber As Integer = " & exportNumber)
                properties.AppendLine("Public Shared Sub Load()")
                properties.AppendLine("   Bridalio.Software.RuntimeAccess.BxRuntimeAccess.Initialize()")
                properties.AppendLine("End Sub")
                properties.AppendLine("Public Shared Sub Save()")
                properties.AppendLine("   Bridalio.Software.RuntimeAccess.BxRuntimeAccess.SaveSettings()")
                properties.AppendLine("End Sub")
            End If
            Dim rows As DataTable = db.GetDataTable("SELECT s.SettingID, s.Name, t.VBType AS Typ, t.VBConverter AS Converter, s.DefaultValue, s.KindID FROM Settings AS s, SettingsType AS t WHERE s.TypeID = t.id AND FolderID = " & folderid)
            For Each row As DataRow In rows.Rows
                Me.WriteProperty(properties, row)
            Next
            rows = db.GetDataTable("SELECT FolderID FROM Folders WHERE ParentFolderID = " & folderid)
            ' Child folders append into this folder's buffer, so their classes end up nested
            ' inside this class.
            For count As Integer = 0 To rows.Rows.Count - 1
                Me.CreatePropertysForFolder(properties, CInt(rows.Rows(count)("FolderID")))
            Next
            rows.Dispose()
            ' A folder with no settings and no emitted children produces no class at all; an
            ' existing root always has content because of its Load and Save members.
            If properties.Length > 0 Then
                sb.AppendLine("Public Class " & Me.PrepareString(foldername))
                sb.Append(properties.ToString())
                sb.AppendLine("End Class")
            End If
        End Sub

        Private Sub WriteProperty(ByVal sb As StringBuilder, ByVal row As DataRow)
            sb.AppendLine("Public Shared Property " & Me.PrepareString(CStr(row("Name"))) & " As " & CStr(row("Typ")))
            sb.AppendLine("   Get")
            ' The getter looks up the raw string by setting ID and passes it to the converter's
            ' Extract. The setter stores the converter's ToDbString result under the same ID, so
            ' the named converter must provide both members.
            sb.AppendLine("      Return " & CStr(row("Converter")) & ".Extract(BxRuntimeAccess.SettingsLookup(" & CStr(row("SettingID")) & "))")
            sb.AppendLine("   End Get")
            sb.AppendLine("   Set(ByVal value As " & CStr(row("Typ")) & ")")
            sb.AppendLine("      BxRuntimeAccess.SettingsLookup(" & CStr(row("SettingID")) & ") = " & CStr(row("Converter")) & ".ToDbString(value)")
            sb.AppendLine("   End Set")
            sb.AppendLine("End Property")
        End Sub

        Public Sub New(ByVal db As SqLiteDb)
            Me.db = db
        End Sub

    End Class
End Namespace
