Imports System.IO

Namespace [Shared].BXIO
    ''' <summary>
    ''' A BxStream over a BxBinaryDocument. Disposing the stream leaves the document open.
    ''' </summary>
    Public Class BxByteStream
        Inherits BxStream

        Private ReadOnly myDocument As BxBinaryDocument

        ''' <summary>
        ''' When True the stream refuses every change, whatever the document allows.
        ''' </summary>
        Public Property UserWriteProtection As Boolean

        Public Sub New(ByVal document As BxBinaryDocument)
            If document Is Nothing Then Throw New ArgumentNullException("document")
            myDocument = document
        End Sub

        Public ReadOnly Property Document() As BxBinaryDocument
            Get
                Return myDocument
            End Get
        End Property

        Public Overrides ReadOnly Property CanRead() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property CanSeek() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property CanWrite() As Boolean
            Get
                Return Not UserWriteProtection AndAlso Not myDocument.IsReadonly
            End Get
        End Property

        Public Overrides ReadOnly Property Length() As Long
            Get
                Return myDocument.Length
            End Get
        End Property

        Public Overrides Property Position() As Long
            Get
                Return myDocument.Position
            End Get
            Set(ByVal value As Long)
                Seek(value, SeekOrigin.Begin)
            End Set
        End Property

        Public Overrides Sub Flush()
        End Sub

        Public Overrides Function Read(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            Return myDocument.Read(buffer, offset, count)
        End Function

        Public Overrides Function Seek(ByVal offset As Long, ByVal origin As SeekOrigin) As Long
            ' Stops at the end, so reading and painting past it leave the document's length alone.
            Dim start As Long = myDocument.Seek(0, origin)
            Return myDocument.Seek(Math.Min(start + offset, myDocument.Length), SeekOrigin.Begin)
        End Function

        Public Overrides Sub SetLength(ByVal value As Long)
            CheckWritable()
            Dim current As Long = myDocument.Length
            If value < current Then
                myDocument.Seek(value, SeekOrigin.Begin)
                myDocument.Remove(current - value)
            ElseIf value > current Then
                myDocument.Seek(current, SeekOrigin.Begin)
                myDocument.Insert(myDocument.FillValue, value - current)
            End If
        End Sub

        Public Overrides Sub Write(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
            CheckWritable()
            myDocument.Write(buffer, offset, count)
        End Sub

        Public Overrides Sub Write(ByVal value As Byte, ByVal count As Long)
            CheckWritable()
            myDocument.Write(value, count)
        End Sub

        Public Overrides Sub Write(ByVal filePath As String)
            CheckWritable()
            myDocument.WriteDocument(filePath)
        End Sub

        Public Overrides Sub Insert(ByVal value As Byte, ByVal count As Long)
            CheckWritable()
            myDocument.Insert(value, count)
        End Sub

        Public Overrides Sub Insert(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
            CheckWritable()
            myDocument.Insert(buffer, offset, count)
        End Sub

        Public Overrides Sub Insert(ByVal filePath As String)
            CheckWritable()
            myDocument.InsertDocument(filePath)
        End Sub

        Public Overrides Sub Delete(ByVal count As Long)
            CheckWritable()
            myDocument.Remove(count)
        End Sub

        Public Overrides Function IsModified(ByVal position As Long) As Boolean
            Return myDocument.IsModified(position)
        End Function

        Private Sub CheckWritable()
            If Not CanWrite Then Throw New NotSupportedException("The stream is write protected.")
        End Sub

    End Class
End Namespace
