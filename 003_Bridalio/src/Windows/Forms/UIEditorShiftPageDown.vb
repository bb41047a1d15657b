Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms
  <ComVisible(True)>
  Public Class UIEditorShiftPageDown
    Inherits UIEditViewCommand

#Region "Methods"

    Public Overrides Function Clone() As IBxAction
      Return New UIEditorShiftPageDown(ed)
    End Function


    Public Overrides Sub Execute()
      ' p is read once so that every branch extends by the same amount.
      Dim p As Long = hed.WordsPerPage
      ' Extends by WordsPerPage. A backward selection that would flip restarts one earlier: -5
      ' with p 256 gives length 252.
      If sm.SelectionLength = 0 Then
        ' With no selection, the selection starts at the caret address and covers p positions
        ' forward.
        sm.Select(car.Address, p)
      ElseIf sm.SelectionLength < 0 AndAlso sm.SelectionLength + p >= 0 Then
        sm.Select(sm.SelectionStart - 1, sm.SelectionLength + p + 1)
      Else
        ' Forward selections grow by p. Backward selections longer than p also grow by p: -300
        ' with p 256 gives -44.
        sm.SelectionLength += p
      End If


    End Sub

#End Region

#Region "Constructors"

    Public Sub New(owner As UIEditView)
      MyBase.New(owner)
    End Sub

#End Region

  End Class

End Namespace
