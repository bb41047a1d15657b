Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms
  <ComVisible(True)>
  Public Class UIEditorPageDown
    Inherits UICaretMovementCommandBase

#Region "Methods"

    Public Overrides Function Clone() As IBxAction
      Return New UIEditorPageDown(Me.ed)
    End Function


    Protected Overrides Function GetNewLineColumn() As BxTypes.BxPosition
      'Note: A it is not possible to ensure that result.line is smaller than the byteCount,
      'this has to be done by the caller of this Function.
      Dim newPosition = car.Position
      ' Moves down by the visible line count rounded up: 12.4 visible lines give 13. The result
      ' then goes through ValidateAgainstMaximumLineColumn.
      newPosition.Line += CLng(Math.Ceiling(hed.VisibleLineCount))
      Return ValidateAgainstMaximumLineColumn(newPosition)
    End Function

    Protected Overrides Function IsEndPointReached() As Boolean
      ' Test wether the lineNumber of caret is equal to abzahl of lines
      ' minus 1 line because lines are Zero based

      Dim lastPosition = ed.OffsetToColumnLine(MyBase.Document.ByteCount)
      ' Stops on the line that holds offset ByteCount, the append position.
      Return car.LineNumber = lastPosition.Line
    End Function

#End Region

#Region "Constructor"

    Public Sub New(owner As UIEditView)
      MyBase.New(owner)

    End Sub

#End Region


  End Class

End Namespace
