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
      Dim se As Long = selectionManager.SelectionLength
      Dim ss As Long = selectionManager.SelectionStart
      Dim wordsPerLine As Long = hed.WordsPerLine

      ' No selection: select one line of words forward from the caret.
      If se = 0 Then
        selectionManager.Select(hed.Caret.Address, wordsPerLine)
      ElseIf se < 0 AndAlso se + wordsPerLine >= 0 Then
        ' A backward selection that the extension crosses restarts one earlier. Example: se -3
        ' with 16 words per line gives length 14.
        selectionManager.Select(ss - 1, se + wordsPerLine + 1)
      Else
        selectionManager.SelectionLength += wordsPerLine
      End If
    End Sub

    Public Sub New(owner As UIEditView)
      MyBase.New(owner)
    End Sub

#End Region

  End Class

End Namespace
