' An undoable removal of a byte range from a HugeFileDocument. Execute saves the bytes about to go
' into a buffer and then removes them, and Undo reinserts that buffer at the same position. A seek
' position past ByteCount saves nothing and leaves the document unchanged.
Imports Bridalio.Shared
Imports System.Runtime.InteropServices

Namespace Windows.Forms
    <ComVisible(True)> _
    Public Class UndoableDeleteModification
        Inherits BxUndoableAction

        Private myDocument As HugeFileDocument
        Private mySeek As Long
        Private myLength As Integer
        Private myDeletedData As Byte()

        Public Overrides Function Clone() As Bridalio.Shared.IBxAction
            Return New UndoableDeleteModification(myDocument, mySeek, myLength) With {.myDeletedData = DirectCast(myDeletedData.Clone(), Byte())}
        End Function

        Public Overrides Sub Execute()
            If Me.mySeek > Me.myDocument.ByteCount Then
                myDeletedData = {}
                Return
            End If
            ReDim myDeletedData(myLength - 1)
            ' The read must come before Remove, because afterwards these bytes are gone.
            myDocument.Read(mySeek, myDeletedData, myLength)
            myDocument.Remove(mySeek, myLength)
        End Sub

        Public Overrides Sub Undo()
            ' An empty buffer from the out-of-range case makes Undo a no-op.
            If myDeletedData.Length > 0 Then
                Me.myDocument.Insert(Me.mySeek, myDeletedData)
            End If
        End Sub

        Public Sub New(ByVal aDocument As HugeFileDocument, ByVal aSeekPosition As Long, ByVal aLength As Integer)
            myDocument = aDocument
            mySeek = aSeekPosition
            myLength = aLength
        End Sub
    End Class
End Namespace
