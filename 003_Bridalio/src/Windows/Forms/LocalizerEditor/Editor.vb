' The form shows a database grid over the localization database with three grid sets (strings
' joined to their localizations, languages and products) and opens an editor for each tabbed
' document according to the active grid set. Menu items open the import, quality-check and export
' dialogs. When a string is selected in the grid, its ID is stored in a public field and
' DialogResult is set to OK, so a caller that shows the form modally can read the ID afterwards.
' Two exports write generated Visual Basic source. One rewrites the intellisense file at a path
' kept in application settings. The other builds a language table class and two enums from the
' strings and languages linked to ProductID 40.
Imports System.IO
Imports System.Text
Imports Bridalio.Database
Imports Bridalio.Windows.Forms.DatabaseControls

Namespace Windows.Forms.LocalizerEditor
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class Editor
    ''' <summary>
    ''' Assigned only in SelectString and read by whoever opened the form; it keeps its default of 0
    ''' until a string is selected.
    ''' </summary>
    Public selectedStringID As Integer

    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' This is the same dock manager whose document windows the close-all button and its
        ' enabling handler inspect.
        DbGrid1.SandDockManager = SandDockManager

        Dim dataGridSet As DbGridSet = New DbGridSet(DataBaseEnum.LocalizationDb, "Strings", True)
        ' Localization is added to the FROM list and joined on StringID, so each string appears
        ' once per localization row, and strings with no localization do not appear.
        dataGridSet.TableSelectCommand.SqlFrom.Add("Localization")
        dataGridSet.TableSelectCommand.SqlWhere.Add("Strings.StringID = Localization.StringID")

        dataGridSet.FilterColumsAllowed.Add(DbFilterFor.GetFilterFor("Stringlokalisierung", "String"))
        dataGridSet.FilterColumsAllowed.Add(DbFilterFor.GetFilterFor("Stringbezeichnung", "Name"))
        ' The column is qualified because both joined tables have a StringID column, so a bare
        ' name would be ambiguous.
        dataGridSet.FilterColumsAllowed.Add(DbFilterFor.GetFilterFor("StringID", "Strings.StringID"))
        DbGrid1.AddGridSet(dataGridSet)

        dataGridSet = New DbGridSet(DataBaseEnum.LocalizationDb, "Languages", True)
        dataGridSet.FilterColumsAllowed.Add(DbFilterFor.GetFilterFor("Sprache", "Name"))
        DbGrid1.AddGridSet(dataGridSet)

        dataGridSet = New DbGridSet(DataBaseEnum.LocalizationDb, "Products", True)
        dataGridSet.FilterColumsAllowed.Add(DbFilterFor.GetFilterFor("Produkt", "Name"))
        DbGrid1.AddGridSet(dataGridSet)

        ' Loads data only after all three grid sets are registered.
        DbGrid1.UpdateData()

    End Sub

    ''' <summary>
    ''' The cases match the table names passed to the grid sets in the constructor; for any other
    ''' table, e.DbDataEditor is left unset.
    ''' </summary>
    Public Sub CreateControlForDocument(ByVal sender As Object, ByVal e As RequestDbDataEditorControlEventArgs) Handles DbGrid1.RequestControlForTabbedDocument
        Dim gridSet As String = DbGrid1.GetActiveGridSet().DataTable
        Select Case gridSet
            Case "Products"
                e.DbDataEditor = New Product(e.TabbedDocument)
            Case "Languages"
                e.DbDataEditor = New Language(e.TabbedDocument)
            Case "Strings"
                e.DbDataEditor = New StringText(e.TabbedDocument)
            Case Else
                Return
        End Select
    End Sub

    Private Sub ImportFromTableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuButtonItem1.Activate
        Dim imp As New Import
        imp.Show()
    End Sub

    Private Sub TestToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Close()
    End Sub

    ''' <summary>
    ''' The ID is stored before DialogResult is set, because on a modally shown form setting
    ''' DialogResult closes it and returns control to the caller.
    ''' </summary>
    Private Sub SelectString(ByVal sender As Object) Handles DbGrid1.StringSelected
        selectedStringID = DbGrid1.getSelectedStringID()
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub ExportIntelliSenseSourcecodeToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuButtonItem2.Activate
        Cursor = Cursors.WaitCursor
        LocalizerEditorIntellisenseExport.GetInstance().ExportIntellisenceToClipboard()
        Cursor = Cursors.Default
    End Sub

    Private Sub CheckAndValidateDatabaseContentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuButtonItem4.Activate

        Dim checkDialog As New QualityCheck()
        checkDialog.Show()
    End Sub

    Private Sub ExportMissingLocalizationsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuButtonItem3.Activate
        Dim checkDialog As New ExportLocalizations()
        checkDialog.Show()
    End Sub

    Private Sub ExportButton_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportButton.Activate
        ' A path is only requested when the stored file is missing. The check is repeated because
        ' the user may cancel the dialog. The export therefore only replaces an existing file and
        ' never creates a new one.
        If Not File.Exists(My.Settings.PathToIntellisenseFile) Then
            SetIntellisensePath()
        End If
        If (File.Exists(My.Settings.PathToIntellisenseFile)) Then
            File.Delete(My.Settings.PathToIntellisenseFile)
            Dim output As String = LocalizerEditorIntellisenseExport.GetInstance().CreateContent()
            File.WriteAllText(My.Settings.PathToIntellisenseFile, output)
        Else
            MsgBox("Die Intellisense Datei wurde nicht überschrieben.", MsgBoxStyle.Information)
        End If

    End Sub

    ''' <summary>
    ''' The filter only offers files named StringProviderIntelliSense.vb; cancelling leaves the
    ''' stored setting unchanged.
    ''' </summary>
    Private Sub SetIntellisensePath()
        Using dlg As New OpenFileDialog
            dlg.Title = "Pfad zur Intellisense Datei setzen"
            dlg.Filter = "StringProviderIntelliSense.vb|StringProviderIntelliSense.vb"
            Dim result = dlg.ShowDialog()
            If result = DialogResult.OK Then
                My.Settings.PathToIntellisenseFile = dlg.FileName
            End If
        End Using
    End Sub

    Private Sub StatusBarItem1_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBarItem1.Activate
        SetIntellisensePath()
    End Sub


    Private Sub CloseAllButton_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseAllButton.Activate
        ' Closes every dock control that is currently in the document situation, which means all
        ' open editor tabs.
        Dim openWindows = SandDockManager.GetDockControls(SOLNOZO.SandDock.DockSituation.Document)
        For Each window In openWindows
            window.Close()
        Next
    End Sub

    ''' <summary>
    ''' Runs on both activation and removal, so the close-all button is disabled as soon as the last
    ''' document window goes away.
    ''' </summary>
    Private Sub ActivatedOrRemovedDockControl(ByVal sender As Object, ByVal e As SOLNOZO.SandDock.DockControlEventArgs) Handles SandDockManager.DockControlRemoved, SandDockManager.DockControlActivated
        Dim openWindows = SandDockManager.GetDockControls(SOLNOZO.SandDock.DockSituation.Document)
        CloseAllButton.Enabled = (openWindows.Length > 0)
    End Sub

    Private Sub ExportBxUpdaterLangTable_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportBxUpdaterLangTable.Activate
        Dim database = SqLiteDb.GetInstance(DataBaseEnum.LocalizationDb, False)
        ' The IN subqueries restrict rows to strings and to languages that are both linked to
        ' ProductID 40. The code below reads columns by position: 1 is the language name, 2 is the
        ' string name and 3 is the localized text. Ordering by LanguageID groups each language's
        ' entries together in the generated constructor.
        Dim sqlString = "SELECT Localization.StringID, Languages.Name, Strings.Name, Localization.String FROM Localization, Strings, languages WHERE Localization.StringID IN ( SELECT StringProducts.StringID                                  FROM StringProducts                                  WHERE StringProducts.ProductID = 40                                  GROUP BY StringID                                 ) AND Localization.LanguageID IN ( SELECT ProductLanguages.LanguageID                                  FROM ProductLanguages                                  WHERE ProductLanguages.ProductID = 40                                  GROUP BY LanguageID                                 ) AND Localization.StringID = Strings.StringID AND Localization.LanguageID = Languages.LanguageID ORDER BY Localization.LanguageID"
        Dim dataTable = database.GetDataTable(sqlString)

        Using dlg As New SaveFileDialog
            dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            dlg.Filter = "BxUpdaterLangTable.vb|BxUpdaterLangTable.vb"
            Dim result = dlg.ShowDialog()
            If result = DialogResult.OK Then
                ' Passing False overwrites any existing file; it is written as UTF-8.
                Using write As New StreamWriter(dlg.FileName, False, Encoding.UTF8)
                    ' These lists collect distinct names in the order they are first seen; they
                    ' become the members of the two enums written after the class.
                    Dim stringNames As New List(Of String)
                    Dim languageNames As New List(Of String)

                    write.WriteLine("Public Class LanguageTable")
                    write.WriteLine("    Inherits System.Collections.Generic.Dictionary(Of BxUpdaterLanguage, System.Collections.Generic.Dictionary(Of BxUpdaterStringID, String))")
                    write.WriteLine()
                    write.WriteLine("    Private myLanguage As BxUpdaterLanguage")
                    write.WriteLine("    Public Property CurrentLanguage() As BxUpdaterLanguage")
                    write.WriteLine("        Get")
                    write.WriteLine("            Return myLanguage")
                    write.WriteLine("        End Get")
                    write.WriteLine("        Set(ByVal value As BxUpdaterLanguage)")
                    write.WriteLine("            myLanguage = value")
                    write.WriteLine("        End Set")
                    write.WriteLine("    End Property")
                    write.WriteLine()
                    write.WriteLine("    Public Function GetString(ByVal aStringId As BxUpdaterStringID) As String")
                    write.WriteLine("        Return Me(me.CurrentLanguage)(aStringId)")
                    write.WriteLine("    End Function")
                    write.WriteLine()
                    write.WriteLine("    Public Function GetString(ByVal aLanguage As BxUpdaterLanguage, ByVal aStringId As BxUpdaterStringID) As String")
                    write.WriteLine("        Return Me(aLanguage)(aStringId)")
                    write.WriteLine("    End Function")
                    write.WriteLine()
                    write.WriteLine("    Public Sub New(ByVal defaultLanguage As BxUpdaterLanguage)")
                    write.WriteLine("        Me.CurrentLanguage = defaultLanguage")
                    ' A language's dictionary Add line is emitted on its first row, so it always
                    ' comes before that language's first entry line, whatever the row order.
                    For Each row As DataRow In dataTable.Rows
                        Dim language As String = CStr(row.Item(1))
                        If (Not languageNames.Contains(language)) Then
                            languageNames.Add(language)
                            write.WriteLine(String.Format("        Me.Add(BxUpdaterLanguage.{0},New System.Collections.Generic.Dictionary(Of BxUpdaterStringID,String))", language))
                        End If
                        ' Spaces are removed so the name can serve as an enum member, for example
                        ' "Update Check" becomes UpdateCheck; language names are used as they are.
                        Dim stringName As String = CStr(row.Item(2)).Replace(" ", "")
                        If (Not stringNames.Contains(stringName)) Then
                            stringNames.Add(stringName)
                        End If
                        ' Quotes are doubled, and line breaks are turned into concatenations
                        ' inside the generated literal. For example, 'Say "hi"' followed by CRLF
                        ' and 'now' becomes "Say ""hi""" & vbCrLf & "now". CRLF is replaced before
                        ' CR and LF so that the pair becomes one vbCrLf rather than vbCr and vbLf.
                        Dim output As String = CStr(row.Item(3)).Replace("""", """""").Replace(vbCrLf, """ & vbCrLf & """).Replace(vbCr, """ & vbCr & """).Replace(vbLf, """ & vbLf & """)
                        ' Writes one generated line per row, adding the text under the language
                        ' and string enum members.
                        write.WriteLine(String.Format("        Me(BxUpdaterLanguage.{0}).Add(BxUpdaterStringID.{1}, ""{2}"")", language, stringName, output))
                    Next
                    write.WriteLine("    End Sub")
                    write.WriteLine()
                    write.WriteLine("End Class")
                    write.WriteLine()
                    ' The enums are written after the class, from the names collected during the
                    ' loop, in first-seen order.
                    write.WriteLine("Public Enum BxUpdaterLanguage")
                    For Each language In languageNames
                        write.WriteLine("    " + language)
                    Next
                    write.WriteLine("End Enum")
                    write.WriteLine()
                    write.WriteLine("Public Enum BxUpdaterStringID")
                    For Each stringName In stringNames
                        write.WriteLine("    " + stringName)
                    Next
                    write.WriteLine("End Enum")
                    write.WriteLine()
                    write.Close()
                End Using
            End If
        End Using

    End Sub
End Class
End Namespace
