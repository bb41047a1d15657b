' Supplies the right-arrow step to the caret movement base command. The caret moves one column
' right, wraps to column 0 of the next line, and stops at the end-of-document word.
Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms
  <ComVisible(True)>
  Public Class UIEditorCaretRight
    Inherits UICaretMovementCommandBase

#Region "Methods"

    Public Overrides Function Clone() As IBxAction
      Return New UIEditorCaretRight(ed)
    End Function

    Protected Overrides Function GetNewLineColumn() As BxTypes.BxPosition
      Dim newPosition As BxTypes.BxPosition

      If car.ColumnNumber = ed.ColumnsPerLine - 1 Then
        newPosition.Column = 0
        newPosition.Line = car.LineNumber + 1
      Else
        newPosition = car.Position
        newPosition.Column += 1
      End If

      Return newPosition
    End Function

    Protected Overrides Function IsEndPointReached() As Boolean
      Dim firstWordBeginAfterDocumentEnd = hed.OffsetToFirstOffsetOfWord(hed.Document.ByteCount)
      Dim firstWordBeginLocic As Long
      ' When the document ends inside a word, the stop lies one word further, so the caret can
      ' still reach every column of that partial word.
      If firstWordBeginAfterDocumentEnd < hed.Document.ByteCount Then
        firstWordBeginLocic = hed.OffsetToLeftOffsetOfWord(firstWordBeginAfterDocumentEnd + hed.BytesPerWord)
      Else
        firstWordBeginLocic = hed.OffsetToLeftOffsetOfWord(firstWordBeginAfterDocumentEnd)
      End If
      Return (hed.Caret.Offset = firstWordBeginLocic)

    End Function

#End Region

#Region "Constructor"

    Public Sub New(owner As UIEditView)
      MyBase.New(owner)
    End Sub

#End Region

  End Class

End Namespace
