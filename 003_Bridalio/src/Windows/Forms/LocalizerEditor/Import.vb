' Imports tab-separated translations pasted into txtImport into the Localization table for the
' language chosen in cboLanguages. Parse reads each row in one of two column layouts chosen by
' cboImportType and resolves it to a StringID. It then compares the translation with the stored
' one to decide between insert, update or no change. The Check button runs Parse without writing,
' and the Import button runs it with writes. Both report per-row messages and totals in txtResult.
Imports Bridalio.Database

Namespace Windows.Forms.LocalizerEditor
Public Class Import

    Private mDB As SqLiteDb = SqLiteDb.GetInstance(DataBaseEnum.LocalizationDb, False)

    Public Sub New()
        InitializeComponent()
        UpdateLanguages()
    End Sub

    Private Sub UpdateLanguages()
        ' Sorted by name for display; Parse reads the selected LanguageID through SelectedValue.
        cboLanguages.DataSource = mDB.GetDataTable("SELECT * FROM Languages ORDER BY Name")
        cboLanguages.DisplayMember = "Name"
        cboLanguages.ValueMember = "LanguageID"
    End Sub


    Private Sub btnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck.Click
        Parse(False)
    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Parse(True)
    End Sub

    ''' <summary>
    ''' With InsertIntoDb False, every row is still parsed, compared and counted, but no DELETE,
    ''' INSERT or UPDATE is executed, so Check previews the same totals Import would produce.
    ''' </summary>
    Private Sub Parse(ByVal InsertIntoDb As Boolean)

        Dim I As Integer

        Dim ReferenceTag As String = ""
        Dim Translation As String = ""
        Dim Comment As String = ""
        Dim Column As String()
        Dim StringID As Int32

        Dim ImportTypeIndex As Integer = cboImportType.SelectedIndex

        ImportTypeIndex = cboImportType.SelectedIndex
        ' SelectedIndex -1 means no import type is chosen, and nothing is parsed.
        If ImportTypeIndex = -1 Then

            MsgBox("Please select an import type!")

            Exit Sub

        End If

        ' Root Folder Strings ermitteln
        Dim FolderID As Int32 = mDB.GetDataInteger("SELECT FolderID FROM Folders WHERE Name = 'Strings'", True)
        Dim LanguageID As Int32 = CInt(cboLanguages.SelectedValue)

        Dim sql As String
        Dim FileLine As String
        Dim CheckString As String

        Dim NewStrings As Integer
        Dim NewLocalization As Integer
        Dim ChangedLocalizations As Integer
        Dim IdenticalLocalizations As Integer

        txtResult.Text = ""

        For I = 0 To txtImport.Lines.GetUpperBound(0)
            FileLine = txtImport.Lines(I)

            ' Auf Zeilenumbrüche in Translations prüfen
            If FileLine.StartsWith(Chr(34)) OrElse FileLine.Contains(Chr(9) & Chr(34)) Then
                ' Der Spaltentrenner ist Chr(9). Über Anführungszeichen kann ein Text mit Zeilenumbrüchen
                ' eingefügt werden.
                Do While FileLine.Split(Chr(34)).Length Mod 2 = 0
                    ' An odd number of quote characters leaves the cell open, so the next physical
                    ' line is joined with a newline and the loop index advances past it. Example:
                    ' "Hello gives 2 split parts (even), so the next line World" is appended; the
                    ' merged text has 2 quotes and 3 parts, which ends the loop.
                    I += 1
                    FileLine = FileLine & Environment.NewLine & txtImport.Lines(I)
                Loop
            End If

            ' Leere Zeilen ignorieren
            If FileLine = "" Then Continue For

            ' Column count alone decides validity below, so an extra tab in a row causes the whole
            ' parse to stop.
            Column = FileLine.Split(Chr(9))

            Select Case ImportTypeIndex

                Case 0
                    ' Translation, Comment, String ID, Reference Tag

                    If Column.GetUpperBound(0) <> 3 Then
                        ' Wir benötigen 4 Spalten: Übersetzung, Bemerkungen, ReferenceID und Referenc Tag.
                        MsgBox("Please copy all four columns (Translation, Comment, String ID, Reference tag). The comment column can be empty.")
                        Exit Sub
                    End If

                    If Column(2) = "" Then
                        MsgBox("Invalid ReferenceID in row " & I + 8)
                        Exit Sub
                    End If

                    Translation = Column(0)
                    Comment = Column(1)
                    StringID = CInt(Column(2))
                    ReferenceTag = Column(3)

                    ' Rejects a row whose StringID now carries a different name. Any error message
                    ' exits the whole parse, and rows already handled in an Import run stay
                    ' written.
                    CheckString = mDB.GetDataString("SELECT Name FROM Strings WHERE StringID = " & StringID, True)
                    If CheckString <> ReferenceTag Then
                        MsgBox("StringID " & StringID & " and reference tag " & ReferenceTag & " doesn't belong together (anymore).")
                        Exit Sub
                    End If

                ' This layout has no ID column, so the StringID is looked up by name. Single
                ' quotes are doubled for the SQL literal, for example O'Neil becomes 'O''Neil'.
                Case 1
                    ' Reference Tag, Translation, Comment

                    If Column.GetUpperBound(0) <> 2 Then
                        ' Wir benötigen 3 Spalten: ReferenceTag, Übersetzung, Bemerkungen.
                        MsgBox("Please copy all three columns (Reference tag, Translation, Comment). The comment column can be empty.")
                        Exit Sub
                    End If

                    ReferenceTag = Column(0)
                    Translation = Column(1)
                    Comment = Column(2)

                    sql = "SELECT StringID FROM Strings WHERE Name = '" & ReferenceTag.Replace("'", "''") & "'"
                    StringID = mDB.GetDataInteger(sql, True)

            End Select

            ' " rausfiltern
            Dim Quoted As Boolean = Translation.StartsWith(Chr(34)) AndAlso Translation.EndsWith(Chr(34))
            ' Removes the outer quotes and unescapes doubled quotes only when both ends were
            ' quoted. Example: "Say ""hi""" becomes Say "hi".
            If Translation.StartsWith(Chr(34)) Then Translation = Translation.Substring(1)
            If Translation.EndsWith(Chr(34)) Then Translation = Translation.Substring(0, Translation.Length - 1)
            If Quoted Then Translation = Translation.Replace(Chr(34) & Chr(34), Chr(34))

            sql = "SELECT String FROM Localization WHERE LanguageID = " & LanguageID & " AND StringID = " & StringID
            ' A missing row and a row holding only whitespace are both treated as a new
            ' localization below.
            CheckString = mDB.GetDataString(sql, False)

            If CheckString Is Nothing OrElse CheckString.Trim = "" Then

                ' A blank existing row is deleted first, so the insert that follows replaces it
                ' rather than adding a second row for the same language and string.
                If Not CheckString Is Nothing AndAlso CheckString.Trim = "" Then

                    If InsertIntoDb Then
                        mDB.ExecuteSqlStatement("DELETE FROM Localization WHERE LanguageID = " & LanguageID & " AND StringID = " & StringID)
                    End If

                End If

                Dim InsertCmd As InsertCommand = mDB.GetInsertCommand("Localization")
                InsertCmd.Items.Add("LanguageID", LanguageID)
                InsertCmd.Items.Add("StringID", StringID)
                InsertCmd.Items.Add("String", Translation)
                InsertCmd.Items.Add("Comment", Comment)

                If InsertIntoDb Then
                    InsertCmd.Execute()
                End If

                ' Counted even in a check run, where the insert is built but not executed.
                NewLocalization += 1

            Else
                ' Exact, case-sensitive comparison after unquoting. Only a true difference
                ' produces an update.
                If Translation = CheckString Then
                    txtResult.Text &= ReferenceTag & " is already specified with the same translation." & Environment.NewLine
                    IdenticalLocalizations += 1
                Else
                    txtResult.Text &= "New Localization for " & ReferenceTag & ". Old translation: """ & CheckString & """, new translation: """ & Translation & Environment.NewLine

                    Dim UpdateCmd As UpdateCommand = mDB.GetUpdateCommand("Localization")
                    UpdateCmd.SqlWhere.Add("LanguageID = " & LanguageID)
                    UpdateCmd.SqlWhere.Add("StringID = " & StringID)
                    UpdateCmd.Items.Add("String", Translation)
                    ' An empty comment cell keeps the stored comment on update, while the insert
                    ' path always writes the comment, even when it is empty.
                    If Comment <> "" Then UpdateCmd.Items.Add("Comment", Comment)
                    If InsertIntoDb Then
                        UpdateCmd.Execute()
                    End If

                    ChangedLocalizations += 1

                End If
            End If

        Next

        txtResult.Text &= "Finished. " & Environment.NewLine
        txtResult.Text &= "New strings: " & NewStrings & Environment.NewLine
        txtResult.Text &= "New localizations: " & NewLocalization & Environment.NewLine
        txtResult.Text &= "Changed localizations: " & ChangedLocalizations & Environment.NewLine
        txtResult.Text &= "Identical localizations: " & IdenticalLocalizations & Environment.NewLine

        If InsertIntoDb Then
            ' Only a real import clears the input, so a check run leaves the text ready for
            ' import.
            txtImport.Text = ""
        End If

    End Sub

    Private Sub txtResult_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtResult.TextChanged
        ' Moves the caret to the end and scrolls after every append, keeping the newest message
        ' visible.
        txtResult.SelectionStart = txtResult.Text.Length
        txtResult.ScrollToCaret()
    End Sub

    Private Sub BxLable1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        Close()
    End Sub
End Class
End Namespace
