' Holds a deletion of count bytes at a fixed stream position, to be carried out whenever Execute
' is called.
Namespace [Shared].BXIO
Friend Class BufferedStreamDelete
    Inherits BxAction

    Private m_Stream As Bridalio.Shared.BXIO.BxStream
    Private m_Count As Long
    Private m_Position As Long

    Public Sub New(ByVal stream As Bridalio.Shared.BXIO.BxStream, ByVal position As Long, ByVal count As Long)
        If (stream Is Nothing) Then Throw New ArgumentNullException("stream")

        Me.m_Stream = stream
        Me.m_Position = position
        Me.m_Count = count
    End Sub

    Public Overrides Sub Execute()
        ' Seeking from the start first makes the delete act at the stored position, wherever
        ' earlier calls left the stream.
        Me.m_Stream.Seek(Me.m_Position, System.IO.SeekOrigin.Begin)
        Me.m_Stream.Delete(Me.m_Count)
    End Sub

    Public Overrides Function Clone() As IBxAction
        Return New BufferedStreamDelete(Me.m_Stream, Me.m_Position, Me.m_Count)
    End Function
End Class
End Namespace
