Option Strict Off
Option Explicit On

Imports Bridalio.Shared.BxTypes

Namespace Windows.Forms
    ''' <summary>
    ''' Backspace in the byte view removes the selection, or one whole word at or before the caret.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class UIByteEditorBackspaceKeyDown
        Inherits UIEditorDeleteKeyDown
        ''' <summary>
        ''' Handles Backspace for the byte editor by picking one case in Execute: a nonempty
        ''' selection goes through an undoable modification, a caret inside a word deletes that
        ''' word, and a caret at a word start deletes the word before it. Word deletes are wrapped
        ''' in BeginUpdate and EndUpdate and leave the caret at that word's left position.
        ''' </summary>
        Private myByteEditor As UIByteEditor

        Public Overrides Function Clone() As Bridalio.Shared.IBxAction
            ' The clone is bound to the same editor instance.
            Return New UIByteEditorBackspaceKeyDown(Me.myByteEditor)
        End Function

        Public Overrides Sub Execute()
            Dim address As Long = hed.Caret.Address
            Dim offset As Long = hed.Caret.Offset
            Dim picoffset As Long = hed.OffsetToLeftOffsetOfWord(offset)

            If sm.SelectionLength <> 0 Then
                Dim startaddress As Long = sm.FirstAddress
                Dim amod As Bridalio.Shared.IUndoableBxAction = GetDeleteSelectionModification()
                Document.AddAndExecute(amod)
                ' The start address is read before the delete runs, so the empty selection lands
                ' where the removed bytes began.
                sm.Select(startaddress, 0)
            ElseIf Not Me.myByteEditor.IsCaretAtWordBeginning Then
                hed.BeginUpdate()
                hed.Document.UndoableDelete(hed.AddressToOffset(address), hed.BytesPerWord)
                hed.Caret.Position = hed.AddressToLeftWordPosition(address)
                hed.EndUpdate()
            ElseIf hed.Document.ByteCount > 0 AndAlso address > 0L Then
                hed.BeginUpdate()
                hed.Document.UndoableDelete(hed.AddressToOffset(address - 1), hed.BytesPerWord)
                hed.Caret.Position = hed.AddressToLeftWordPosition(address - 1)
                hed.EndUpdate()
            End If
        End Sub

        Public Sub New(ByVal owner As UIByteEditor)
            MyBase.New(owner)
            Me.myByteEditor = owner
        End Sub
    End Class
End Namespace
