' Base class for commands acting on an edit view. Its constructor rejects a missing view, hex
' editor, caret, document or selection manager and caches them in protected fields that subclasses
' use directly. It also offers clamps that keep a column/line position between the start and the
' end of the document.
Option Strict On
Option Explicit On
Imports Bridalio.Shared.BxTypes

Namespace Windows.Forms
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public MustInherit Class UIEditViewCommand
        Inherits Bridalio.Shared.BxAction

        Protected ed As UIEditView
        Protected sm As BxHexeditor.BxHexeditorSelectionManager
        Protected hed As BxHexeditor
        Protected car As BxHexeditorCaret

        Public ReadOnly Property Document() As HugeFileDocument
            Get
                Return hed.Document
            End Get
        End Property

        Public Sub New(ByVal owner As UIEditView)
            MyBase.New()
            If owner Is Nothing Then Throw New ArgumentNullException("owner")
            If owner.Hexeditor Is Nothing Then Throw New ArgumentNullException("owner.Hexeditor")
            If owner.Hexeditor.Caret Is Nothing Then Throw New ArgumentNullException("owner.Hexeditor.Caret")
            If owner.Hexeditor.Document Is Nothing Then Throw New ArgumentNullException("owner.Hexeditor.Document")
            If owner.Hexeditor.SelectionManager Is Nothing Then Throw New ArgumentNullException("owner.Hexeditor.SelectionManager")
            ed = owner
            hed = ed.Hexeditor
            sm = hed.SelectionManager
            car = hed.Caret
        End Sub

        Protected Function ValidateAgainstMaximumLineColumn(ByVal retval As BxPosition) As BxPosition
            ' Positions beyond the column/line of offset ByteCount are pulled back to it, so the
            ' end of the document is the furthest reachable position.
            Dim eofCp As BxPosition = ed.OffsetToColumnLine(Document.ByteCount)
            If eofCp < retval Then
                retval = eofCp
            End If

            Return retval
        End Function

        Protected Function ValidateAgainstMinimunLineColumn(ByVal retval As BxPosition) As BxPosition
            ' Positions before the column/line of OffsetToLeftOffsetOfWord(0) are raised to it.
            Dim offset As Long = hed.OffsetToLeftOffsetOfWord(0)
            Dim edofCp As BxPosition = ed.OffsetToColumnLine(offset)
            If edofCp > retval Then
                retval = edofCp
            End If
            Return retval
        End Function

    End Class

End Namespace
