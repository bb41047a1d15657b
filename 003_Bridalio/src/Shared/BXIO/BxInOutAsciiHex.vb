' Reads and writes the ASCII-HEX text layout: an STX line, "$Axxxx," address lines, lines of
' space-separated hex byte pairs, an ETX line and a "$Sxxxx," checksum line. LoadFile walks the
' lines in order. It moves the document's position on each address line, shifted by a user offset,
' and writes each data line at the current position. It also keeps a 16-bit sum of all bytes read
' so far, which a checksum line must match. SaveFile produces the same layout from a byte buffer,
' starting at address 0.
Imports System.Text
Namespace [Shared].BXIO
  Public Class BxInOutAsciiHex

    Private Shared Sub CheckInputParameter(ByVal aFilePath As String)
      If aFilePath Is Nothing Then Throw New ArgumentNullException("aFilePath")
      If Not IO.File.Exists(aFilePath) Then Throw New IO.FileNotFoundException("aFilePath")
    End Sub

    Public Shared Function LoadFile(ByVal aFilePath As String, ByVal aUserOffset As Long, ByVal aPreserveDocument As BxBinaryDocument) As BxBinaryDocument
      CheckInputParameter(aFilePath)
      Dim lngCurrentAddress As Long = 0L
      ' A supplied document keeps its current position, so data before the first address line
      ' lands wherever that document already stands.
      If aPreserveDocument Is Nothing Then
        aPreserveDocument = New BxBinaryDocument()
        aPreserveDocument.Seek(lngCurrentAddress + aUserOffset, IO.SeekOrigin.Begin)
      End If

      Dim StxRegEx As New RegularExpressions.Regex("^\s*\cB\s*$", RegularExpressions.RegexOptions.Compiled)
      Dim EtxRegEx As New RegularExpressions.Regex("^\s*\cC\s*$", RegularExpressions.RegexOptions.Compiled)
      Dim HexLineRegEx As New RegularExpressions.Regex("^\s*(?<data>([0-9a-fA-F]{2}\s*)+)(?<etx>\cC?)\s*$", RegularExpressions.RegexOptions.Compiled)
      Dim AddressRegEx As New RegularExpressions.Regex("^\s*\$A(?<address>[0-9a-fA-F]+),\s*$", RegularExpressions.RegexOptions.Compiled)
      Dim ChecksumRegEx As New RegularExpressions.Regex("^\s*\$S(?<chk>[0-9a-fA-F]+),\s*$", RegularExpressions.RegexOptions.Compiled)

      Dim lineNumber As Integer = 0
      Dim currentChecksum As Integer = 0

      Using fs As New IO.FileStream(aFilePath, IO.FileMode.Open, IO.FileAccess.Read)
        Using sr As New System.IO.StreamReader(fs, System.Text.Encoding.Default)
          Dim line As String
          Do
            lineNumber += 1
            line = sr.ReadLine
            If line IsNot Nothing Then
              ' Data lines are tried first; address and checksum lines begin with '$' and never
              ' match this pattern.
              Dim m As RegularExpressions.Match = HexLineRegEx.Match(line)
              If m.Success Then
                ' Whitespace between pairs is stripped before conversion, so "01 02 0A" becomes
                ' "01020A".
                Dim data As String = RegularExpressions.Regex.Replace(m.Groups("data").Value, "\s+", "")
                Dim BytesToWrite() As Byte = Nothing
                Try
                  BytesToWrite = Bridalio.Shared.Number.GetArrayFromHexString(data)
                  For Each b As Byte In BytesToWrite
                    ' And binds looser than +, so this keeps a 16-bit running sum: 0xFFFF plus
                    ' 0x02 gives 0x10001, which is masked to 0x0001.
                    currentChecksum = currentChecksum + b And &HFFFF
                  Next
                Catch ex As Exception
                  Diagnostics.Debugger.Break()
                End Try
                aPreserveDocument.Write(BytesToWrite, 0, BytesToWrite.Length)
                Dim etx As String = m.Groups("etx").Value
              Else
                m = AddressRegEx.Match(line)
                If m.Success Then
                  Dim numericaddress As String = m.Groups("address").Value
                  Try
                    lngCurrentAddress = Long.Parse(numericaddress, Globalization.NumberStyles.HexNumber)
                    ' The address is absolute and shifted by aUserOffset, so "$A0200," with an
                    ' offset of 0x1000 seeks to 0x1200.
                    aPreserveDocument.Seek(lngCurrentAddress + aUserOffset, IO.SeekOrigin.Begin)
                    Continue Do
                  Catch ex As Exception
                    Diagnostics.Debugger.Break()
                    Continue Do
                  End Try
                Else
                  ' STX and ETX lines are skipped; any other unmatched line must be a checksum
                  ' line, or loading fails.
                  If Not StxRegEx.IsMatch(line) AndAlso Not EtxRegEx.IsMatch(line) Then
                    m = ChecksumRegEx.Match(line)
                    If m.Success Then
                      Dim readChecksum As Integer = Integer.Parse(m.Groups("chk").Value, Globalization.NumberStyles.HexNumber)
                      ' The comparison uses the sum of every data byte read up to this line, not
                      ' just the bytes since the last address line.
                      If currentChecksum <> readChecksum Then
                        Throw New FormatException("The ASCII HEX File " & aFilePath & " has a checksum that does not match its data. Loading failed.")
                      End If
                    Else
                      Throw New FormatException("The ASCII HEX File " & aFilePath & " contains invalid lines. Loading failed.")
                    End If
                  End If

                End If
              End If
            End If
          Loop While line IsNot Nothing
        End Using
      End Using
      Return aPreserveDocument
    End Function

    Friend Shared Sub SaveFile(ByVal aFilePath As String, ByVal databuffer() As Byte, ByVal DatabufferByteCount As Integer)
      Using sw As New System.IO.StreamWriter(aFilePath, False, System.Text.Encoding.Default)
        sw.WriteLine(ChrW(2))
        Dim currentAddress As Integer = 0
        Dim currentBytesPerLine As Integer = 0
        Dim currentChecksum As Integer = 0

        Dim transferBufferLength As Integer = DatabufferByteCount - 1
        currentAddress = 0
        While currentAddress <= transferBufferLength
          ' Addresses advance in steps of 16 from 0, so an address line appears every 32 data
          ' lines; address 512 is written as "$A0200,".
          If currentAddress Mod 512 = 0 Then sw.WriteLine(String.Format("$A{0:X4},", currentAddress))
          Dim remainingBytesInBuffer As Integer = DatabufferByteCount - currentAddress '( != BytesPerLine)
          ' Only the last line can be shorter, so 20 bytes give lines of 16 and 4.
          If remainingBytesInBuffer >= 16 Then currentBytesPerLine = 16 Else currentBytesPerLine = remainingBytesInBuffer
          For i As Integer = currentAddress To currentAddress + currentBytesPerLine - 1
            currentChecksum = currentChecksum + databuffer(i) And &HFFFF
          Next
          ' BitConverter yields "01-02-0A"; replacing the dashes gives the space-separated form
          ' the loader expects.
          sw.WriteLine(String.Format("{0}", BitConverter.ToString(databuffer, currentAddress, currentBytesPerLine).Replace("-", " ")))
          currentAddress += 16
        End While
        sw.WriteLine(ChrW(3))
        ' The 16-bit mask keeps X4 at exactly four digits; with zero bytes, the file holds only
        ' the STX line, the ETX line and "$S0000,".
        sw.WriteLine(String.Format("$S{0:X4},", currentChecksum))
      End Using
    End Sub
  End Class

End Namespace
