' Moves the caret through the caret movement base command to the last character of the last word
' on its line.
Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms
  <ComVisible(True)>
  Public Class UIEditorEndDown
    Inherits UICaretMovementCommandBase

#Region "Methods"

    Public Overrides Function Clone() As IBxAction
      Return New UIEditorEndDown(ed)
    End Function

    Protected Overrides Function GetNewLineColumn() As BxTypes.BxPosition
      Dim endOfLineAddress = car.LastLineAddress
      Dim newPosition = hed.AddressToLeftWordPosition(endOfLineAddress)
      ' Note: hed.AddressToLeftWordPosition returns the position of the first character of the Word,
      '  we want the last one:
      newPosition.Column += (ed.CharsPerWord - 1)
      Return newPosition
    End Function

    Protected Overrides Function IsEndPointReached() As Boolean
      ' Stops at the document end or when the caret is already in the last column. Not (a <> b) is
      ' plain equality.
      Return (hed.Caret.Offset = MyBase.Document.ByteCount) OrElse Not (car.ColumnNumber <> ed.ColumnsPerLine - 1)
    End Function

#End Region

#Region "Constructors"

    Public Sub New(owner As UIEditView)
      MyBase.New(owner)
    End Sub

#End Region

  End Class

End Namespace
