' Stand-in for Hex2Bix.exe, the outside HEX-to-BIX converter that BxIICConverter.ConvertFile copies beside the IIC
' file and runs. It takes the arguments that caller gives: -I (fill what the HEX file leaves out with FF), -M (the
' flash size in 16-bit words), -O (the BIX file) and the Intel HEX file, and writes the flash image as a binary file.
' -R, -F, -V and -P (serial number split, the flash's type, vendor and part for its configuration area) are taken
' and not used: the configuration area's layout is not known here. Errors go to standard error, which the caller
' reads as a failure.
Module Hex2Bix

    Function Main(ByVal args As String()) As Integer
        Try
            Dim fill As Byte = 0
            Dim words As Long = -1
            Dim output As String = Nothing
            Dim input As String = Nothing
            Dim i As Integer = 0
            While i < args.Length
                Select Case args(i).ToUpperInvariant()
                    Case "-I" : fill = &HFF
                    Case "-R"
                    Case "-F", "-V", "-P" : i += 1
                    Case "-M" : i += 1 : words = ParseNumber(args(i))
                    Case "-O" : i += 1 : output = args(i)
                    Case Else : input = args(i)
                End Select
                i += 1
            End While
            If input Is Nothing OrElse output Is Nothing Then Throw New ArgumentException("usage: Hex2Bix [-I] [-R] [-F n] [-V n] [-P n] [-M words] -O file.bix file.hex")

            Dim data As New Dictionary(Of Long, Byte)
            Dim upper As Long = 0
            For Each record As String In File.ReadAllLines(input).Select(Function(l) l.Trim()).Where(Function(l) l <> "")
                If Not record.StartsWith(":") OrElse record.Length Mod 2 = 0 Then Throw New FormatException("not an Intel HEX record: " & record)
                Dim bytes As Byte() = Enumerable.Range(0, (record.Length - 1) \ 2).Select(Function(k) Convert.ToByte(record.Substring(1 + k * 2, 2), 16)).ToArray()
                If bytes.Length < 5 OrElse bytes.Length <> bytes(0) + 5 Then Throw New FormatException("wrong record length: " & record)
                If (bytes.Sum(Function(b) CInt(b)) And &HFF) <> 0 Then Throw New FormatException("checksum error: " & record)
                Dim address As Long = bytes(1) * 256L + bytes(2)
                Select Case bytes(3)
                    Case 0
                        For k As Integer = 0 To bytes(0) - 1
                            data(upper + address + k) = bytes(4 + k)
                        Next
                    Case 1 : Exit For
                    Case 2 : upper = (bytes(4) * 256L + bytes(5)) * 16
                    Case 4 : upper = (bytes(4) * 256L + bytes(5)) << 16
                End Select
            Next

            Dim size As Long = If(words >= 0, words * 2, If(data.Count = 0, 0, data.Keys.Max() + 1))
            Dim image As Byte() = Enumerable.Repeat(fill, CInt(size)).ToArray()
            For Each pair In data
                If pair.Key >= size Then Throw New ArgumentOutOfRangeException("-M", "data at " & pair.Key.ToString("X") & " lies beyond the flash")
                image(CInt(pair.Key)) = pair.Value
            Next
            File.WriteAllBytes(output, image)
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
    End Function

    ''' <summary>Decimal, or hex with 0x.</summary>
    Private Function ParseNumber(ByVal text As String) As Long
        If text.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then Return Convert.ToInt64(text.Substring(2), 16)
        Return Long.Parse(text)
    End Function

End Module
