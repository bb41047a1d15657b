Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms

  <ComVisible(True)>
  Public Class UIEditorCaretLeft
    Inherits UIEditViewCommand

#Region "Methods"

    Public Overrides Function Clone() As IBxAction
      Return New UIEditorCaretLeft(ed)
    End Function

    Public Overrides Sub Execute()

      ' The caret address is read before the move so the comparison below can tell whether the
      ' caret actually moved.
      Dim address As Long = hed.Caret.Address

      If car.LineNumber > 0 OrElse car.ColumnNumber > 0 Then
        If car.ColumnNumber = 0 Then
          car.Position = New BxTypes.BxPosition(car.LineNumber - 1, ed.ColumnsPerLine - 1)
        Else
          car.Position = New BxTypes.BxPosition(car.LineNumber, car.ColumnNumber - 1)
        End If
      End If

      Dim newAddress As Long = car.Address

      If address <> newAddress Then
        ' Select runs only when the address changed. Caret auto-update is off just for that call.
        sm.AutoUpdateCaretPosition = False
        sm.Select(newAddress, 0)
        sm.AutoUpdateCaretPosition = True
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
