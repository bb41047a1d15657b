' Undoable paste that replaces a selection's bytes with clipboard bytes. The constructor receives
' the bytes to insert, the selection span and the bytes that span covered; Execute and Undo work
' only from these stored values at the span's First offset, mirroring each other as long as the
' document there is unchanged in between.
Imports Bridalio.Shared

Namespace Windows.Forms

    ''' <summary>
    ''' provides functionalities to paste data from Clipboard.
    ''' </summary>
    Friend Class BxHexeditorPasteFromClipboard : Inherits BxUndoableAction

#Region " Instance Members "


        Private m_Owner As BxHexeditor

        Private m_ClipData() As Byte
        Private m_OldCaretColumnLine As BxTypes.BxPosition

        Private m_OldSeletionSpan As BxTypes.BxLongSpan
        ''' <summary>
        ''' May be empty when nothing was selected; its length, not the span, decides how many bytes
        ''' Execute removes and Undo restores.
        ''' </summary>
        Private m_OldSelectedData() As Byte

#End Region

#Region " Shared Members "
#End Region

#Region " Instance Properties "

        Public Overrides ReadOnly Property CanUndo() As Boolean
            Get
                Return True
            End Get
        End Property

#End Region

#Region " BxUndoableAction Overrides "

        Public Overrides Sub Execute()
            Dim oldByteCount As Long = m_Owner.Document.ByteCount

            ' Removal comes before insertion, both at First, so Remove hits the old bytes and not
            ' the freshly inserted ones; empty arrays skip the call.
            If m_OldSelectedData.Length > 0 Then
                m_Owner.InternalDocument.Remove(m_OldSeletionSpan.First, m_OldSelectedData.Length)
            End If

            'then insert
            If m_ClipData.Length > 0 Then
                m_Owner.InternalDocument.Insert(m_OldSeletionSpan.First, m_ClipData)
            End If

            'prepare everything about carret

            m_Owner.FocusedEditor.SetCaret(m_OldSeletionSpan.First + m_ClipData.Length)
            ' Example: a 3-byte selection at offset 10 replaced by 5 clip bytes leaves the caret
            ' and an empty selection at offset 15, and the document grows by 2.
            Dim selectStart As Long = m_Owner.OffsetToAddress(m_OldSeletionSpan.First + m_ClipData.Length)
            m_Owner.SelectionManager.Select(selectStart, 0)
            m_Owner.ForceCaretVisibility(BxVerticalAlignment.DontCare)

            ' Arguments are start, byte count before the change, bytes removed and bytes inserted;
            ' the example reports (10, N, 3, 5).
            m_Owner.InternalDocument.RaiseDocumentChangedEvent(New BxHexeditorDocumentChangedEventArgs(m_OldSeletionSpan.First, oldByteCount, m_OldSelectedData.Length _
                                                              , m_ClipData.Length, BxHexeditorDocumentModificationType.Paste))
        End Sub

        Public Overrides Sub Undo()
            Dim oldByteCount As Long = m_Owner.Document.ByteCount

            'remove pasted data
            If m_ClipData.Length > 0 Then
                m_Owner.InternalDocument.Remove(m_OldSeletionSpan.First, m_ClipData.Length)
            End If

            'reinsert old selection
            If m_OldSelectedData.Length > 0 Then
                m_Owner.InternalDocument.Insert(m_OldSeletionSpan.First, m_OldSelectedData)
            End If


            'recaret again and remove both pasted data and selection represented by clipdata respectively oldSelectedData
            m_Owner.FocusedEditor.SetCaret(m_OldSeletionSpan.First + m_OldSelectedData.Length)
            ' The caret ends after the restored bytes, offset 13 in the example, with an empty
            ' selection rather than the old one reselected; the event reports (10, N+2, 5, 3).
            Dim selectStart As Long = m_Owner.OffsetToAddress(m_OldSeletionSpan.First + m_OldSelectedData.Length)
            m_Owner.SelectionManager.Select(selectStart, 0)

            m_Owner.InternalDocument.RaiseDocumentChangedEvent(New BxHexeditorDocumentChangedEventArgs(m_OldSeletionSpan.First, oldByteCount, m_ClipData.Length, m_OldSelectedData.Length _
                                                  , BxHexeditorDocumentModificationType.Paste))
        End Sub


#End Region

#Region " Contructor "

        ''' <exclude />
        Public Sub New(ByVal owner As BxHexeditor, ByVal clipData() As Byte, ByVal oldCaretLineColumn As BxTypes.BxPosition _
                      , ByVal oldSelectionSpan As BxTypes.BxLongSpan, ByVal oldSelectedData() As Byte)

            ' Nothing arrays are refused because Execute and Undo read their Length unchecked;
            ' empty arrays are accepted.
            If owner Is Nothing Then
                Throw New ArgumentNullException("owner")
            ElseIf clipData Is Nothing Then
                Throw New ArgumentNullException("clipdata")
            ElseIf oldSelectedData Is Nothing Then
                Throw New ArgumentNullException("oldSelectedData")
            End If

            m_Owner = owner
            m_ClipData = clipData
            m_OldCaretColumnLine = oldCaretLineColumn
            m_OldSeletionSpan = oldSelectionSpan
            m_OldSelectedData = oldSelectedData

        End Sub

#End Region

#Region " Object Overrides "

        Public Overrides Function Clone() As IBxAction
            ' The clone receives the same array references, so both actions share the array
            ' contents.
            Return New BxHexeditorPasteFromClipboard(m_Owner, m_ClipData, m_OldCaretColumnLine _
                                            , m_OldSeletionSpan, m_OldSelectedData)
        End Function


#End Region

    End Class

End Namespace
