' Holds an insertion of count copies of one byte value at a fixed BxStream position, carried out
' when Execute runs.
Imports System.IO

Namespace [Shared].BXIO
Public Class BxBufferedStreamInsert
    Inherits BxAction

    Private m_Stream As BxStream
    Private m_Position As Long
    Private m_value As Byte
    Private m_Count As Long

    Public Overrides Sub Execute()
        ' Seeks from the start so the insert lands at the stored position regardless of the
        ' stream's current one.
        m_Stream.Seek(m_Position, SeekOrigin.Begin)
        m_Stream.Insert(m_value, m_Count)
    End Sub

    ''' <summary>Ein neues Objekt instanzieren</summary>
    Public Sub New(ByVal stream As BxStream, ByVal position As Long, ByVal value As Byte, ByVal count As Long)
        If (stream Is Nothing) Then Throw New ArgumentNullException("stream")
        ' Position and count must not be negative; a count of zero is accepted.
        If (position < 0) Then Throw New ArgumentOutOfRangeException("position")
        If (count < 0) Then Throw New ArgumentOutOfRangeException("count")

        m_Stream = stream
        m_Position = position
        m_value = value
        m_Count = count
    End Sub

    Public Overrides Function Clone() As IBxAction

        Return New BxBufferedStreamInsert(m_Stream, m_Position, m_value, m_Count)

    End Function

End Class
End Namespace
