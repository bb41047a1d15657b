' Carries the algorithm, source document and result text of one checksum run. SetData ignores
' Nothing, which keeps any earlier document, and it throws for a document longer than
' Integer.MaxValue.
Namespace [Shared]
Public Class ChecksumArguments


    Public Property Algorithm As Security.ChecksumProvider.HashAlgorithm

    Public Sub SetData(binaryDocument As BXIO.BxBinaryDocument)
        If binaryDocument Is Nothing Then
            Return
        End If

        If binaryDocument.Length > Integer.MaxValue Then
            Throw New Exception("ChecksumArguments: Length > Integer.MaxValue")
        End If

        mBinaryDocument = binaryDocument
    End Sub
    Private mBinaryDocument As BXIO.BxBinaryDocument
    ReadOnly Property BinaryDocument As BXIO.BxBinaryDocument
        Get
            Return mBinaryDocument
        End Get
    End Property

    Public Property Checksum As String

End Class
End Namespace
