' Handles Delete by removing either the selection or the word at the caret, as an undoable
' modification. GetDeleteSelectionModification is shared with UIEditorBackspaceKeyDown, which
' inherits this class.
Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms
  <ComVisible(True)>
  Public Class UIEditorDeleteKeyDown
    Inherits UIEditViewCommand

#Region "Methods"

    Public Overrides Function Clone() As IBxAction
      Return New UIEditorDeleteKeyDown(Me.ed)
    End Function


    ''' <summary>
    ''' The caret returns to the selection start. Above the length threshold the modification gets
    ''' only a length and offset, labelled unundoable, instead of the selected bytes.
    ''' </summary>
    Protected Function GetDeleteSelectionModification() As IUndoableBxAction
      Dim oldPosition As BxTypes.BxPosition = car.Position
      Dim newPosition = ed.OffsetToColumnLine(sm.SelectedSpanOffsetBased.First)
      Dim modification As IUndoableBxAction
      If Math.Abs(sm.SelectionLengthOffsetBased) > 10485760 Then
        modification = Me.hed.CreateModification(Math.Abs(sm.SelectionLengthOffsetBased), Me.sm.SelectedSpanOffsetBased.First, "UnUndoable Delete", BxHexeditorDocumentModificationType.Delete, oldPosition, newPosition)

      Else
        modification = Me.hed.CreateModification(sm.SelectedBytes, New Byte() {}, Me.sm.SelectedSpanOffsetBased.First, "Delete Selection", BxHexeditorDocumentModificationType.Delete, oldPosition, newPosition)

      End If
      Return modification
    End Function


    Public Overrides Sub Execute()

      ' Word start of the caret's word; deletion without a selection begins here, not at the caret
      ' offset.
      Dim lineBasedWordbeginOffset = hed.OffsetToFirstOffsetOfWord(car.Offset)

      Dim modification As IUndoableBxAction
      If sm.SelectionLength <> 0 Then
        modification = GetDeleteSelectionModification()
        ' Collapsing happens before execution; the modification has already captured the offset
        ' and content it needs.
        sm.Select(sm.FirstAddress, 0)
      Else

        ' ### Wenn daten am ende löschen, am wort anfang, immer soviel Wie ein Wort hat, löschen
        If lineBasedWordbeginOffset >= Document.ByteCount Then
          ' Nothing is deleted when the caret's word begins at or after the document end.
          Exit Sub
        End If

        Dim oldBytes(hed.BytesPerWord - 1) As Byte
        ' A partial last word returns fewer bytes, and the array is trimmed so undo restores only
        ' those.
        Dim m_readBytes As Integer = (Me.Document.Read(lineBasedWordbeginOffset, oldBytes, 0, hed.BytesPerWord))
        'validate If fucking m_readBytesw strategy actually worked(fucking file Accesses are not validated)
        If (m_readBytes < oldBytes.Length) Then
          ReDim Preserve oldBytes(m_readBytes - 1)
        End If

        Dim oldCarPosition As BxTypes.BxPosition = car.Position
        ' The caret moves to the start of its word.
        Dim newCarPosition = hed.AddressToLeftWordPosition(car.Address)

        modification = hed.CreateModification(oldBytes, New Byte() {}, lineBasedWordbeginOffset, "Delete", BxHexeditorDocumentModificationType.Delete, oldCarPosition, newCarPosition)

      End If

      Document.AddAndExecute(modification)

    End Sub

#End Region

#Region "Constructor"

    Public Sub New(owner As UIEditView)
      MyBase.New(owner)
    End Sub

#End Region

  End Class

End Namespace
