' An undoable overwrite of a document range with a slice of a caller's buffer. Execute pads the
' document with the fill value when the range reaches past its end, saves the bytes it is about to
' overwrite, and then writes. Undo writes the saved bytes back and cuts off any padding. Each call
' records the selection that the opposite call will restore. So the first Execute keeps the
' current selection, and a later redo returns to the selection seen at Undo.
Imports System.Runtime.InteropServices

Namespace Windows.Forms
	<ComVisible(True)>
	Public Class BxHexEditorWrite
		Inherits [Shared].BxUndoableAction

		Public Overrides Sub Execute()
			Me.mUndoSelectionStart = m_Owner.SelectionManager.SelectionStart
			Me.mUndoSelectionLength = m_Owner.SelectionManager.SelectionLength

			' Example: a 100-byte document with offset 95 and length 10 gives deltaLen 5. Five
			' fill bytes are appended, mOldLength becomes 100, and the saved old data ends with
			' those five fill bytes.
			Dim deltaLen As Long = Me.mDocumentOffset + mLength - m_Owner.Document.ByteCount
			If deltaLen > 0 Then
				Me.mOldLength = m_Owner.Document.ByteCount
				Me.mHugeFileDocument.Insert(Me.mHugeFileDocument.ByteCount, mfillEmptyValue, CInt(deltaLen))
			End If
			Me.mHugeFileDocument.Read(Me.mDocumentOffset, Me.mOldData, 0, Me.mLength)
			Me.mHugeFileDocument.Write(Me.mDocumentOffset, Me.mBuffer, Me.mOffset, Me.mLength)
			' -1 means Undo has not run yet, so the selection is left as it is.
			If Me.mRedoSelectionStart <> -1 Then
				m_Owner.SelectionManager.SelectionStart = Me.mRedoSelectionStart
				m_Owner.SelectionManager.SelectionLength = Me.mRedoSelectionLength
			End If
		End Sub

		Public Overrides Sub Undo()
			Me.mRedoSelectionStart = m_Owner.SelectionManager.SelectionStart
			Me.mRedoSelectionLength = m_Owner.SelectionManager.SelectionLength
			Me.mHugeFileDocument.Write(Me.mDocumentOffset, Me.mOldData, 0, Me.mLength)
			' -1 means Execute added no padding. Otherwise the document is cut back to its earlier
			' length, which removes 105 - 100 = 5 bytes in the example above.
			If mOldLength <> -1 Then
				Me.mHugeFileDocument.Remove(Me.mOldLength, Me.mHugeFileDocument.ByteCount - Me.mOldLength)
			End If
			m_Owner.SelectionManager.SelectionStart = Me.mUndoSelectionStart
			m_Owner.SelectionManager.SelectionLength = Me.mUndoSelectionLength
		End Sub

		Public Sub New(ByVal owner As BxHexeditor, ByVal documentOffset As Long, ByVal buffer As Byte(), ByVal offset As Integer, ByVal length As Integer, ByVal fillEmptyValue As Byte)
			If owner Is Nothing Then
				Throw New ArgumentNullException("owner")
			End If
			If offset + length > Integer.MaxValue Then
				Throw New ArgumentException("offset + length > Integer.MaxValue")
			End If
			m_Owner = owner
			mHugeFileDocument = m_Owner.Document
			mDocumentOffset = documentOffset
			mBuffer = buffer
			mOffset = offset
			mLength = length
			mfillEmptyValue = fillEmptyValue
			' Receives the overwritten bytes; a length of 0 gives an empty array.
			ReDim mOldData(mLength - 1)
		End Sub

		Private m_Owner As Bridalio.Windows.Forms.BxHexeditor
		Private mHugeFileDocument As Bridalio.Windows.Forms.HugeFileDocument
		Private mDocumentOffset As Long
		Private mOffset As Integer
		Private mLength As Integer
		Private mBuffer As Byte()
		Private mfillEmptyValue As Byte
		Friend mOldData() As Byte
		Friend mOldLength As Long = -1

		Private mUndoSelectionStart As Long
		Private mUndoSelectionLength As Long
		Private mRedoSelectionStart As Long = -1
		Private mRedoSelectionLength As Long = -1


		Public Overrides ReadOnly Property CanUndo() As Boolean
			Get
				Return True
			End Get
		End Property

		Public Overrides Function Clone() As [Shared].IBxAction
			' The source buffer is copied, but the clone is given this instance's mOldData array
			' and mOldLength in place of its own.
			Return New BxHexEditorWrite(Me.m_Owner, Me.mDocumentOffset, CType(Me.mBuffer.Clone(), Byte()), Me.mOffset, Me.mLength, Me.mfillEmptyValue) With {.mOldData = Me.mOldData, .mOldLength = Me.mOldLength}
		End Function
	End Class
End Namespace
