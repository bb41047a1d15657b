' Moves the caret to column 0 of its current line through the caret movement base command. When
' the caret is already in column 0, the command only collapses a selection.
Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms
  <ComVisible(True)>
  Public Class UIEditorPos1
    Inherits UICaretMovementCommandBase

#Region "Methods"

    Public Overrides Function Clone() As IBxAction
      Return New UIEditorPos1(Me.ed)
    End Function

    Protected Overrides Function GetNewLineColumn() As BxTypes.BxPosition
      Dim newPosition = car.Position
      newPosition.Column = 0
      Return newPosition
    End Function

    Protected Overrides Function IsEndPointReached() As Boolean
      Return car.ColumnNumber = 0
    End Function

#End Region

#Region "Constructor"

    Public Sub New(owner As UIEditView)
      MyBase.New(owner)
    End Sub

#End Region

  End Class

End Namespace
