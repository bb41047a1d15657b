' Accepts a byte range as Intel HEX when every line, after optional leading tabs or spaces, starts
' with ':' followed only by hex digits up to the line break. It checks character layout only, not
' record lengths or checksums, and stops at the first violation.
Namespace [Shared].BXIO

  Friend Class BxFileFormatDetectionIntelHexAlgo
    Implements IHexFileFormatDetectionAlgorithm

    Public Function CheckBuffer(aFileInfo As IO.FileInfo, buffer() As Byte, offset As Integer, length As Integer) As HexFileFormat Implements IHexFileFormatDetectionAlgorithm.CheckBuffer
      If buffer Is Nothing Then Throw New ArgumentNullException("buffer")
      If offset < 0 OrElse offset > buffer.Length - 1 Then Throw New ArgumentOutOfRangeException("offset")
      If length < 0 OrElse length > offset + buffer.Length Then Throw New ArgumentOutOfRangeException("length")

      ' This is True at the start of the range and after each CR or LF; leading whitespace leaves
      ' it set, so the colon may still follow.
      Dim newLine As Boolean = True
      Dim i As Integer = offset
      Dim currentFormat As HexFileFormat = HexFileFormat.Intel
      While (i < offset + length) AndAlso (currentFormat = HexFileFormat.Intel)
        Select Case buffer(i)
          Case &H9 '= Tab
            If Not newLine Then currentFormat = HexFileFormat.Unknown
          Case 32 '= Leerzeichen 
            If Not newLine Then currentFormat = HexFileFormat.Unknown
          ' A hex digit before the colon fails the line, so "10 0000" without a ':' returns
          ' Unknown.
          Case &H30 To &H39, &H41 To &H46, &H61 To &H66
            If newLine Then currentFormat = HexFileFormat.Unknown
            newLine = False
          ' ^Z ends the line-start state, so a later ':' on that line fails while hex digits are
          ' still accepted.
          Case &H1A '=^Z
            newLine = False
          Case &H3A ' = :
            If newLine Then
              newLine = False
            Else
              currentFormat = HexFileFormat.Unknown
            End If

          Case &HD, &HA '= Zeilenumbruch, Return
            newLine = True
          Case Else
            currentFormat = HexFileFormat.Unknown
        End Select
        i += 1&
      End While
      ' A zero length returns Intel because no byte is examined.
      Return currentFormat
    End Function

  End Class

End Namespace
