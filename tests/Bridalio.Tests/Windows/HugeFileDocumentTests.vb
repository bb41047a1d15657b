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
    End Class
End Namespace
