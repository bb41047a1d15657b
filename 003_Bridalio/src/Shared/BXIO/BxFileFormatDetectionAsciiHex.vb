' Decides whether a buffer looks like an ASCII-HEX file in two passes. A byte scan first rejects
' any character outside the format's alphabet. A line-by-line regex pass then counts marker,
' address, checksum, data and unmatched lines, and accepts only when those counts fit the expected
' layout.
Imports System.Text.RegularExpressions
Namespace [Shared].BXIO
  Public Class BxFileFormatDetectionAsciiHex
    Implements IHexFileFormatDetectionAlgorithm

    Function CheckBuffer(aFileInfo As System.IO.FileInfo, buffer() As Byte, offset As Integer, length As Integer) As Bridalio.Shared.HexFileFormat Implements IHexFileFormatDetectionAlgorithm.CheckBuffer
      ' The file must begin with STX (0x02), the byte the writer puts on its first line; an empty
      ' buffer is rejected at once.
      If buffer.Length = 0 OrElse buffer(0) <> &H2 Then Return HexFileFormat.Unknown
      For Each c In buffer.Take(length)
        Select Case c
          ' Allowed here are STX, ETX, CR, LF, space, '$', ',' and 'S'; the 'A' of an address
          ' marker falls in the A-F range below.
          Case &H2, &H3, &HD, &HA, &H20, &H24, &H2C, &H53
          Case &H30 To &H39
          Case &H41 To &H46 ' Großbuchstaben A-F
          Case &H61 To &H66 ' Kleinbuchstaben A-F
          Case Else
            Return HexFileFormat.Unknown
        End Select
      Next
      '
      ' Jetzt muss noch die Struktur eines ASCII-HEX-Dateinanfangs überprüft werden:
      '  $A ... , 
      '  xx xx xx xx ..  EOF
      '
      Dim validAddressCount As Integer = 0
      Dim validDataCount As Integer = 0
      Dim validChkCount As Integer = 0
      Dim invalidDataCount As Integer = 0
      Dim hasEtx As Boolean = False
      Using ms As New IO.MemoryStream(buffer)
        Using sr As New System.IO.StreamReader(ms, System.Text.Encoding.Default)
          Dim line As String
          Do
            line = sr.ReadLine
            If line IsNot Nothing Then
              ' A line holding only STX or only ETX sets the flag, so the leading STX line alone
              ' is enough to set it.
              If System.Text.RegularExpressions.Regex.IsMatch(line, "^[\cB\cC]$") Then
                hasEtx = True
              ElseIf System.Text.RegularExpressions.Regex.IsMatch(line, "^\$A[0-9A-Fa-f]{4,}," & "$") Then
                validAddressCount += 1
              ElseIf System.Text.RegularExpressions.Regex.IsMatch(line, "^\$S[0-9A-Fa-f]{4}," & "$") Then
                validChkCount += 1
              ElseIf System.Text.RegularExpressions.Regex.IsMatch(line, "^\s*(?<data>([0-9a-fA-F]{2}\s*){1,32})(?<etx>\cC?)\s*$") Then
                validDataCount += 1
              Else
                invalidDataCount += 1
              End If
            End If
          Loop Until line Is Nothing
          '' Nachsehen ob vorhandene Marker (Stx/Etx, $A, $S gefunden wurden.
        End Using
      End Using
      ' At most one unmatched line is tolerated; checksum lines are counted but not required.
      If hasEtx AndAlso validDataCount > 0 AndAlso invalidDataCount <= 1 AndAlso validAddressCount > 0 Then
        Return HexFileFormat.AsciiHex
      Else
        Return HexFileFormat.Unknown
      End If
    End Function

  End Class
End Namespace
