' Extends the selection by one word to the left using negative lengths.
Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms
  <ComVisible(True)>
  Public Class UIEditorShiftLeft
    Inherits UIEditViewCommand

#Region "Methods"

    Public Overrides Function Clone() As IBxAction
      Return New UIEditorShiftLeft(ed)
    End Function

    Public Overrides Sub Execute()
      Dim newSelectionStart As Long
      If hed.SelectionManager.SelectionLength = 0 Then
        ' A fresh selection starts one past the caret, capped at the word count.
        newSelectionStart = Math.Min(hed.Caret.Address + 1, Me.Document.WordCount)
        hed.SelectionManager.Select(newSelectionStart, -2)
      ElseIf hed.SelectionManager.SelectionLength = 1 Then
        ' A length of 1 restarts at the caret with length -1 instead of shrinking to 0.
        hed.SelectionManager.Select(hed.Caret.Address, -1)
      Else
        hed.SelectionManager.SelectionLength -= 1
      End If

    End Sub

#End Region

#Region "Constructor"

    Public Sub New(owner As UIEditView)
      MyBase.New(owner)
    End Sub

#End Region

  End Class

End Namespace
