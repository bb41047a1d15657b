' Base for deltas that hold edited content, all reporting IsModified as True, with two factories
' that choose the storage by size.
Imports System

Namespace [Shared].BXIO

Friend MustInherit Class BxBinaryDocumentEditDelta
    Inherits BxBinaryDocumentDelta

    Public Overrides ReadOnly Property IsModified As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared Function CreateNew(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As BxBinaryDocumentEditDelta
        If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
        ' An empty buffer still accepts offset 0, so a zero-length delta can be made.
        If (offset < 0) OrElse (buffer.Length > 0 AndAlso offset >= buffer.Length) Then Throw New ArgumentOutOfRangeException("offset")
        If (count < 0) OrElse (offset + count) > buffer.Length Then Throw New ArgumentOutOfRangeException("count")

        Dim newDelta As BxBinaryDocumentEditDelta
        ' Up to 65536 bytes stay in memory; 65537 or more go to a file-backed delta.
        If count > 65536 Then
            newDelta = New BxBinaryDocumentFileEditDelta(buffer, offset, count)
        Else
            newDelta = New BxBinaryDocumentMemoryEditDelta(buffer, offset, count)
        End If

        Return newDelta
    End Function

    Public Shared Function CreateNew(ByVal value As Byte, ByVal count As Long) As BxBinaryDocumentEditDelta
        If (count < 0) Then Throw New ArgumentOutOfRangeException("count")

        Dim newDelta As BxBinaryDocumentEditDelta

        ' Runs longer than 20 bytes are stored as a value plus a count. Shorter ones go to a
        ' memory delta, where CInt cannot overflow because count is at most 20.
        If count > 20 Then
            newDelta = New BxBinaryDocumentConstEditDelta(value, count)
        Else
            newDelta = New BxBinaryDocumentMemoryEditDelta(value, CInt(count))
        End If

        Return newDelta
    End Function

End Class

End Namespace
