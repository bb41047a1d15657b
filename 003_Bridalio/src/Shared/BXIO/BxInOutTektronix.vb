' Reads and writes byte images in a slash-prefixed hexadecimal record format with 16-bit record
' addresses. LoadTektronixFile sizes the caller's buffer for the whole 24-bit address range and
' fills it. It then writes each data record's bytes at the record address plus useroffset,
' checking a header and a data checksum, and finally shrinks the buffer to the highest written
' address plus BufferOverSize. SaveTektronixFile splits the first DatabufferByteCount bytes into
' records of up to 32 bytes, uses the same two checksums and closes with an end record. Both
' checksums add the values of single hex digits, not of byte pairs, modulo 256.
Imports System.IO
Imports System.Text
Imports Bridalio.Shared.BXIO

Namespace [Shared].BXIO

    Public Class BxInOutTektronix

        ''' <summary>
        ''' Errors raise BxIOLoadRecordException or BxIOLoadChecksumException with the 1-based line
        ''' number, and that count includes blank lines. Record layout read here: index 0 is "/",
        ''' 1-4 the address, 5-6 the count, 7-8 the header checksum, then data up to the final two
        ''' characters, which hold the data checksum.
        ''' </summary>
        Friend Shared Sub LoadTektronixFile(ByVal FileName As String, ByRef databuffer() As Byte, ByVal useroffset As Integer, ByVal preserve As Boolean, ByVal InitValue As Byte, ByVal DatabufferByteCount As Integer, ByVal BufferOverSize As Integer)

            Dim path As String = System.IO.Path.GetFullPath(FileName)
            Dim StrLine As String

            Dim RecordBuf(255) As Byte
            Dim AllIsDone As Boolean = False

            Dim RecordLength As Integer = 0
            Dim RecordLength2 As Integer
            Dim RecordOffset As Integer = 0
            Dim hasAddress As Boolean = False

            '-----------------------------------------------------------------------------
            ' Initialisierung des Filestreams
            '-----------------------------------------------------------------------------

            Dim BinaryReadFileStream As New System.IO.FileStream(FileName, IO.FileMode.Open, IO.FileAccess.Read)
            Dim ffSourceData As New System.IO.BufferedStream(BinaryReadFileStream)
            Dim SReader As New System.IO.StreamReader(ffSourceData)

            Dim osize As Integer = DatabufferByteCount
            '-----------------------------------------------------------------------------
            ' Puffer initialisieren
            '-----------------------------------------------------------------------------
            If preserve Then
                ' With preserve, content below osize is kept and everything from osize on,
                ' including the BufferOverSize and useroffset margin, is set to &HFF regardless of
                ' InitValue. The bound 16777215 leaves room for any 24-bit address.
                ReDim Preserve databuffer(16777215 + BufferOverSize + useroffset)

                For i = osize To databuffer.Length - 1
                    databuffer(i) = &HFF
                Next

            Else
                databuffer = Nothing
                ' Without preserve the old array is dropped and every element is set to InitValue,
                ' so bytes not covered by a record keep that value.
                ReDim databuffer(16777215 + BufferOverSize + useroffset)
                For i = 0 To databuffer.Length - 1
                    databuffer(i) = InitValue
                Next
            End If

            Dim trimChars() As Char = BxFileIO.GetTextFileTrimmChars()

            Dim maxaddress As Integer
            Dim linecounter As Integer = 0
            ' Only the read loop sits inside Try; the final resize below runs after the stream has
            ' been closed.
            Try
            Do
                linecounter += 1
                StrLine = SReader.ReadLine()

                If StrLine IsNot Nothing Then
                    StrLine = StrLine.Trim(trimChars)
                End If

                If StrLine Is Nothing Then
                    AllIsDone = True
                ElseIf StrLine.Length = 0 Then
                    'nop
                Else
                    If StrLine(0) = "/"c Then

                        Dim Checksum1 As Integer = 0
                        Dim Checksum2 As Integer = 0
                        ' A count of "00" in characters 5-6 marks a record without data, such as
                        ' the end record "/00000000". Such records are neither stored nor
                        ' checksum-checked.
                        Dim testrecord As String = StrLine(5) & StrLine(6)

                        'RecordStart
                        If testrecord = "00" Then
                            RecordLength = 9
                            hasAddress = False
                        Else
                            ' The address has only four hex digits, so one record can target 0 to
                            ' 0xFFFF before useroffset is added.
                            RecordOffset = Integer.Parse(StrLine(1) & StrLine(2) & StrLine(3) & StrLine(4), Globalization.NumberStyles.HexNumber)
                            RecordLength2 = Integer.Parse(StrLine(5) & StrLine(6), Globalization.NumberStyles.HexNumber)
                            RecordLength = 9
                            hasAddress = True
                        End If

                        'Das erste Byte checken
                        For i As Integer = 1 To 6
                            ' Example: the header "/012020" has digits 0,1,2,0,2,0, which sum to
                            ' 5, so characters 7-8 must read "05".
                            Checksum1 = ((Checksum1 + CByte("&H" & StrLine(i))) And &HFF)
                        Next i


                        If hasAddress Then
                            Dim DataIndex As Integer = 0

                            ' Data runs from index 9 to Length-3, leaving the last two characters
                            ' for the data checksum.
                            For i As Integer = RecordLength To StrLine.Length - 3 Step 2

                                Dim recByte As Byte = CByte(CLng("&H" & StrLine(i) & StrLine(i + 1)) And &HFFL)
                                Dim target As Long = CLng(RecordOffset) + DataIndex + useroffset
                                ' target is a Long, so a large useroffset cannot wrap before the
                                ' bounds check. An address outside the buffer is reported as a
                                ' record error for this line.
                                If target < 0 OrElse target >= databuffer.Length Then
                                    Throw New BxIOLoadRecordException(linecounter)
                                End If
                                databuffer(CInt(target)) = recByte
                                ' maxaddress keeps the highest index written and decides the final
                                ' buffer size.
                                maxaddress = Math.Max(maxaddress, CInt(target))

                                ' Each data digit is added on its own, e.g. byte "AB" adds 10 + 11
                                ' = 21.
                                Checksum2 = ((Checksum2 + CByte("&H" & StrLine(i)) + CByte("&H" & StrLine(i + 1))) And &HFF)
                                DataIndex = DataIndex + 1

                            Next i

                            If Checksum1 <> Integer.Parse(StrLine(7) & StrLine(8), Globalization.NumberStyles.HexNumber) Then
                                Throw New BxIOLoadChecksumException(linecounter)
                            End If
                            If Checksum2 <> Integer.Parse(StrLine(StrLine.Length - 2) & StrLine(StrLine.Length - 1), Globalization.NumberStyles.HexNumber) Then
                                Throw New BxIOLoadChecksumException(linecounter)
                            End If

                        End If


                    Else
                        ' Any non-empty line that does not start with "/" aborts the load.
                        Throw New BxIOLoadRecordException(linecounter)
                    End If

                End If

            Loop Until AllIsDone = True

            Finally
                ' End of file
                BinaryReadFileStream.Close()
            End Try

            If preserve Then
                ' Example: a highest write at 0x1FF with BufferOverSize 0 and no preserve leaves
                ' 512 elements. With preserve the buffer never drops below osize. If no data
                ' record was read, maxaddress stays 0 and 1 + BufferOverSize elements remain.
                ReDim Preserve databuffer(Math.Max(maxaddress + 1, osize) + BufferOverSize - 1)
            Else
                ReDim Preserve databuffer(maxaddress + 1 + BufferOverSize - 1)
            End If

        End Sub

        Friend Shared Sub SaveTektronixFile(ByVal filename As String, ByRef databuffer() As Byte, ByVal DatabufferByteCount As Integer)

            Dim path As String = System.IO.Path.GetFullPath(filename)
            Dim recordoffset As Integer = 0
            Dim recordStarted As Boolean = False


            Dim recordbuf(32) As Byte
            Dim recordcounter As Integer = 0

            Dim LineLength As Integer = 0


            ' The address field holds 16 bits, so more than 0x10000 bytes cannot be addressed and
            ' are refused before the output file is created.
            If DatabufferByteCount > &H10000 Then
                Throw New BxIODataLengthExceedsFormatMaxLength(DatabufferByteCount, &H10000)
            End If

            '-----------------------------------------------------------------------------
            ' Initialisierung des Filestreams
            '-----------------------------------------------------------------------------
            Dim sb As New StringBuilder
            Dim BinaryWriteFileStream As New System.IO.FileStream(filename, IO.FileMode.Create, IO.FileAccess.Write)
            Dim ffSourceData As New System.IO.BufferedStream(BinaryWriteFileStream)
            Dim SWriter As New System.IO.StreamWriter(ffSourceData)

            ' With DatabufferByteCount 40 this emits a 32-byte record at offset 0 and an 8-byte
            ' record at offset 0x20, then the end record. With 0, only the end record is written.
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
                ' A record closes at 32 bytes or at the final byte. Clearing recordStarted makes
                ' the next byte open a new record at its own offset.
                If LineLength >= 32 Or i = DatabufferByteCount - 1 Then
                    Dim hdr As String = "/"

                    ' Example: offset 0x0120 with 32 bytes gives the header "/012020".
                    hdr += ((recordoffset >> 8) And &HFF).ToString("X2")
                    hdr += ((recordoffset) And &HFF).ToString("X2")
                    hdr += (LineLength).ToString("X2")

                    Dim hcs As Integer = 0
                    For j As Integer = 1 To hdr.Length - 1
                        ' The sum starts at index 1 so the "/" is excluded, matching the digits
                        ' the loader adds for Checksum1.
                        hcs = (hcs + Byte.Parse(hdr(j), Globalization.NumberStyles.HexNumber)) And &HFF
                    Next
                    sb.Length = 0


                    For j As Integer = 0 To LineLength - 1
                        sb.Append(recordbuf(j).ToString("X2"))
                    Next

                    Dim dat As String = sb.ToString()
                    Dim dcs As Integer = 0

                    For j As Integer = 0 To dat.Length - 1
                        dcs = (dcs + Byte.Parse(dat(j), Globalization.NumberStyles.HexNumber)) And &HFF
                    Next


                    ' The line is laid out as header, header checksum, data hex, data checksum,
                    ' which is the order the loader reads.
                    Dim s As String = hdr & hcs.ToString("X2") & dat & dcs.ToString("X2")
                    SWriter.WriteLine(s)
                    recordcounter += 1

                    recordStarted = False
                End If
            Next i

            SWriter.WriteLine("/00000000")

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
