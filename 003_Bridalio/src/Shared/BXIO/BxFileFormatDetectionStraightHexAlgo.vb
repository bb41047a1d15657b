Imports System.IO
Namespace [Shared].BXIO
  Friend Class BxFileFormatDetectionStraightHexAlgo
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

      ' Straight hex means lines of hex digit pairs with no record markers.
      Dim straightFormat As HexFileFormat = HexFileFormat.StraightHex
      Dim hasLineBreak As Boolean = False
      Dim currentIndex As Integer
      Dim [byte] As Byte
      Dim lineCharCount As Integer
      Dim fileCharCount As Integer
      While currentIndex < length AndAlso straightFormat = HexFileFormat.StraightHex
        [byte] = buffer(currentIndex)
        If (([byte] >= &H30) AndAlso ([byte] <= &H39)) OrElse (([byte] >= &H41) AndAlso ([byte] <= &H46)) OrElse (([byte] >= &H61) AndAlso ([byte] <= &H66)) Then		' (0 - 9, A - F, a - f)

          ' Any abitrary hex digit (0 - 9, A - F, a - f) can follow the line break
          ' ========================================================
          lineCharCount += 1
          fileCharCount += 1
          ' A line longer than 512 digits rejects the buffer.
          If lineCharCount > 512 Then
            straightFormat = HexFileFormat.Unknown
          End If

        ElseIf ([byte] = &H1A) Then
          '/* EOF */

        ElseIf ([byte] = &H9) OrElse ([byte] = &H20) Then		' (Tab or Space)
          '/* space /tab allowed only at the at the end of line */
          '// Tabs/spaces are allowed only the end of line
          ' ========================================================
          If (lineCharCount Mod 2) <> 0 Then
            straightFormat = HexFileFormat.Unknown
          End If

        ElseIf (([byte] = &HA) OrElse ([byte] = &HD)) Then		' (\n or \r)
          '/* line break must follow something after it (2 hex characters at least) */
          ' Sets the flag to recognize a line break
          ' ========================================================
          If (lineCharCount Mod 2) <> 0 Then
            straightFormat = HexFileFormat.Unknown
          End If
          hasLineBreak = True
          lineCharCount = 0

        Else
          straightFormat = HexFileFormat.Unknown
        End If
        currentIndex += 1
      End While

      ' when file is not 32 bytes or line break is not present, reject
      If ((lineCharCount Mod 2) <> 0) OrElse (fileCharCount < 32) OrElse (Not hasLineBreak) Then straightFormat = HexFileFormat.Unknown

      Return straightFormat
    End Function
  End Class
End Namespace
