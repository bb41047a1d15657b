' Extends the selection backward from the caret to the start of the caret's line. The distance is
' counted in addresses between LineAddress and the caret, and each of three branches handles one
' kind of existing selection.
Imports Bridalio.Shared

Namespace Windows.Forms
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class UIEditorShiftPos1
        Inherits UIEditViewCommand

        Public Overrides Function Clone() As IBxAction
            Return New UIEditorShiftPos1(Me.ed)
        End Function

        Public Sub New(ByVal owner As UIEditView)
            MyBase.New(owner)
        End Sub

        Public Overrides Sub Execute()
            Dim lineAddress As Long = hed.Caret.LineAddress
            Dim caretAddress As Long = hed.Caret.Address
            Dim wordsFromLineStart As Long = caretAddress - lineAddress
            Dim smgr As BxHexeditor.BxHexeditorSelectionManager = hed.SelectionManager
            Dim newStart As Long
            If smgr.SelectionLength = 0 Then
                ' With no selection, the caret word is included too: the selection starts just
                ' after it, capped at WordCount, and extends backward wordsFromLineStart + 1 words.
                wordsFromLineStart += 1
                newStart = Math.Min(caretAddress + 1, Document.WordCount)
                smgr.Select(newStart, -wordsFromLineStart)
            ElseIf smgr.SelectionLength > 0 AndAlso smgr.SelectionLength - wordsFromLineStart <= 0 Then
                newStart = Math.Min(smgr.SelectionStart + 1, Document.WordCount)
                smgr.Select(newStart, smgr.SelectionLength - wordsFromLineStart - 1)
            Else
                ' A longer forward selection just loses the distance to the line start.
                smgr.SelectionLength -= wordsFromLineStart
            End If
        End Sub

    End Class
End Namespace
