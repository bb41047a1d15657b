' Moves the caret to the position of the offset just past the last byte. Through the base command,
' an existing selection collapses first, and the move is skipped when the caret is already there.
Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms
  <ComVisible(True)>
  Public Class UIEditorCtrlEnd
    Inherits UICaretMovementCommandBase

#Region "Methods"

    Public Overrides Function Clone() As IBxAction
      Return New UIEditorCtrlEnd(ed)

    End Function


    Protected Overrides Function GetNewLineColumn() As BxTypes.BxPosition
      Return ed.OffsetToColumnLine(MyBase.Document.ByteCount)
    End Function

    Protected Overrides Function IsEndPointReached() As Boolean
      Dim lastPosition = ed.OffsetToColumnLine(MyBase.Document.ByteCount)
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
