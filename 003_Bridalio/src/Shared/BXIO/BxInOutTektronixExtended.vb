' Reads and writes byte images in a percent-prefixed hexadecimal record format whose data records
' carry a variable-length address. LoadTektronixExtendedFile sizes the buffer for the 24-bit range
' and handles each "%" line by the type character at index 3. It writes data bytes at address plus
' useroffset, checks one nibble-sum checksum per data record, then trims the buffer to the highest
' written address plus BufferOverSize. SaveTektronixExtendedFile always writes 8-digit addresses
' in records of up to 32 bytes and ends with a type 8 record, which the loader accepts without
' data.
Imports System.IO
Imports System.Text

Namespace [Shared].BXIO

    Public Class BxInOutTektronixExtended

        Friend Shared Sub LoadTektronixExtendedFile(ByVal FileName As String, ByRef databuffer() As Byte, ByVal useroffset As Integer, ByVal preserve As Boolean, ByVal InitValue As Byte, DatabufferByteCount As Integer, BufferOverSize As Integer)

            Dim path As String = System.IO.Path.GetFullPath(FileName)
            Dim StrLine As String

            Dim RecordBuf(255) As Byte
            Dim AllIsDone As Boolean = False

            Dim RecordLength As Integer = 0
            Dim RecordLength2 As Integer
            Dim RecordOffset As Integer = 0
            Dim Checksum As Integer = 0

            '-----------------------------------------------------------------------------
            ' Initialisierung des Filestreams
            '-----------------------------------------------------------------------------

            Dim BinaryReadFileStream As New System.IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read)
            Dim ffSourceData As New System.IO.BufferedStream(BinaryReadFileStream)
            Dim SReader As New System.IO.StreamReader(ffSourceData)
            ' Try opens before the buffer setup, so the stream is closed even when allocation,
            ' parsing or the final resize throws.
            Try

            Dim OSize As Integer = DatabufferByteCount
            If preserve Then
                ReDim Preserve databuffer(16777215 + BufferOverSize + useroffset)
                ' With preserve, content below OSize is kept and the rest, including the margin,
                ' becomes &HFF whatever InitValue is; otherwise every element becomes InitValue.
                For i = OSize To databuffer.Length - 1
                    databuffer(i) = &HFF
                Next
            Else
                databuffer = Nothing
                ReDim databuffer(16777215 + BufferOverSize + useroffset)
                For i = 0 To databuffer.Length - 1
                    databuffer(i) = InitValue
                Next
            End If

            Dim hasAddress As Boolean = False

            Dim trimChars() As Char = BxFileIO.GetTextFileTrimmChars()

            Dim MaxAddress As Integer = 0
            Dim LineCounter As Integer = 0

            Do
                LineCounter += 1
                StrLine = SReader.ReadLine()
                If StrLine IsNot Nothing Then
                    StrLine = StrLine.Trim(trimChars)
                End If


                If StrLine Is Nothing Then
                    AllIsDone = True
                ElseIf StrLine.Length = 0 Then
                    'nop
                Else
                    If StrLine(0) = "%"c Then

                        'RecordStart
                        Checksum = 0

                        ' Index 3 selects the record kind: "6" carries an address and data, "8"
                        ' carries neither and is skipped, and anything else aborts with a record
                        ' error.
                        Select Case StrLine(3)
                            Case "6"c

                                ' The checksum starts with the type digit 6, to which the
                                ' address-length digit and each address digit are then added.
                                Checksum = Byte.Parse(StrLine(3))
                                ' Index 6 gives the number of address digits as one decimal digit,
                                ' and the address follows from index 7.
                                Dim blength As Integer = Byte.Parse(StrLine(6))
                                Dim addrStr = ""
                                Checksum = Checksum + Byte.Parse(StrLine(6))
                                ' When this loop ends, RecordLength equals 7 + blength, the index
                                ' of the first data character. With the saver's 8-digit addresses,
                                ' data starts at 15.
                                For RecordLength = 7 To (7 + blength - 1)
                                    addrStr &= (StrLine(RecordLength))
                                    Checksum = Checksum + Byte.Parse(StrLine(RecordLength), Globalization.NumberStyles.HexNumber)
                                Next

                                RecordOffset = Integer.Parse(addrStr, Globalization.NumberStyles.HexNumber)
                                hasAddress = True

                            Case "8"c
                                RecordLength = 8
                                hasAddress = False
                            Case Else
                                Throw New BxIOLoadRecordException(LineCounter)
                        End Select

                        'Das erste Byte checken
                        RecordLength2 = CInt("&H" & StrLine(1) & StrLine(2))
                        ' The two length digits at indices 1-2 are also added as single digits,
                        ' completing the header part of the sum that is checked against indices
                        ' 4-5.
                        Checksum += CInt("&H" & StrLine(1)) + CInt("&H" & StrLine(2))

                        If hasAddress Then
                            Dim DataIndex As Integer = 0
                            ' Data runs to the end of the line; this format has no trailing data
                            ' checksum.
                            For i As Integer = RecordLength To StrLine.Length - 1 Step 2

                                Dim recByte As Byte = CByte(CLng("&H" & StrLine(i) & StrLine(i + 1)) And &HFFL)
                                ' target is a Long, so the bounds check sees the true sum even for
                                ' a large useroffset. Out-of-range addresses abort with a record
                                ' error for this line.
                                Dim target As Long = CLng(RecordOffset) + DataIndex + useroffset
                                If target < 0 OrElse target >= databuffer.Length Then
                                    Throw New BxIOLoadRecordException(LineCounter)
                                End If
                                databuffer(CInt(target)) = recByte
                                MaxAddress = Math.Max(MaxAddress, CInt(target))

                                ' The mask keeps the running sum in 0..255 so it can be compared
                                ' with the two-digit checksum field.
                                Checksum = ((Checksum + CByte("&H" & StrLine(i)) + CByte("&H" & StrLine(i + 1))) And &HFF)
                                DataIndex = DataIndex + 1

                            Next i

                            ' Only data records are verified; the expected sum sits at indices
                            ' 4-5.
                            If Checksum <> Integer.Parse(StrLine(4) & StrLine(5), Globalization.NumberStyles.HexNumber) Then
                                Throw New BxIOLoadChecksumException(LineCounter)
                            End If

                        End If

                    Else
                        ' Any non-empty line that does not start with "%" aborts the load.
                        Throw New BxIOLoadRecordException(LineCounter)
                    End If

                End If

            Loop Until AllIsDone = True



            If preserve Then
                ' With preserve the buffer never drops below OSize. If no data record was read,
                ' MaxAddress stays 0 and 1 + BufferOverSize elements remain.
                ReDim Preserve databuffer(Math.Max(MaxAddress + 1, OSize) + BufferOverSize - 1)
            Else
                ReDim Preserve databuffer(MaxAddress + 1 + BufferOverSize - 1)
            End If
            Finally
                BinaryReadFileStream.Close()
            End Try


        End Sub

        ''' <summary>
        ''' No size limit is checked here, since each record's address is written with eight hex
        ''' digits.
        ''' </summary>
        Friend Shared Sub SaveTektronixExtendedFile(ByVal filename As String, ByRef databuffer() As Byte, ByVal DatabufferByteCount As Integer)

            Dim path As String = System.IO.Path.GetFullPath(filename)
            Dim recordoffset As Integer = 0
            Dim recordStarted As Boolean = False

            Dim recordbuf(32) As Byte
            Dim recordcounter As Integer = 0

            Dim LineLength As Integer = 0


            '-----------------------------------------------------------------------------
            ' Initialisierung des Filestreams
            '-----------------------------------------------------------------------------
            Dim sb As New StringBuilder
            Dim BinaryWriteFileStream As New System.IO.FileStream(filename, IO.FileMode.Create, IO.FileAccess.Write)
            Dim ffSourceData As New System.IO.BufferedStream(BinaryWriteFileStream)
            Dim SWriter As New System.IO.StreamWriter(ffSourceData)

            For i As Integer = 0 To DatabufferByteCount - 1
                If recordStarted Then
                    recordbuf(LineLength) = databuffer(i)
                    LineLength += 1
                Else
                    recordbuf(0) = databuffer(i)
                    LineLength = 1
                    recordoffset = i
                    recordStarted = True
                End If
                If LineLength >= 32 Or i = DatabufferByteCount - 1 Then
                    ' Example: 32 bytes give 73, written as "49" in the length field; 1 byte gives
                    ' 11, written as "0B".
                    Dim RecordLength1 As Integer = LineLength * 2 + 9
                    Dim hdr As String = "%" & RecordLength1.ToString("X2") & "6"
                    sb.Length = 0
                    ' "8" is the address-digit count, and the offset follows as eight hex digits,
                    ' high byte first.
                    sb.Append("8")
                    sb.Append(((recordoffset >> 24) And &HFF).ToString("X2"))
                    sb.Append(((recordoffset >> 16) And &HFF).ToString("X2"))
                    sb.Append(((recordoffset >> 8) And &HFF).ToString("X2"))
                    sb.Append((recordoffset And &HFF).ToString("X2"))

                    For j As Integer = 0 To LineLength - 1
                        sb.Append(recordbuf(j).ToString("X2"))
                    Next

                    Dim s As String = sb.ToString()
                    Dim chkc As Integer = 0

                    ' Example: one byte 0x00 at offset 0. The header digits 0,B,6 sum to 17 and s
                    ' = "80000000000" sums to 8, so the checksum is 25 = "19" and the line is
                    ' "%0B61980000000000".
                    For j As Integer = 1 To hdr.Length - 1
                        chkc = (chkc + Byte.Parse(hdr(j), Globalization.NumberStyles.HexNumber)) And &HFF
                    Next
                    For j As Integer = 0 To s.Length - 1
                        chkc = (chkc + Byte.Parse(s(j), Globalization.NumberStyles.HexNumber)) And &HFF
                    Next
                    ' The checksum goes between the header and the address count so it lands at
                    ' indices 4-5, where the loader reads it.
                    hdr = hdr & chkc.ToString("X2") & s
                    SWriter.WriteLine(hdr)
                    recordcounter += 1
                    recordStarted = False
                End If
            Next i

            ' Index 3 of this end record is "8", so the loader skips it without storing data.
            SWriter.WriteLine("%09819800000000")

            '!! daten in Filestream schreiben
            SWriter.Flush()
            ffSourceData.Flush()
            BinaryWriteFileStream.Flush()
            ' End of file
            SWriter.Close()
            ffSourceData.Close()
            BinaryWriteFileStream.Close()
        End Sub

    End Class


End Namespace
