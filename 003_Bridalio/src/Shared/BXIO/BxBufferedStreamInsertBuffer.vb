' Holds an insertion of a byte array at a fixed BxStream position, with the bytes captured when
' the action is built.
Imports System.IO

Namespace [Shared].BXIO
Public Class BxBufferedStreamInsertBuffer
    Inherits BxAction

    Private m_Stream As BxStream
    Private m_Position As Long
    Private m_buffer As Byte()

    Public Sub New(ByVal stream As BxStream, ByVal position As Long, ByVal buffer As Byte(), ByVal offset As Integer, ByVal count As Integer)
        If (stream Is Nothing) Then Throw New ArgumentNullException("stream")
        If (position < 0) Then Throw New ArgumentOutOfRangeException("position")
        If (count < 0) Then Throw New ArgumentOutOfRangeException("count")
        If ((offset + count) > buffer.Length) Then Throw New ArgumentOutOfRangeException("offset+buffer")

        ' Copies the caller's slice into a private array of exactly count bytes, so later changes
        ' to the caller's buffer do not alter what Execute inserts; offset 2 and count 3 keep
        ' buffer(2) to buffer(4).
        ReDim m_buffer(count - 1)
        System.Buffer.BlockCopy(buffer, offset, m_buffer, 0, count)

        m_Stream = stream
        m_Position = position
    End Sub

    Public Overrides Sub Execute()
        m_Stream.Seek(m_Position, SeekOrigin.Begin)
        m_Stream.Insert(m_buffer, 0, m_buffer.Length)
    End Sub

    Public Overrides Function Clone() As IBxAction
        ' Passing the private array back through the constructor makes the clone copy it again, so
        ' the two actions own separate arrays.
        Return New BxBufferedStreamInsertBuffer(m_Stream, m_Position, m_buffer, 0, m_buffer.Length)
    End Function
End Class
End Namespace
