' Provides undoable edit actions for a hex editor document, plus a command that opens a checksum
' dialog for the current selection. ConstantModification and BxHexeditorModificationClass both
' change a HugeFileDocument at a stored offset. Each then raises the document's changed event with
' the byte count read before the change, so listeners get both the old size and the span sizes.
' BxHexeditorModificationClass replaces a span by removing and then inserting, moves the caret and
' repaints only the affected area; its Undo reuses Execute by swapping its before and after state
' around the call. BxHexeditorOpenChecksumDialog rejects selections above a size cap before
' passing the selected bytes to the dialog.
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Windows.Forms
Imports Bridalio.Localizer

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class ConstantModification
    Inherits [Shared].BxUndoableAction

    Private myDocument As HugeFileDocument
    Private myModificationLength As Long
    Private mySeekOffset As Long
    Private myInsertedByte As Byte

    Public Overrides Function Clone() As [Shared].IBxAction
        Return New ConstantModification(Me.myDocument, Me.mySeekOffset, Me.myModificationLength, Me.myInsertedByte)
    End Function

    ''' <summary>
    ''' Executes the modification.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Execute()
        Dim oldByteCount As Long = myDocument.ByteCount

        ' Undo removes exactly myModificationLength bytes at the same offset, so Execute and Undo
        ' must alternate for the document to return to its earlier content.
        myDocument.Insert(Me.mySeekOffset, Me.myInsertedByte, Me.myModificationLength)

        ' Reports zero deleted bytes and myModificationLength inserted ones, with oldByteCount
        ' read before the insert.
        Dim e As New BxHexeditorDocumentChangedEventArgs(Me.mySeekOffset, oldByteCount, 0, Me.myModificationLength, BxHexeditorDocumentModificationType.Custom)
        myDocument.RaiseDocumentChangedEvent(e)
    End Sub

    ''' <summary>
    ''' Undoes the modification
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Undo()
        Dim oldByteCount As Long = myDocument.ByteCount

        myDocument.Remove(Me.mySeekOffset, Me.myModificationLength)

        ' The mirror of Execute's event: myModificationLength bytes deleted and none inserted.
        Dim e As New BxHexeditorDocumentChangedEventArgs(Me.mySeekOffset, oldByteCount, Me.myModificationLength, 0, BxHexeditorDocumentModificationType.Custom)
        myDocument.RaiseDocumentChangedEvent(e)
    End Sub

    Public Sub New(aDocument As HugeFileDocument, seekOffset As Long, modificationLength As Long, insertedByte As Byte)
        myDocument = aDocument
        myModificationLength = modificationLength
        mySeekOffset = seekOffset
        myInsertedByte = insertedByte
    End Sub
