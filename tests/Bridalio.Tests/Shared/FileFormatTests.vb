Imports Bridalio.Shared
Imports Bridalio.Shared.BXIO

Namespace [Shared]
    ''' <summary>
    ''' Round trips through every supported hex format, format detection by extension and content,
    ''' records at address limits, and how broken records are reported.
    ''' </summary>
    Public Class FileFormatTests

        ''' <summary>
        ''' Byte i is (i*7+3) And &amp;HFF, so i=0 gives 3, i=1 gives 10 and i=37 gives 262 And 255
        ''' = 6. Because 7 and 256 share no factor, any 256 bytes in a row hold 256 different
        ''' values.
        ''' </summary>
        Private Shared Function TestData(count As Integer) As Byte()
            Dim data(count - 1) As Byte
            For i As Integer = 0 To count - 1
                data(i) = CByte((i * 7 + 3) And &HFF)
            Next
            Return data
        End Function

        ''' <summary>
        ''' Builds a unique name with the wanted extension but does not create the file, unlike
        ''' GetTempFileName; the unknown-format test relies on the file not existing.
        ''' </summary>
        Private Shared Function TempFile(extension As String) As String
            Return IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & extension)
        End Function

        <Theory>
        <InlineData(HexFileFormat.Binary)>
        <InlineData(HexFileFormat.Intel)>
        <InlineData(HexFileFormat.Motorola)>
        <InlineData(HexFileFormat.Tektronix)>
        <InlineData(HexFileFormat.TektronixExtended)>
        <InlineData(HexFileFormat.Jedec)>
        <InlineData(HexFileFormat.AsciiHex)>
        <InlineData(HexFileFormat.AsciiSpace)>
        <InlineData(HexFileFormat.StraightHex)>
        Public Sub SavedFileLoadsTheSameBytesAtTheSameAddresses(format As HexFileFormat)
            Dim path As String = TempFile(".dat")
            Try
                Dim data() As Byte = TestData(300)
                ' The length is passed separately from the array, and here it covers all 300
                ' bytes.
                BxFileIO.SaveFile(path, format, data, data.Length)

                ' The format is given explicitly, so loading does not depend on detecting the
                ' ".dat" extension.
                Using doc As BxBinaryDocument = BxFileIO.LoadFile(path, format)
                    Assert.Equal(data, doc.ReadAll())
                End Using
                ' The array loader puts the same bytes behind the user offset.
                Dim buffer() As Byte = {}
                ' The buffer starts empty and is checked afterwards, so the loader must hand back
                ' a new array through the argument, with the file data placed from index 16.
                BxFileIO.LoadFile(path, format, buffer, 16)
                ' Take limits the comparison to the data, so the buffer may be longer than offset
                ' plus data.
                Assert.Equal(data, buffer.Skip(16).Take(data.Length).ToArray())
            Finally
                IO.File.Delete(path)
            End Try
        End Sub

        <Theory>
        <InlineData(HexFileFormat.Binary, ".bin")>
        <InlineData(HexFileFormat.Intel, ".hex")>
        <InlineData(HexFileFormat.Motorola, ".s19")>
        <InlineData(HexFileFormat.Tektronix, ".tek")>
        <InlineData(HexFileFormat.TektronixExtended, ".tek")>
        <InlineData(HexFileFormat.Jedec, ".jed")>
        <InlineData(HexFileFormat.AsciiHex, ".txt")>
        <InlineData(HexFileFormat.AsciiSpace, ".asc")>
        <InlineData(HexFileFormat.StraightHex, ".txt")>
        Public Sub SavedFileIsDetected(format As HexFileFormat, extension As String)
            ' Some extensions are shared: ".txt" by AsciiHex and StraightHex, ".tek" by both
            ' Tektronix formats. For those, the content has to decide.
            Dim path As String = TempFile(extension)
            Try
                ' 1000 bytes keeps this test above the size under which, as noted below, only the
                ' content decides.
                BxFileIO.SaveFile(path, format, TestData(1000), 1000)
                Assert.Equal(format, BxFileFormatDetection.GetHexFileFormat(path))
            Finally
                IO.File.Delete(path)
            End Try
        End Sub

        <Fact>
        Public Sub SmallAsciiHexIsNotTakenForJedec()
            Dim path As String = TempFile(".txt")
            Try
                ' Under 1000 bytes the content decides: JEDEC ends in ETX and its checksum.
                BxFileIO.SaveFile(path, HexFileFormat.Jedec, TestData(20), 20)
                ' The same path is written twice, so the second save must replace the JEDEC
                ' content completely before detection runs again.
                Assert.Equal(HexFileFormat.Jedec, BxFileFormatDetection.GetHexFileFormat(path))
                ' ASCII hex also runs from STX to ETX; a "$S" line after ETX is no JEDEC checksum.
                BxFileIO.SaveFile(path, HexFileFormat.AsciiHex, TestData(20), 20)
                Assert.Equal(HexFileFormat.AsciiHex, BxFileFormatDetection.GetHexFileFormat(path))
            Finally
                IO.File.Delete(path)
            End Try
        End Sub

        <Fact>
        Public Sub EdgeRecordsLoadWhereTheyBelong()
            Dim path As String = TempFile(".hex")
            Try
                ' Segment 0x1000 puts offset 0xFFFF at 0x1FFFF, the last byte of the segment.
                IO.File.WriteAllText(path, ":020000021000EC" & vbCrLf & ":01FFFF00AA57" & vbCrLf & ":00000001FF" & vbCrLf)
                ' Both checksums hold. 02+00+00+02+10+00 = 0x14 gives EC, and 01+FF+FF+00+AA =
                ' 0x2A9 gives 100-A9 = 57. Segment 0x1000 times 16 is base 0x10000.
                Using doc As BxBinaryDocument = BxInOutIntelHex.LoadIntelHexFile(path, 0, Nothing)
                    ' The document grows to one past the highest loaded address, 0x1FFFF + 1 =
                    ' 0x20000, even though only one byte was given.
                    Assert.Equal(&H20000L, doc.Length)
                    Assert.Equal(CByte(&HAA), doc.ReadAll()(&H1FFFF))
                End Using

                ' A blank JEDEC file has no L field at all.
                IO.File.Delete(path)
                ' blank(19) has 20 elements, all zero, so the JEDEC writer gets nothing but zero
                ' bytes.
                Dim blank(19) As Byte
                BxFileIO.SaveFile(path, HexFileFormat.Jedec, blank, blank.Length)
                Using doc As BxBinaryDocument = BxFileIO.LoadFile(path, HexFileFormat.Jedec)
                    Assert.Equal(blank, doc.ReadAll())
                End Using
            Finally
                IO.File.Delete(path)
            End Try
        End Sub

        <Fact>
        Public Sub UnknownFormatFallsBackToBinary()
            ' With a ".hex" extension but no file behind it, the result is Unknown, so the
            ' extension alone does not decide.
            Assert.Equal(HexFileFormat.Unknown, BxFileFormatDetection.GetHexFileFormat(TempFile(".hex")))
            Dim path As String = TempFile(".dat")
            Try
                IO.File.WriteAllBytes(path, {0, 1, 2, &HFF})
                ' Bytes that fit no text format in a ".dat" file are detected as Binary.
                Assert.Equal(HexFileFormat.Binary, BxFileFormatDetection.GetHexFileFormat(path))
                ' Passing Unknown to LoadFile still loads the file, as raw bytes.
                Using doc As BxBinaryDocument = BxFileIO.LoadFile(path, HexFileFormat.Unknown)
                    Assert.Equal(New Byte() {0, 1, 2, &HFF}, doc.ReadAll())
                End Using
                ' With MONO_IOMAP=all a name in other case opens, but File.Exists does not see it.
                Dim buffer() As Byte = {}
                ' The ".dat" extension always becomes ".DAT", so this path differs in case from
                ' the file that was written.
                BxFileIO.LoadFile(IO.Path.Combine(IO.Path.GetDirectoryName(path), IO.Path.GetFileName(path).ToUpperInvariant()), HexFileFormat.Auto, buffer)
                ' Without an offset argument, the returned buffer holds exactly the file's bytes.
                Assert.Equal(New Byte() {0, 1, 2, &HFF}, buffer)
            Finally
                IO.File.Delete(path)
            End Try
        End Sub

        <Fact>
        Public Sub BrokenRecordsAreReported()
            Dim path As String = TempFile(".hex")
            Try
                ' An Intel record that ends before its checksum field.
                IO.File.WriteAllText(path, ":0300000001020" & vbCrLf & ":00000001FF" & vbCrLf)
                ' The byte count says 3 data bytes, but the line stops halfway through them, so
                ' the checksum field is missing altogether.
                Assert.Throws(Of BxIntelHexFormatException)(Sub() BxInOutIntelHex.LoadIntelHexFile(path, 0, Nothing))

                ' An S-record with a wrong checksum is loaded and reported with what was loaded.
                IO.File.WriteAllText(path, "S1060000010203F0" & vbCrLf & "S9030000FC" & vbCrLf)
                ' The sum 06+00+00+01+02+03 is 0x0C, whose ones' complement is F3, so the F0 on
                ' the first record is wrong.
                Dim ex = Assert.Throws(Of bxIOFileContainsInvalidChecksumsException)(Sub() BxInOutMotorolaHex.LoadMotorolaSRecordFile(path, Nothing))
                ' Line numbers count from 1, so the first line of the file is reported as 1.
                Assert.Equal(New Integer() {1}, ex.LineNumbersWithErroneousRecords)
                ' The exception carries the document that was loaded, so the caller can still use
                ' the data despite the bad checksum.
                Assert.Equal(New Byte() {1, 2, 3}, ex.LoadedDocument.ReadAll())
                ' Through BxFileIO the same file loads without the exception reaching this test,
                ' and yields the same three bytes.
                Using doc As BxBinaryDocument = BxFileIO.LoadFile(path, HexFileFormat.Motorola)
                    Assert.Equal(New Byte() {1, 2, 3}, doc.ReadAll())
                End Using

                ' The checksum FC is valid for 03+00+00, so only the unknown record type S4 is
                ' wrong.
                IO.File.WriteAllText(path, "S4030000FC" & vbCrLf)
                Assert.Throws(Of BxIOLoadMotorolaSRecordTypInvalidException)(Sub() BxInOutMotorolaHex.LoadMotorolaSRecordFile(path, Nothing))
            Finally
                IO.File.Delete(path)
            End Try
        End Sub

    End Class
End Namespace
