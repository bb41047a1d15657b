' Catch-all detector placed last in the detection chain: once the arguments pass the range checks
' it reports Binary whatever the bytes are, so content that no earlier detector claims ends up
' treated as binary.
Namespace [Shared].BXIO
  Friend Class BxFileFormatBinaryDetection
    Implements IHexFileFormatDetectionAlgorithm
    Public Function CheckBuffer(ByVal aFileInfo As System.IO.FileInfo, _
                                ByVal buffer() As Byte, ByVal offset As Integer, _
                                ByVal length As Integer) As HexFileFormat _
                                        Implements IHexFileFormatDetectionAlgorithm.CheckBuffer

      If (buffer Is Nothing) Then
        Throw New ArgumentNullException("buffer")
      End If

      If offset < 0 OrElse offset > buffer.Length - 1 Then
        Throw New ArgumentOutOfRangeException("offset")
      End If

      If length < 0 OrElse length > offset + buffer.Length Then
        Throw New ArgumentOutOfRangeException("length")
      End If

      ' No byte of the buffer is inspected.
      Return HexFileFormat.Binary
    End Function
  End Class
End Namespace
