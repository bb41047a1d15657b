' Extends the selection backward from the caret to address 0 using negative lengths.
Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms
  <ComVisible(True)>
  Public Class UIEditorCtrlShiftPos1
    Inherits UIEditViewCommand

#Region "Methods"

    Public Overrides Function Clone() As IBxAction
      Return New UIEditorCtrlShiftPos1(ed)
    End Function

    Public Overrides Sub Execute()

      Dim addr As Long = hed.Caret.Address
      If sm.SelectionLength = 0 Then
        ' The start sits one past the caret, capped at the word count, and -addr - 1 reaches back
        ' to 0. Example: caret 5 gives start 6 and length -6.
        Dim newSelectionStart As Long = Math.Min(addr + 1, MyBase.Document.WordCount)
        Dim newLength As Long = -addr - 1
        sm.Select(newSelectionStart, newLength)

      ElseIf sm.SelectionLength > 0 AndAlso sm.SelectionLength - addr <= 0 Then

        ' A forward selection that the extension crosses flips to a backward one starting one
        ' address later.
        Dim newSelectionStart As Long = Math.Min(Me.sm.SelectionStart + 1, MyBase.Document.WordCount)
        Dim newLength As Long = Me.sm.SelectionLength - addr - 1
        sm.Select(newSelectionStart, newLength)

      Else
        sm.SelectionLength -= addr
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
