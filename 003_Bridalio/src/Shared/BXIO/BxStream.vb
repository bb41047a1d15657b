Imports System.IO

Namespace [Shared].BXIO
    ''' <summary>
    ''' A stream that can also insert and delete bytes at its position, not only overwrite them.
    ''' </summary>
    Public MustInherit Class BxStream
        Inherits Stream

        ''' <summary>
        ''' Overwrites count bytes from the position with value.
        ''' </summary>
        Public MustOverride Overloads Sub Write(ByVal value As Byte, ByVal count As Long)

        ''' <summary>
        ''' Overwrites bytes from the position with the content of a file.
        ''' </summary>
        Public MustOverride Overloads Sub Write(ByVal filePath As String)

        ''' <summary>
        ''' Inserts count bytes of value at the position.
        ''' </summary>
        Public MustOverride Overloads Sub Insert(ByVal value As Byte, ByVal count As Long)

        Public MustOverride Overloads Sub Insert(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)

        ''' <summary>
        ''' Inserts the content of a file at the position.
        ''' </summary>
        Public MustOverride Overloads Sub Insert(ByVal filePath As String)

        ''' <summary>
        ''' Deletes count bytes from the position on.
        ''' </summary>
        Public MustOverride Sub Delete(ByVal count As Long)

        ''' <summary>
        ''' True if the byte at position was changed since the stream was opened.
        ''' </summary>
        Public MustOverride Function IsModified(ByVal position As Long) As Boolean

    End Class
End Namespace
