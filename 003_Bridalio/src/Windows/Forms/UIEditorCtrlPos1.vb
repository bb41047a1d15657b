' Moves the caret to the position of offset 0. The base command collapses any selection first,
' then returns without moving when the caret already sits there.
Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms
  <ComVisible(True)>
  Public Class UIEditorCtrlPos1
    Inherits UICaretMovementCommandBase

#Region "Methods"

    Public Overrides Function Clone() As IBxAction
      Return New UIEditorCtrlPos1(ed)

    End Function


    Protected Overrides Function GetNewLineColumn() As BxTypes.BxPosition
      Return ed.OffsetToColumnLine(0)
    End Function


    Protected Overrides Function IsEndPointReached() As Boolean
      Dim lastPosition = ed.OffsetToColumnLine(0)
      Return car.Position = lastPosition
    End Function

#End Region

#Region "Constructor"

    Public Sub New(owner As UIEditView)
      MyBase.New(owner)
    End Sub

#End Region

  End Class

End Namespace
