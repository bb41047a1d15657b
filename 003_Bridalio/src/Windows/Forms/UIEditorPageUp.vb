Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms
  <ComVisible(True)>
  Public Class UIEditorPageUp
    Inherits UICaretMovementCommandBase

#Region "Methods"

    ''' <summary>
    ''' Clone builds a new command from ed and copies no state from this instance.
    ''' </summary>
    Public Overrides Function Clone() As IBxAction
      Return New UIEditorPageUp(ed)
    End Function


    Protected Overrides Function GetNewLineColumn() As BxTypes.BxPosition
      ' Only the line is changed, so the column is kept from the current caret position.
      Dim newPosition As BxTypes.BxPosition = car.Position
      ' Moves up by the visible line count rounded up, so 12.4 gives 13. The result passes through
      ' ValidateAgainstMinimunLineColumn.
      newPosition.Line -= CLng(Math.Ceiling(hed.VisibleLineCount))
      Return ValidateAgainstMinimunLineColumn(newPosition)
    End Function

    Protected Overrides Function IsEndPointReached() As Boolean
      Return car.LineNumber = 0
    End Function

#End Region

#Region "Constructor"

    Public Sub New(owner As UIEditView)
      MyBase.New(owner)
    End Sub

#End Region


  End Class

End Namespace
