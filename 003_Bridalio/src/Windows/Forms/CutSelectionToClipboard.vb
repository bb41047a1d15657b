' Undoable cut that copies a stored selection to the clipboard and removes it from the document.
' Execute first reselects the stored span because the copy command it runs reads the editor's
' current selection, then removes the bytes and leaves an empty selection at the span's First
' offset. Undo inserts the stored bytes back, restores the caret captured when the action was
' created and reselects the span; it leaves the clipboard holding the cut data.
Imports Bridalio.Shared


Namespace Windows.Forms

    ''' <summary>
    ''' provides functionalities to Cut the Selection to the Clipboard.
    ''' </summary>
    Friend Class CutSelectionToClipboard : Inherits BxUndoableAction

#Region " Instance Members "

        'this class might be very close to a Command
        Private m_Owner As BxHexeditor
        Private m_SelectionSpan As Bridalio.Shared.BxTypes.BxLongSpan
        Private m_SelectedData() As Byte
        Private m_OldCaretLineColumn As BxTypes.BxPosition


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

#Region " Instance Overrides @ UndoableAction "

        Public Overrides Sub Execute()
            Dim oldByteCount As Long = m_Owner.Document.ByteCount

            Dim selStartOffset As Long = m_Owner.OffsetToAddress(m_SelectionSpan.Start)
            ' The selection extent is the span length in whole words: an 8-byte span at 2 bytes
            ' per word gives 8 \ 2 = 4.
            Dim selStartLinecol As Long = (m_SelectionSpan.Length \ m_Owner.BytesPerWord)
            m_Owner.SelectionManager.Select(selStartOffset, selStartLinecol)

            ' Must run while the span is selected and before Remove, otherwise the clipboard would
            ' receive other bytes.
            CType(New BxHexeditorCopyToClipboard(m_Owner), BxHexeditorCopyToClipboard).Execute()

            ' The stored array's length, not the span, decides how many bytes are removed.
            m_Owner.InternalDocument.Remove(m_SelectionSpan.First, m_SelectedData.Length)


            'prepare everything about carret
            m_Owner.FocusedEditor.SetCaret(m_SelectionSpan.First)
            selStartOffset = m_Owner.OffsetToAddress(m_SelectionSpan.First)
            m_Owner.SelectionManager.Select(selStartOffset, 0)

            ' Reports the removed count and zero inserted bytes; Undo reports the reverse.
            m_Owner.InternalDocument.RaiseDocumentChangedEvent(New BxHexeditorDocumentChangedEventArgs(m_SelectionSpan.First, oldByteCount, m_SelectedData.Length, 0 _
                                                              , BxHexeditorDocumentModificationType.Cut))
        End Sub

        Public Overrides Sub Undo()
            Dim oldByteCount As Long = m_Owner.Document.ByteCount
            m_Owner.InternalDocument.Insert(m_SelectionSpan.First, m_SelectedData)

            ' The caret returns to where it was when the cut was created, not to the span start.
            m_Owner.FocusedEditor.SetCaret(m_OldCaretLineColumn)

            Dim selStartOffset As Long = m_Owner.OffsetToAddress(m_SelectionSpan.Start)
            Dim selStartLinecol As Long = (m_SelectionSpan.Length \ m_Owner.BytesPerWord)
            m_Owner.SelectionManager.Select(selStartOffset, selStartLinecol)

            'recaret again and reselct the previously
            m_Owner.InternalDocument.RaiseDocumentChangedEvent(New BxHexeditorDocumentChangedEventArgs(m_SelectionSpan.First, oldByteCount, 0, m_SelectedData.Length _
                                                   , BxHexeditorDocumentModificationType.Cut))
        End Sub

#End Region


#Region " Contructor "

        ''' <exclude />
        Public Sub New(ByVal owner As BxHexeditor, ByVal selectionSpan As Bridalio.Shared.BxTypes.BxLongSpan, ByVal selectedData() As Byte, ByVal currentCaretColumnLine As BxTypes.BxPosition)
            MyBase.New()

            With Me
                .m_Owner = owner
                .m_SelectionSpan = selectionSpan
                .m_SelectedData = selectedData
                .m_OldCaretLineColumn = currentCaretColumnLine
            End With
        End Sub

#End Region

#Region " Object Overrides "


        Public Overrides Function Clone() As Bridalio.Shared.IBxAction
            With Me
                Return New CutSelectionToClipboard(.m_Owner, .m_SelectionSpan, .m_SelectedData, .m_OldCaretLineColumn)
            End With
        End Function

#End Region

    End Class

End Namespace
