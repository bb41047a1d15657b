' Tests whether a byte buffer looks like Tektronix hex text: each line must begin with a slash
' followed only by hex digits, CR or LF end lines and the SUB byte is tolerated. Spaces, tabs and
' any other byte reject the buffer at once.
Imports System.IO
Namespace [Shared].BXIO
  Friend Class BxFileFormatDetectionTektronixAlgo
    Implements IHexFileFormatDetectionAlgorithm
    Public Function CheckBuffer(ByVal aFileInfo As FileInfo, ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer) As HexFileFormat _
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


      ' True at the start so the buffer's first significant byte must be the slash.
      Dim lineBreak As Boolean = True
      Dim currentIndex As Integer = offset
      Dim tekFormat As HexFileFormat = HexFileFormat.Tektronix
      ' Scans offset through offset + length - 1.
      While currentIndex < offset + length AndAlso tekFormat = HexFileFormat.Tektronix
        Dim [byte] As Byte = buffer(currentIndex)
        If (([byte] >= &H30) AndAlso ([byte] <= &H39)) OrElse (([byte] >= &H41) AndAlso ([byte] <= &H46)) OrElse (([byte] >= &H61) AndAlso ([byte] <= &H66)) Then		'(0 - 9, A - F, a - f)
          ' A hex digit right after a line break means the line lacks its leading slash, e.g. "1A"
          ' fails while "/1A" passes.
          If lineBreak Then
            tekFormat = HexFileFormat.Unknown
          End If
          lineBreak = False

        ElseIf ([byte] = &H1A) Then	' EOF
          lineBreak = False

        ElseIf ([byte] = &H2F) Then
          ' (/)
          ' Only ( / ) can follow the line break
          ' ========================================================
          If Not lineBreak Then
            ' A slash anywhere but the start of a line rejects.
            tekFormat = HexFileFormat.Unknown
          End If
          lineBreak = False

        ElseIf (([byte] = &HA) OrElse ([byte] = &HD)) Then	' (\n or \r)
          ' Sets the flag to recognize a line break
          ' ========================================================
          lineBreak = True

        Else
          tekFormat = HexFileFormat.Unknown
        End If
        currentIndex += 1
      End While

      Return tekFormat
    End Function
  End Class
End Namespace
