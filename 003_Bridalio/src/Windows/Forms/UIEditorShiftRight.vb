' Grows the selection by one word to the right, and does nothing once the caret is at or past the
' end of the document.
Imports Bridalio.Shared

Namespace Windows.Forms
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class UIEditorShiftRight
        Inherits UIEditViewCommand

        Public Overrides Function Clone() As IBxAction
            Return New UIEditorShiftRight(Me.ed)
        End Function

        Public Sub New(ByVal owner As UIEditView)
            MyBase.New(owner)
        End Sub

        Public Overrides Sub Execute()
            If hed.Caret.Offset >= hed.Document.ByteCount Then Return
            If sm.SelectionLength = 0 Then
                hed.SelectionManager.Select(hed.Caret.Address, 1)
            ElseIf sm.SelectionLength = -1 Then
                hed.SelectionManager.Select(hed.SelectionManager.SelectionStart - 1, 1)
            Else
                hed.SelectionManager.SelectionLength += 1
            End If
        End Sub

    End Class
End Namespace
