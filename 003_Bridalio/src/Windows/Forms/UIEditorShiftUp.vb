' Extends the selection upward by one line of WordsPerLine words.
Imports Bridalio.Shared

Namespace Windows.Forms
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class UIEditorShiftUp
        Inherits UIEditViewCommand

        Public Overrides Function Clone() As IBxAction
            Return New UIEditorShiftUp(Me.ed)
        End Function

        Public Sub New(ByVal owner As UIEditView)
            MyBase.New(owner)
        End Sub

        Public Overrides Sub Execute()
            Dim wpl As Long = hed.WordsPerLine
            Dim selectionLength As Long = hed.SelectionManager.SelectionLength
            ' With no selection, the new selection starts just after the caret word, capped at
            ' WordCount, and covers wpl + 1 words backward.
            If selectionLength = 0 Then
                Dim newStart As Long = Math.Min(hed.Caret.Address + 1, Document.WordCount)
                hed.SelectionManager.Select(newStart, -wpl - 1)
            ElseIf selectionLength > 0 AndAlso wpl >= selectionLength Then
                Dim newStart As Long = hed.SelectionManager.SelectionStart + 1
                Dim newLen As Long = selectionLength - wpl - 1
                hed.SelectionManager.Select(newStart, newLen)
            Else
                hed.SelectionManager.SelectionLength -= wpl
            End If
        End Sub

    End Class
End Namespace
