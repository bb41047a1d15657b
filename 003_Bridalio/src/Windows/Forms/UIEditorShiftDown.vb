' Extends the selection by hed.WordsPerLine words. With no selection, it starts a new one at the
' caret address.
Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms
  <ComVisible(True)>
  Public Class UIEditorShiftDown
    Inherits UIEditViewCommand

#Region "Constructors"

    Public Overrides Function Clone() As IBxAction
      Return New UIEditorShiftDown(ed)
    End Function

    Public Overrides Sub Execute()
      Dim selectionManager = hed.SelectionManager
      Dim selectionLength As Long = selectionManager.SelectionLength
      Dim selectionStart As Long = selectionManager.SelectionStart
      Dim wordsPerLine As Long = hed.WordsPerLine

      If selectionLength = 0 Then
        selectionManager.Select(hed.Caret.Address, wordsPerLine)
      ElseIf selectionLength < 0 AndAlso selectionLength + wordsPerLine >= 0 Then
        ' A backward selection that the extension crosses restarts one earlier. Example: length -3
        ' with 16 words per line gives length 14.
        selectionManager.Select(selectionStart - 1, selectionLength + wordsPerLine + 1)
      Else
        ' Otherwise the signed length simply grows, which shortens a backward selection longer
        ' than a line. Example: -20 with 16 words per line becomes -4.
        selectionManager.SelectionLength += wordsPerLine
      End If
    End Sub

    Public Sub New(owner As UIEditView)
      MyBase.New(owner)
    End Sub

#End Region

  End Class

End Namespace
