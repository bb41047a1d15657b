' Extends the selection from the caret to the document's append address.
Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms
  <ComVisible(True)>
  Public Class UIEditorCtrlShiftEnd
    Inherits UIEditViewCommand


#Region "Methods"

    Public Overrides Function Clone() As IBxAction
      Return New UIEditorCtrlShiftEnd(ed)
    End Function

    Public Overrides Sub Execute()

      Dim addr As Long = hed.Caret.Address
      Dim length As Long = hed.Document.AppendAddress - addr

      If sm.SelectionLength = 0 Then
        sm.Select(addr, length)
      Else
        ' A backward selection that the extension crosses restarts one address earlier. Example:
        ' length -3 with distance 10 becomes length 8. Otherwise the length grows by the distance.
        If sm.SelectionLength < 0 AndAlso sm.SelectionLength + length >= 0 Then
          sm.Select(sm.SelectionStart - 1, sm.SelectionLength + length + 1)
        Else
          sm.SelectionLength += length
        End If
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
