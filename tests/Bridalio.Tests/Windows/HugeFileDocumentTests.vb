Imports System.Windows.Forms
Imports Bridalio.Windows.Forms
Imports Bridalio.Shared

Namespace Windows
    ''' <summary>
    ''' The document behind the hex editor: typing into it, undoing its edits and loading files, in
    ''' an editor docked in a shown window as BxHexDataControl hosts it.
    ''' </summary>
    <Collection("Windows forms")>
    Public Class HugeFileDocumentTests
        Implements IDisposable

        Private ReadOnly mForm As New Form()
        Private ReadOnly mEditor As BxHexeditor
        Private ReadOnly mPath As String = Path.GetTempFileName()

        Public Sub New()
            App.AppTestEnvironment.UseBuiltDatabases()
            mEditor = New BxHexeditor() With {.Dock = DockStyle.Fill}
            mForm.Controls.Add(mEditor)
            mForm.Show()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            mForm.Dispose()
            File.Delete(mPath)
        End Sub

        Private Function Bytes() As Byte()
            Dim result(CInt(mEditor.Document.ByteCount) - 1) As Byte
            mEditor.Document.Read(0, result, result.Length)
            Return result
        End Function

        ''' <summary>Answers the next message box, a window other than the editor's, and returns its title.</summary>
        Private Function AnswerNextBox(ByVal answer As DialogResult) As Func(Of String)
            Dim title As String = Nothing
            Dim timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each f As Form In Application.OpenForms
                        If f IsNot mForm AndAlso f.Visible Then
                            timer.Dispose()
                            title = f.Text
                            f.DialogResult = answer
                            Return
                        End If
                    Next
                End Sub
            timer.Start()
            Return Function() title
        End Function

        ' A new empty document: the typed char is appended as a new word.
        <Fact>
        Public Sub TypingIntoTheTextColumnOfAnEmptyDocumentAppendsTheChar()
            mEditor.RightEditor.ProcessKeyPress(New KeyPressEventArgs("A"c))
            Assert.Equal(New Byte() {&H41}, Bytes())
        End Sub

        <Fact>
        Public Sub UndoOfAReplacementPutsBackTheReplacedBytes()
            File.WriteAllBytes(mPath, New Byte() {&HFF, &HFF, 1, 2, 3, 4, &HFF, 5})
            mEditor.Load(mPath)
            Dim dlg = Bridalio.Hardware.HexEditorFindReplaceForm.GetInstance(mEditor)
            dlg.Show()
            Try
                dlg.txtSearch.Text = "02 03"
                dlg.txtReplaceWith.Text = "AA BB"
                HexEditorTests.WhenShown(Of BxForm)(Sub(box) box.AcceptButton.PerformClick(), Application.ProductName)
                dlg.btnReplaceAll.PerformClick()
            Finally
                dlg.Close()
            End Try
            Assert.Equal(New Byte() {&HFF, &HFF, 1, &HAA, &HBB, 4, &HFF, 5}, Bytes())
            mEditor.Undo()
            Assert.Equal(New Byte() {&HFF, &HFF, 1, 2, 3, 4, &HFF, 5}, Bytes())
        End Sub

        ' Over 10 MiB the deleted bytes are not kept: the user is told so, and no undo is offered.
        <Fact>
        Public Sub DeletingALargeSelectionAsksAndOffersNoUndo()
            ' As a save does, so the file observer does not ask to reload the rewritten file while it loads.
            BxFileChangeObserver.StartFileOperation()
            File.WriteAllBytes(mPath, New Byte(10485761) {})
            mEditor.Load(mPath)
            mEditor.SelectionManager.Select(0, 10485762)
            Dim asked = AnswerNextBox(DialogResult.Yes)
            mEditor.SendCmdKey(Keys.Delete)
            Assert.Equal(Application.ProductName, asked())
            Assert.Equal(0L, mEditor.Document.ByteCount)
            Assert.False(mEditor.CanUndo)
        End Sub

        <Fact>
        Public Sub LoadingAMissingBinaryFileSaysSo()
            File.Delete(mPath)
            Dim shown = AnswerNextBox(DialogResult.OK)
            mEditor.Open(mPath, HexFileFormat.Binary)
            Assert.NotNull(shown())
        End Sub
    End Class
End Namespace
