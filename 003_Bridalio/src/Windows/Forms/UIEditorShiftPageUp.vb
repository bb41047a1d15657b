Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms
  <ComVisible(True)>
  Public Class UIEditorShiftPageUp
    Inherits UIEditViewCommand

#Region "Methods"

    Public Overrides Function Clone() As IBxAction
      Return New UIEditorShiftPageUp(ed)
    End Function

    Public Overrides Sub Execute()
      Dim p As Long = hed.WordsPerPage
      If sm.SelectionLength = 0 Then
        ' No selection: start one past the caret, capped at WordCount, with length -p - 1.
        ' Example: caret 10 and p 256 give Select(11, -257).
        Dim offset = Math.Min(car.Address + 1, Me.Document.WordCount)
        sm.Select(offset, -p - 1)
        'es ist kein Offset möglich der Kleiner sien kann Als 0
      ElseIf sm.SelectionLength > 0 AndAlso sm.SelectionLength - p <= 0 Then
        ' A forward selection no longer than a page flips. The start moves up one and the length
        ' becomes length - p - 1.
        Dim newSelectionStart As Long = hed.SelectionManager.SelectionStart + 1
        Dim newSelectionLength As Long = sm.SelectionLength - p - 1
        hed.SelectionManager.Select(newSelectionStart, newSelectionLength)
      Else
        sm.SelectionLength -= p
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