End Class

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxHexeditorModificationClass
    Inherits [Shared].BxUndoableAction

    ''' <summary>
    ''' Kept apart from m_Document so that the constructor taking only an editor still has something
    ''' to repaint.
    ''' </summary>
    Private myHexeditor As BxHexeditor

    Private m_Document As HugeFileDocument
    Private m_DeletedData() As Byte
    Private m_DeletionLength As Long
    Private m_InsertedData() As Byte
    Private m_InsertedDataLength As Long
    Private m_CanUndo As Boolean
    Private m_OldLineColumn As [Shared].BxTypes.BxPosition
    Private m_NewLineColumn As [Shared].BxTypes.BxPosition
    ''' <summary>
    ''' Only assigned inside Execute, so it reads 0 until the action has run once.
    ''' </summary>
    Private m_LengthDelta As Long
    Private m_Name As String
    Private m_StartOffset As Long
    Private m_ModificationType As BxHexeditorDocumentModificationType

    Public Overrides ReadOnly Property CanUndo() As Boolean
        Get
            Return Me.m_CanUndo
        End Get
    End Property

    Public ReadOnly Property DeletedData() As Byte()
        Get
            Return Me.m_DeletedData
        End Get
    End Property

    Public ReadOnly Property DeletionLength() As Long
        Get
            Return Me.m_DeletionLength
        End Get
    End Property

    Public ReadOnly Property InsertedData() As Byte()
        Get
            Return Me.m_InsertedData
        End Get
    End Property

    Public ReadOnly Property InsertionLength() As Long
        Get
            Return Me.m_InsertedDataLength
        End Get
    End Property

    Public ReadOnly Property LengthDelta() As Long
        Get
            Return Me.m_LengthDelta
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return Me.m_Name
        End Get
    End Property

    Public ReadOnly Property StartOffset() As Long
        Get
            Return Me.m_StartOffset
        End Get
    End Property

    Public ReadOnly Property ModificationType As BxHexeditorDocumentModificationType
        Get
            Return m_ModificationType
        End Get
    End Property

    Public Overrides Sub Execute()
        Dim oldByteCount As Long = m_Document.ByteCount
        ' Removing and then inserting at the same offset replaces the span; a pure insertion has a
        ' deletion length of 0, and a pure deletion has an empty insert.
        Me.m_Document.Remove(Me.m_StartOffset, Me.m_DeletionLength)
        Me.m_Document.Insert(Me.m_StartOffset, Me.m_InsertedData)
        ' Taken from the stored lengths, so a deletion built from a length only with empty arrays
        ' still reports the removed byte count here.
        Me.m_LengthDelta = Me.m_InsertedDataLength - Me.m_DeletionLength

        '// invalidate this area only
        Dim Area As [Shared].BxTypes.BxLongSpan
        If Not LengthDelta = 0 Then
            ' A size change shifts every later byte, so everything from StartOffset to the end of
            ' the longer of the two documents is repainted. For example, a 100-byte document with
            ' 2 bytes replaced by 5 at offset 10 grows to 103 bytes, giving a span of 93 bytes
            ' from offset 10.
            Area = New [Shared].BxTypes.BxLongSpan(StartOffset, Math.Max(oldByteCount, m_Document.ByteCount) - StartOffset)
        Else
            ' With an unchanged size, only the bytes that were overwritten need repainting.
            Area = New [Shared].BxTypes.BxLongSpan(StartOffset, DeletionLength)
        End If

        Dim e As New BxHexeditorDocumentChangedEventArgs(Me.StartOffset, oldByteCount, Me.m_DeletionLength, Me.m_InsertedData.Length, Me.m_ModificationType)
        m_Document.RaiseDocumentChangedEvent(e)

        '// set the caret
        Me.m_Document.Hexeditor.FocusedEditor.SetCaret(Me.m_NewLineColumn)

        '// and update the screen
        myHexeditor.Invalidate(Area)
    End Sub

    Public Overrides Sub Undo()
        ' Of the shown constructors, only the one taking just an editor leaves the deleted buffer
        ' as Nothing.
        If Me.m_DeletedData Is Nothing Then Throw New System.NotSupportedException("Can't undo this Operation. Deleted Data are not avaiable.")
        ' Swapping makes Execute remove the inserted bytes, reinsert the deleted ones and place
        ' the caret at the old position. Swapping back afterwards restores the action so it can be
        ' executed again as a redo.
        Me.SwapBuffers()
        Me.Execute()
        Me.SwapBuffers()
    End Sub

    ''' <summary>
    ''' Exchanges the data, the lengths and the caret positions, but leaves the start offset and the
    ''' type alone. Because of this, two calls cancel out, which Undo relies on.
    ''' </summary>
    Private Sub SwapBuffers()
        Dim TempArray() As Byte = Me.m_DeletedData
        Dim TempLength As Long
        Dim TempLineColumn As [Shared].BxTypes.BxPosition

        Me.m_DeletedData = Me.m_InsertedData
        Me.m_InsertedData = TempArray

        TempLength = Me.m_DeletionLength
        Me.m_DeletionLength = Me.m_InsertedDataLength
        Me.m_InsertedDataLength = TempLength

        TempLineColumn = Me.m_NewLineColumn
        Me.m_NewLineColumn = Me.m_OldLineColumn
        Me.m_OldLineColumn = TempLineColumn
    End Sub

    Friend Sub New(ByVal document As HugeFileDocument, ByVal deletedData() As Byte, ByVal insertedData() As Byte, ByVal startOffset As Long, ByVal name As String, modificationType As BxHexeditorDocumentModificationType, ByVal oldlineColumn As [Shared].BxTypes.BxPosition, ByVal newLineColumn As [Shared].BxTypes.BxPosition)
        If document Is Nothing Then Throw New System.ArgumentNullException("document")
        If deletedData Is Nothing Then Throw New System.ArgumentNullException("deletedData")
        If insertedData Is Nothing Then Throw New System.ArgumentNullException("insertedData")
        If name Is Nothing Then Throw New System.ArgumentNullException("name")

        Me.m_Document = document
        myHexeditor = document.Hexeditor
        ' The arrays are copied, so later changes the caller makes to its own arrays do not alter
        ' what Execute or Undo write.
        Me.m_DeletedData = CType(deletedData.Clone, Byte())
        Me.m_DeletionLength = Me.m_DeletedData.Length
        Me.m_InsertedData = CType(insertedData.Clone, Byte())
        Me.m_InsertedDataLength = Me.m_InsertedData.Length
        Me.m_StartOffset = startOffset
        Me.m_Name = name
        m_ModificationType = modificationType

        Me.m_OldLineColumn = oldlineColumn
        Me.m_NewLineColumn = newLineColumn
        Me.m_CanUndo = True
    End Sub

    Friend Sub New(ByVal document As HugeFileDocument, ByVal deletionLength As Long, ByVal startOffset As Long, ByVal name As String, modificationType As BxHexeditorDocumentModificationType, ByVal oldlineColumn As [Shared].BxTypes.BxPosition, ByVal newLineColumn As [Shared].BxTypes.BxPosition)
        If document Is Nothing Then Throw New System.ArgumentNullException("document")
        ' The offset may equal ByteCount, which allows an edit at the very end of the document;
        ' anything below 0 or past the end is rejected.
        If Not startOffset >= 0 OrElse startOffset > document.ByteCount Then Throw New System.ArgumentOutOfRangeException("startOffset")

        Me.m_Document = document
        myHexeditor = document.Hexeditor
        Me.m_DeletedData = New Byte() {}
        Me.m_DeletionLength = deletionLength
        Me.m_InsertedData = New Byte() {}
        Me.m_InsertedDataLength = 0
        Me.m_StartOffset = startOffset
        Me.m_Name = name
        m_ModificationType = modificationType

        Me.m_OldLineColumn = oldlineColumn
        Me.m_NewLineColumn = newLineColumn
        ' The deleted bytes are not kept, so only a modification that deletes nothing can be undone.
        Me.m_CanUndo = (deletionLength = 0)
    End Sub

    Friend Sub New(ByVal document As HugeFileDocument, ByVal deletionLength As Long, ByVal insertData() As Byte, ByVal startOffset As Long, ByVal name As String, modificationType As BxHexeditorDocumentModificationType, ByVal oldlineColumn As [Shared].BxTypes.BxPosition, ByVal newLineColumn As [Shared].BxTypes.BxPosition)
        If document Is Nothing Then Throw New System.ArgumentNullException("document")
        If Not startOffset >= 0 OrElse startOffset > document.ByteCount Then Throw New System.ArgumentOutOfRangeException("startOffset")

        Me.m_Document = document
        myHexeditor = Me.m_Document.Hexeditor
        Me.m_DeletedData = New Byte() {}
        Me.m_DeletionLength = deletionLength
        ' The caller's array is stored itself rather than a copy, so changing it afterwards
        ' changes what Execute inserts.
        Me.m_InsertedData = insertData
        Me.m_InsertedDataLength = insertData.Length
        Me.m_StartOffset = startOffset
        Me.m_Name = name
        m_ModificationType = modificationType

        Me.m_OldLineColumn = oldlineColumn
        Me.m_NewLineColumn = newLineColumn
        ' As with the length-only constructor, the removed bytes are not captured, so undo is
        ' offered only when nothing is deleted.
        Me.m_CanUndo = (deletionLength = 0)
    End Sub

    Friend Sub New(ByVal aHexeditor As BxHexeditor)
        ' Sets only the editor; the document, the buffers and the offsets keep their default
        ' values.
        myHexeditor = aHexeditor
    End Sub

    Public Overrides Function Clone() As [Shared].IBxAction
        ' The array constructor derives both lengths from the arrays and sets CanUndo to True. The
        ' initializer then restores the stored values, so that a length-only deletion of 4 bytes
        ' keeps its length of 4 and its CanUndo of False in the copy.
        Return New BxHexeditorModificationClass(Me.m_Document, Me.m_DeletedData, Me.m_InsertedData, Me.m_StartOffset, Me.m_Name, Me.m_ModificationType, Me.m_OldLineColumn, Me.m_NewLineColumn) With {.m_DeletionLength = Me.m_DeletionLength, .m_InsertedDataLength = Me.m_InsertedDataLength, .m_CanUndo = Me.m_CanUndo}
    End Function
End Class

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxHexeditorOpenChecksumDialog
    Inherits HexeditorCommandAction

    Public Sub New(ByVal owner As BxHexeditor)
        MyBase.New(owner)
    End Sub

    Public Overrides Function Clone() As [Shared].IBxAction
        Return New BxHexeditorOpenChecksumDialog(Me.Hexeditor)
    End Function

    Public Overrides Sub Execute()
        Using CalculateChecksumDialog As New Bridalio.Windows.Forms.CalculateChecksumDialog()
            CalculateChecksumDialog.LblRange.Text = Me.Hexeditor.SelectionManager.GetRangeString()

            ' 10 << 20 is 10,485,760 bytes, the largest selection handed to the dialog at once.
            If Me.Hexeditor.SelectionManager.SelectedSpanOffsetBased.AbsLength > (10 << 20) Then
                ' After this message the method returns without showing the checksum dialog, and
                ' Using still disposes the dialog.
                MsgBox(StringProvider.Strings.HexEditor.Memorycapforasingleoperationisabortingthisoperation, MsgBoxStyle.Information Or MsgBoxStyle.YesNo, My.Application.Info.ProductName)
                Return
            End If

            ' Read only after the size check, so the selected bytes are fetched just for
            ' selections within the cap.
            CalculateChecksumDialog.Bytes = Me.Hexeditor.SelectionManager.SelectedBytes
            CalculateChecksumDialog.ShowDialog()
        End Using
    End Sub
End Class
End Namespace
