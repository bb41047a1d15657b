' Handles Backspace by removing either the selection or one word behind or under the caret, as an
' undoable modification. Selections go through GetDeleteSelectionModification, inherited from
' UIEditorDeleteKeyDown; single words get their own modification. On success the selection
' collapses at the removal offset.
Imports System.Runtime.InteropServices
Imports Bridalio.Shared

Namespace Windows.Forms

  <ComVisible(True)>
  Public Class UIEditorBackspaceKeyDown
    Inherits UIEditorDeleteKeyDown

#Region "Methods"

    Public Overrides Function Clone() As IBxAction
      Return New UIEditorBackspaceKeyDown(Me.ed)


    End Function


    Public Overrides Sub Execute()
      Dim offset As Long
      Dim modification As IUndoableBxAction = Nothing

      ' #### Selection STUFF
      If Me.sm.SelectionLengthOffsetBased <> 0 Then
        modification = GetDeleteSelectionModification()
        offset = Me.sm.SelectedSpanOffsetBased.First
      Else
        ' At a word boundary the word before the caret is removed, and the caret moves to that
        ' word's start.
        If (ed.IsCaretAtWordBeginning AndAlso (hed.Caret.Offset > 0)) Then

          Dim currentCursorAddress As Long = Me.car.Address
          ' Address 0 has no previous word, so nothing is removed.
          If (currentCursorAddress = 0) Then
            Exit Sub
          End If

          offset = hed.AddressToLeftOffsetOfWord(currentCursorAddress - 1)


          Dim oldBytes(hed.BytesPerWord - 1) As Byte
          Document.Read(offset, oldBytes, 0, hed.BytesPerWord)


          Dim oldCarPosition As BxTypes.BxPosition = car.Position
          Dim newCarPosition As BxTypes.BxPosition = ed.OffsetToColumnLine(offset)

          modification = hed.CreateModification(oldBytes, New Byte() {}, offset, "Backspace", BxHexeditorDocumentModificationType.Backspace, oldCarPosition, newCarPosition)
        ElseIf (hed.Caret.Offset > 0) Then

          ' ### Wenn daten am ende löschen, am wort anfang, immer soviel Wie ein Wort hat, löschen
          offset = ed.OffsetOfCurrentWord
          ' Inside a word, the word containing the caret is removed. At the document end a partial
          ' word may be read, and the array is then trimmed to the bytes actually read so undo
          ' restores only those.
          Dim oldBytes(hed.BytesPerWord - 1) As Byte
          Dim m_readBytes As Integer = Me.Document.Read(offset, oldBytes, 0, hed.BytesPerWord)
          'validate If fucking m_readBytesw strategy actually worked(fucking file Accesses are not validated)
          If (m_readBytes < oldBytes.Length) Then
            ReDim Preserve oldBytes(m_readBytes - 1)
          End If


          Dim oldCarPosition As BxTypes.BxPosition = car.Position
          Dim newCarPosition As BxTypes.BxPosition = ed.OffsetToColumnLine(offset)

          modification = hed.CreateModification(oldBytes, New Byte() {}, offset, "Backspace", BxHexeditorDocumentModificationType.Backspace, oldCarPosition, newCarPosition)
        End If

      End If

      ' The selection collapses at the removal offset only when a modification exists and
      ' AddAndExecute reports success.
      If (Not modification Is Nothing) AndAlso Document.AddAndExecute(modification) Then
        Dim newSelectionAddress As Long = hed.OffsetToAddress(offset)
        sm.Select(newSelectionAddress, 0)
      End If 'jede lücke kann erst am wortanfang entstehen

    End Sub


#End Region

#Region "Constructor"

    Public Sub New(owner As UIEditView)
      MyBase.New(owner)
    End Sub

#End Region

  End Class

End Namespace
