Imports System.IO
Imports System.Globalization
Imports System.Text

Namespace [Shared].BXIO

    ''' <summary>
    ''' Reads and writes Motorola S-record files. A record is "S", a type digit, a count of the
    ''' bytes that follow (address, data and checksum), the address (2 bytes for S1/S9, 3 for S2/S8,
    ''' 4 for S3/S7), the data and a checksum: the ones' complement of the low byte of the sum of the
    ''' count, address and data bytes. Only S1, S2 and S3 carry data.
    ''' A line that does not start with "S" is skipped and reported through
    ''' BxIOHexFileContainsInvalidLinesException, a record with a wrong checksum is loaded and
    ''' reported through bxIOFileContainsInvalidChecksumsException; both are thrown after the whole
    ''' file is read and carry the loaded document. An unknown record type throws
    ''' BxIOLoadMotorolaSRecordTypInvalidException, a malformed field
    ''' BxIOLoadMotorolaSRecordFieldInvalidException.
    ''' </summary>
    Public Class BxInOutMotorolaHex

        Private Const BytesPerRecord As Integer = 32

        ''' <summary>
        ''' Loads the file into preserveDocument, or into a new document when it is Nothing.
        ''' </summary>
        Public Shared Function LoadMotorolaSRecordFile(ByVal aFilePath As String, ByVal preserveDocument As BxBinaryDocument) As BxBinaryDocument
            Dim tool As BxBinaryDocument = preserveDocument
            If tool Is Nothing Then tool = New BxBinaryDocument()
            tool.FillValue = BxFileIO.ValueForUndefinedBytes

            Dim invalidLines As New List(Of Integer)
            Dim invalidChecksums As New List(Of Integer)
            ReadRecords(aFilePath, Sub(address As Long, data As Byte())
                                       tool.Position = address
                                       tool.Write(data, 0, data.Length)
                                   End Sub, invalidLines, invalidChecksums)
            tool.Seek(0, SeekOrigin.Begin)
            ThrowCollectedErrors(aFilePath, tool, invalidLines, invalidChecksums)
            Return tool
        End Function

        ''' <summary>
        ''' Loads the file into databuffer, shifted by useroffset. The buffer is trimmed afterwards to
        ''' the highest written index + 1 + BufferOverSize (with preserve at least to DatabufferByteCount).
        ''' </summary>
        Friend Shared Sub LoadMotorolaSRecordFile(ByVal FileName As String, ByRef databuffer() As Byte, ByVal useroffset As Integer, ByVal preserve As Boolean, ByVal InitValue As Byte, ByVal DatabufferByteCount As Integer, ByVal BufferOverSize As Integer)
            If preserve Then
                ReDim Preserve databuffer(&HFFFFFF + BufferOverSize + useroffset)
                For i As Integer = DatabufferByteCount To databuffer.Length - 1
                    databuffer(i) = &HFF
                Next
            Else
                databuffer = Nothing
                ReDim databuffer(&HFFFFFF + BufferOverSize + useroffset)
                For i As Integer = 0 To databuffer.Length - 1
                    databuffer(i) = InitValue
                Next
            End If

            Dim buffer() As Byte = databuffer
            Dim maxaddress As Long = 0
            Dim invalidLines As New List(Of Integer)
            Dim invalidChecksums As New List(Of Integer)
            ReadRecords(FileName, Sub(address As Long, data As Byte())
                                      For i As Integer = 0 To data.Length - 1
                                          Dim target As Long = address + i + useroffset
                                          ' Bytes outside the buffer are not written.
                                          If target >= 0 AndAlso target < buffer.Length Then
                                              buffer(CInt(target)) = data(i)
                                              maxaddress = Math.Max(maxaddress, target)
                                          End If
                                      Next
                                  End Sub, invalidLines, invalidChecksums)

            If preserve Then
                ReDim Preserve databuffer(CInt(Math.Max(maxaddress + 1, DatabufferByteCount)) + BufferOverSize - 1)
            Else
                ReDim Preserve databuffer(CInt(maxaddress) + 1 + BufferOverSize - 1)
            End If

            If invalidLines.Count > 0 OrElse invalidChecksums.Count > 0 Then
                Dim doc As New BxBinaryDocument()
                doc.Write(databuffer, 0, databuffer.Length)
                doc.Seek(0, SeekOrigin.Begin)
                ThrowCollectedErrors(FileName, doc, invalidLines, invalidChecksums)
            End If
        End Sub

        Private Shared Sub ThrowCollectedErrors(ByVal path As String, ByVal doc As BxBinaryDocument, ByVal invalidLines As List(Of Integer), ByVal invalidChecksums As List(Of Integer))
            If invalidLines.Count > 0 Then
                Throw New BxIOHexFileContainsInvalidLinesException("The S-record file contains invalid lines.", path, doc, invalidLines.ToArray())
            End If
            If invalidChecksums.Count > 0 Then
                Throw New bxIOFileContainsInvalidChecksumsException("The S-record file contains records with invalid checksums.", path, doc, invalidChecksums.ToArray())
            End If
        End Sub

        ''' <summary>
        ''' Reads every record of the file and hands each data record's address and bytes on.
        ''' </summary>
        Private Shared Sub ReadRecords(ByVal path As String, ByVal store As Action(Of Long, Byte()), ByVal invalidLines As List(Of Integer), ByVal invalidChecksums As List(Of Integer))
            Dim trimChars() As Char = BxFileIO.GetTextFileTrimmChars()
            Dim lineNr As Integer = 0
            Using sr As New StreamReader(path)
                Do
                    Dim line As String = sr.ReadLine()
                    If line Is Nothing Then Exit Do
                    lineNr += 1
                    line = line.Trim(trimChars)
                    If line.Length = 0 Then Continue Do
                    If line(0) <> "S"c AndAlso line(0) <> "s"c Then
                        invalidLines.Add(lineNr)
                        Continue Do
                    End If
                    If line.Length < 2 Then Throw New BxIOLoadMotorolaSRecordTypInvalidException()

                    Dim addressLength As Integer
                    Select Case line(1)
                        Case "0"c, "1"c, "5"c, "9"c
                            addressLength = 2
                        Case "2"c, "6"c, "8"c
                            addressLength = 3
                        Case "3"c, "7"c
                            addressLength = 4
                        Case Else
                            Throw New BxIOLoadMotorolaSRecordTypInvalidException()
                    End Select

                    Dim bytes() As Byte = ParseHexPairs(line, 2)
                    ' The count byte must match the bytes that follow it and leave room for the
                    ' address and the checksum.
                    If bytes Is Nothing OrElse bytes.Length < 2 OrElse bytes(0) <> bytes.Length - 1 OrElse bytes(0) < addressLength + 1 Then
                        Throw New BxIOLoadMotorolaSRecordFieldInvalidException()
                    End If

                    Dim sum As Integer = 0
                    For i As Integer = 0 To bytes.Length - 2
                        sum += bytes(i)
                    Next
                    If ((Not sum) And &HFF) <> bytes(bytes.Length - 1) Then invalidChecksums.Add(lineNr)

                    Select Case line(1)
                        Case "1"c, "2"c, "3"c
                            Dim address As Long = 0
                            For i As Integer = 1 To addressLength
                                address = (address << 8) Or bytes(i)
                            Next
                            Dim data(bytes.Length - addressLength - 3) As Byte
                            Array.Copy(bytes, 1 + addressLength, data, 0, data.Length)
                            store(address, data)
                        Case "7"c, "8"c, "9"c
                            Exit Do
                    End Select
                Loop
            End Using
        End Sub

        ''' <summary>
        ''' The hex digit pairs of text from index start on; Nothing if a character is no hex digit
        ''' or a digit is left over.
        ''' </summary>
        Private Shared Function ParseHexPairs(ByVal text As String, ByVal start As Integer) As Byte()
            If (text.Length - start) Mod 2 <> 0 Then Return Nothing
            Dim result((text.Length - start) \ 2 - 1) As Byte
            For i As Integer = 0 To result.Length - 1
                If Not Byte.TryParse(text.Substring(start + 2 * i, 2), NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, result(i)) Then Return Nothing
            Next
            Return result
        End Function

        ''' <summary>
        ''' Writes DatabufferByteCount bytes as S-records of up to 32 data bytes. Trailing 0xFF bytes
        ''' above maxTrimAddress are left out. The address width (S1, S2 or S3) follows the data
        ''' length; an S5 count record follows when the count fits in 16 bits.
        ''' </summary>
        Friend Shared Sub SaveMotorolaSRecordFile(ByVal filename As String, ByRef databuffer() As Byte, ByVal DatabufferByteCount As Integer, ByVal maxTrimAddress As Integer)
            If String.IsNullOrEmpty(filename) Then Throw New ArgumentNullException("filename")
            While DatabufferByteCount > maxTrimAddress AndAlso DatabufferByteCount > 0 AndAlso databuffer(DatabufferByteCount - 1) = &HFF
                DatabufferByteCount -= 1
            End While

            Dim dataType As Integer
            Dim addressLength As Integer
            If DatabufferByteCount <= &H10000 Then
                dataType = 1 : addressLength = 2
            ElseIf DatabufferByteCount <= &H1000000 Then
                dataType = 2 : addressLength = 3
            Else
                dataType = 3 : addressLength = 4
            End If

            Using writer As New StreamWriter(New FileStream(Path.GetFullPath(filename), FileMode.Create, FileAccess.Write), Encoding.ASCII)
                writer.WriteLine(CreateRecord(0, 0, 2, databuffer, 0, 0))
                Dim records As Integer = 0
                For offset As Integer = 0 To DatabufferByteCount - 1 Step BytesPerRecord
                    Dim length As Integer = Math.Min(BytesPerRecord, DatabufferByteCount - offset)
                    writer.WriteLine(CreateRecord(dataType, offset, addressLength, databuffer, offset, length))
                    records += 1
                Next
                If records <= &HFFFF Then writer.WriteLine(CreateRecord(5, records, 2, databuffer, 0, 0))
                writer.WriteLine(CreateRecord(10 - dataType, 0, addressLength, databuffer, 0, 0))
            End Using
        End Sub

        Private Shared Function CreateRecord(ByVal type As Integer, ByVal address As Long, ByVal addressLength As Integer, ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer) As String
            Dim sb As New StringBuilder()
            Dim count As Integer = addressLength + length + 1
            Dim sum As Integer = count
            sb.Append("S").Append(type).Append(count.ToString("X2"))
            For i As Integer = addressLength - 1 To 0 Step -1
                Dim b As Integer = CInt((address >> (8 * i)) And &HFF)
                sum += b
                sb.Append(b.ToString("X2"))
            Next
            For i As Integer = offset To offset + length - 1
                sum += buffer(i)
                sb.Append(buffer(i).ToString("X2"))
            Next
            sb.Append(((Not sum) And &HFF).ToString("X2"))
            Return sb.ToString()
        End Function

    End Class

End Namespace
