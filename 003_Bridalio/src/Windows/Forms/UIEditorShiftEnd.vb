Imports Bridalio.Shared

Namespace Windows.Forms
    ''' <summary>
    ''' Selects from the caret to the end of its line through the hex editor's selection manager,
    ''' choosing among a new, a shifted, or a lengthened selection by the current selection's
    ''' length.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class UIEditorShiftEnd
        Inherits UIEditViewCommand

        Public Overrides Function Clone() As IBxAction
            Return New UIEditorShiftEnd(Me.ed)
        End Function

        Public Sub New(ByVal owner As UIEditView)
            MyBase.New(owner)
        End Sub

        Public Overrides Sub Execute()
            Dim caretAddress As Long = car.Address
            ' Counts the words from the caret through the line's last address, inclusive; caret 5
            ' and last 15 give 11.
            Dim wordsToLineEnd As Long = car.LastLineAddress - caretAddress + 1
            Dim smgr As BxHexeditor.BxHexeditorSelectionManager = hed.SelectionManager
            ' With no selection, the range starts at the caret and covers the words up to the line
            ' end.
            If smgr.SelectionLength = 0 Then
                smgr.Select(caretAddress, wordsToLineEnd)
            ElseIf smgr.SelectionLength < 0 AndAlso smgr.SelectionLength + wordsToLineEnd >= 0 Then
                smgr.Select(smgr.SelectionStart - 1, smgr.SelectionLength + wordsToLineEnd + 1)
            Else
                ' Positive lengths, and negative ones that stay negative after adding, just grow
                ' by the word count.
                smgr.SelectionLength += wordsToLineEnd
            End If
        End Sub

    End Class
End Namespace
