' Swaps adjacent words in the selection: with word length n, each pair of n-byte blocks trades
' places, so with n = 2 the bytes A B C D become C D A B. Execute shows
' SwapSelectionContentDialog, then SwapBytes rewrites the selected span, and the span is
' repainted. Selections up to 10 MiB become one undoable Replace modification. Larger ones, after
' the user confirms, are rewritten pair by pair directly in the document with no undo.
Imports Bridalio.Shared
Imports Bridalio.Localizer

Namespace Windows.Forms
''' <summary>
''' Representes an <see cref="IBxAction"/> wich opens an instance of an <see cref="SwapSelectionContentDialog"/>.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class OpenSwapBytesDialog
    Inherits HexeditorCommandAction

    Public Overrides Function Clone() As Bridalio.Shared.IBxAction
        Return New OpenSwapBytesDialog(Me.Hexeditor)
    End Function

    Public Overrides Sub Execute()
        Using dia As New SwapSelectionContentDialog()
            dia.LblRange.Text = Hexeditor.SelectionManager.GetRangeString()
            If (dia.ShowDialog() = DialogResult.OK) Then
                Dim span As BxTypes.BxLongSpan
                span = Hexeditor.SelectionManager.SelectedSpanOffsetBased

                SwapBytes(Hexeditor.BytesPerWord, span)
                Hexeditor.Invalidate(span)
            End If
        End Using
    End Sub

    Private Sub SwapBytes(ByVal wordlength As Integer, ByVal span As BxTypes.BxLongSpan)

        Dim document As HugeFileDocument = Me.Hexeditor.InternalDocument

        '10485760 = 1024*1024*10 = 10 Mio
        If (span.AbsLength > 10485760) Then
            ' Any answer except No proceeds, and temp holds one pair of words.
            If (MsgBox(StringProvider.Strings.HexEditor.Messages.UnableToUndoOperation, MsgBoxStyle.YesNo Or MsgBoxStyle.Information, My.Application.Info.ProductName) <> MsgBoxResult.No) Then
                Dim temp(2 * wordlength - 1) As Byte
                'read bytes from document
                For i As Long = span.First To span.First + span.AbsLength - 1 - wordlength Step 2 * wordlength
                    document.Read(i, temp, 0, temp.Length)
                    ' The second word of temp is written at i and the first word right after it,
                    ' which swaps the pair in place.
                    document.Write(i, temp, 0 + wordlength, Wordlength)
                    document.Write(i + wordlength, temp, 0, Wordlength)
                Next
            End If
        Else
            'create datarray to store the read bytes
            Dim oldData(CInt(span.AbsLength - 1)) As Byte
            Dim newData(oldData.Length - 1) As Byte
            'read bytes from document
            document.Read(span.First, oldData, 0, oldData.Length)
            ' newData starts as a copy, so bytes not covered by a pair keep their old values.
            newData = CType(oldData.Clone(), Byte())
            'swap the elements
            For i As Integer = 0 To (newData.Length - 1 - wordlength) Step 2 * wordlength
                ' Each word is copied from oldData, which is never modified, so the two copies
                ' cannot overwrite each other's source.
                Buffer.BlockCopy(oldData, i, newData, i + wordlength, wordlength)
                Buffer.BlockCopy(oldData, i + wordlength, newData, i, wordlength)
            Next
            'create the modification class wich holds the redo undo info
            Dim modification As New BxHexeditorModificationClass(document, oldData, newData, span.First, "Swap Data", BxHexeditorDocumentModificationType.Replace, Me.Hexeditor.Caret.Position, Me.Hexeditor.Caret.Position)
            'add the modification to the document an prepare the undo
            document.AddAndExecute(modification)
        End If
    End Sub

    Public Sub New(ByVal owner As BxHexeditor)
        MyBase.New(owner)
    End Sub
End Class
End Namespace
