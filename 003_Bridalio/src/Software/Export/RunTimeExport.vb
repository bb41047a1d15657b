' Writes a Visual Basic source file that completes the BxRuntimeAccess partial class with an
' export number and a read-only list of default settings taken from the Settings table. Generate
' stores the export number, builds the text with CreateUserData and overwrites the target file.
' Each default value is turned into a string literal by ToVbStringBody, so any text stored in the
' database still compiles.
Imports System.Data.SQLite
Imports System.IO
Imports Bridalio.Database
Imports System.Text

Namespace Software.Export
    Public Class RuntimeExport
        Dim db As SqLiteDb
        Dim ExportNum As Integer
        Public Sub Generate(ByVal BxRuntimeAccessFillTables As String, ByVal expNum As Integer)
            db = db
            ExportNum = expNum
            Dim code As New System.Text.StringBuilder
            code.Append(Me.CreateUserData())
            If File.Exists(BxRuntimeAccessFillTables) Then
                File.Delete(BxRuntimeAccessFillTables)
            End If
            File.WriteAllText(BxRuntimeAccessFillTables, code.ToString)
        End Sub

        Private Function CreateUserData() As String
            Dim code = New StringBuilder
            code.AppendLine("Imports System.Data.SQLite")
            code.AppendLine("Imports System.IO")
            code.AppendLine("Namespace RuntimeAccess")
            code.AppendLine("Partial Class BxRuntimeAccess")
            ' The constant lets the runtime compare the database's latest export number against
            ' the number it was built with.
            code.AppendLine("   Const ExportNumber As Integer = " & ExportNum)

            Dim ids As DataTable
            ids = db.GetDataTable("SELECT SettingID AS id, TypeID AS Type, DefaultValue AS value FROM Settings")
            ' An empty Settings table still emits an empty array, so the generated class always
            ' declares DefaultSettings.
            If ids.Rows.Count > 0 Then
                code.AppendLine("   Private DefaultSettings As New System.Collections.ObjectModel.ReadOnlyCollection(Of SettingItem)(New SettingItem() { _")
                For count As Integer = 0 To ids.Rows.Count - 1
                    ' Each row becomes New SettingItem(id, type, "value"). DefaultValue is placed
                    ' between quotes with quote and line-break characters written as VB escapes.
                    code.Append("     New SettingItem(" & CStr(ids.Rows(count)("id")) & ", " & CStr(ids.Rows(count)("Type")) & ", """ & ToVbStringBody(CStr(ids.Rows(count)("value"))) & """)")
                    ' The comma and line continuation go after every item but the last; with three
                    ' rows, the first two end in ", _" and the third is followed directly by the
                    ' closing "})".
                    If count <> ids.Rows.Count - 1 Then
                        code.Append(", _")
                        code.AppendLine()
                    End If
                Next
                code.AppendLine("})")
            Else
                code.AppendLine("   Private DefaultSettings As New System.Collections.ObjectModel.ReadOnlyCollection(Of SettingItem)(New SettingItem() {})")
            End If

            code.AppendLine("   End Class")
            code.AppendLine("End Namespace")
            Return code.ToString()
        End Function

        Public Sub New(ByVal db As SqLiteDb)
            Me.db = db
        End Sub

        ''' <summary>
        ''' Escapes a value for use between quotes in generated VB: a double quote is doubled, and
        ''' line breaks and the characters VB also reads as quotes or line terminators are spliced
        ''' in as ChrW calls. For example, a"b becomes a""b, and a line feed between x and y becomes
        ''' x" &amp; Microsoft.VisualBasic.ChrW(10) &amp; "y.
        ''' </summary>
        Private Shared Function ToVbStringBody(ByVal value As String) As String
            Dim sb As New StringBuilder
            For Each c As Char In value
                Select Case AscW(c)
                    Case 34
                        sb.Append("""""")
                    Case 10, 13, &H85, &H201C, &H201D, &H2028, &H2029
                        sb.Append(""" & Microsoft.VisualBasic.ChrW(" & AscW(c) & ") & """)
                    Case Else
                        sb.Append(c)
                End Select
            Next
            Return sb.ToString()
        End Function
    End Class
End Namespace
