Imports System.IO
Imports System.Globalization
Imports System.Text.RegularExpressions


Namespace [Shared].BXIO
Public Class BxInOutIntelHex

    ''' <summary>
    ''' loads a intel hex file into the databuffer, do not forget the useroffset
    ''' where to save the file in the binary document
    '''  the resulting filesize can be less than the useroffset, so
    ''' be aware! the result can not be read instead written
    ''' if the file is longer cause a correct resize
    ''' </summary>
    ''' <param name="aFilePath"></param>
    ''' <param name="useroffset"></param>
    ''' <param name="preserveDocument"></param>
    ''' <param name="initValue">
    ''' default is set to -1, which means set the default value by reading file
    ''' otherwise you can set an custom value to init bytes, the legit range
    ''' is [0;255]</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function LoadIntelHexFile(aFilePath As String, useroffset As Long, preserveDocument As BxBinaryDocument, Optional initValue As Integer = -1) As BxBinaryDocument

        ' Only the upper bound is checked, because any negative initValue means "take the fill
        ' value from BxFileIO.ValueForUndefinedBytes" below, not only the default -1.
        If initValue >= &H100 Then
            Throw New ArgumentOutOfRangeException(NameOf(initValue), "initValue has to be in the Range of the Type CLR Byte")
        End If

        Dim tool As BxBinaryDocument
        ' A passed document is written into in place, so loaded records overlay its existing
        ' content, and its FillValue is replaced too.
        If preserveDocument IsNot Nothing Then
            tool = preserveDocument
        Else
            tool = New BxBinaryDocument()
        End If
        If initValue >= 0 Then
            tool.FillValue = CByte(initValue)
        Else
            'the undefined value should be initialized with
            'the byte at on the position in the target file
            tool.FillValue = BxFileIO.ValueForUndefinedBytes
        End If


        ' reclen is two hex digits, so it is at most 255, and a 256-byte buffer holds the data of
        ' any single record.
        Dim buffer As Byte() = New Byte(255) {}

        Dim extLinearAdress As Long = 0
        Dim extSegmentAdress As Long = 0
        Dim mode As BxIntelHexAddressingMode = BxIntelHexAddressingMode.Linear
        Dim lineNr As Integer = 0

        Dim eof As Boolean = False

        Using sr As StreamReader = New StreamReader(aFilePath)
            While Not eof
                Dim ln As String = sr.ReadLine()
                If ln Is Nothing Then
                    eof = True
                Else
                    ' Empty lines are counted before being skipped, so the line number in error
                    ' messages matches the line in the file.
                    lineNr += 1
                    If Not ln.StartsWith(":") Then
                        If ln = "" Then
                            Continue While
                        Else
                            Throw New BxIntelHexFormatException("invalid start of line detected! line-number: " & CStr(
                                                                lineNr))
                        End If
                    End If
                    'get reclen
                    Dim reclen As Integer
                    Try
                        ' Substring throws ArgumentOutOfRangeException when the line is too short,
                        ' and that is turned into a format error with the line number. A non-hex
                        ' character raises FormatException from Parse, which is not caught here.
                        reclen = Integer.Parse(ln.Substring(1, 2), NumberStyles.HexNumber)
                    Catch ex As ArgumentOutOfRangeException
                        Throw New BxIntelHexFormatException("invalid reclen in intel hex file: index out of range, line-number: " & CStr(
                                                            lineNr))
                    End Try
                    'get offset
                    Dim offset As Integer
                    Try
                        offset = Integer.Parse(ln.Substring(3, 4), NumberStyles.HexNumber)
                    Catch ex As ArgumentOutOfRangeException
                        Throw New BxIntelHexFormatException("invalid offset in intel hex file: index out of range, line-number: " & CStr(
                                                            lineNr))
                    End Try
                    'get record type
                    Dim rectyp As Integer
                    Try
                        rectyp = Integer.Parse(ln.Substring(7, 2), NumberStyles.HexNumber)
                    Catch ex As ArgumentOutOfRangeException
                        Throw New BxIntelHexFormatException("invalid rectype in intel hex file: index out of range, line-number: " & CStr(
                                                            lineNr))
                    End Try
                    'get check sum
                    Try
                        ' The checksum field is parsed only so that a line too short for its
                        ' reclen fails here, before any of its data is written.
                        Integer.Parse(
                            ln.Substring(9 + reclen*2, 2), NumberStyles.HexNumber)
                    Catch ex As ArgumentOutOfRangeException
                        Throw New BxIntelHexFormatException("invalid chksum in intel hex file: index out of range, line-number: " & CStr(
                                                            lineNr))
                    End Try

                    Select Case rectyp
                        ' Everything after the end-of-file record is ignored.
                        Case 1
                            'eof reached exit while
                            Exit While
                        Case 0 '  /* data record  */
                            'get data
                            Dim i As Integer
                            Try
                                For i = 0 To (reclen - 1)
                                    buffer(i) = Byte.Parse(
                                        ln.Substring(((9 + (i*2))), 2), NumberStyles.HexNumber)
                                Next
                            Catch ex As ArgumentOutOfRangeException
                                Throw New BxIntelHexFormatException("invalid data in intel hex file format: index out of range, line-number: " & CStr(
                                                                    lineNr))
                            End Try
                            Dim aktAdd As Long
                            If mode = BxIntelHexAddressingMode.Linear Then
                                ' Example: a type 4 record with data 0001 sets a base of 0x10000,
                                ' so offset 0x0200 lands at 0x10200.
                                aktAdd = ((extLinearAdress + offset) Mod 4294967295) 'UInteger.MaxValue);
                            Else
                                aktAdd = extSegmentAdress + (offset Mod 65536)
                            End If

                            ' useroffset shifts every data record by the same amount, on top of
                            ' the record's own address.
                            tool.Position = aktAdd + useroffset
                            tool.Write(buffer, 0, reclen)
                        Case 4  '  /* extended linear address record */
                            Try
                                ' Appending four zeros to the four hex digits shifts the value
                                ' left by 16 bits, so 0800 becomes 0x08000000.
                                extLinearAdress = Long.Parse((ln.Substring(9, 4) & "0000"), NumberStyles.HexNumber)
                            Catch ex As ArgumentOutOfRangeException
                                Throw New BxIntelHexFormatException("invalid extendedLinearAddress in intel hex file format: index out of range, line-number: " & CStr(
                                                                    lineNr))
                            End Try
                            mode = BxIntelHexAddressingMode.Linear
                        Case 2  '  /* extended segment address record */
                            Try
                                extSegmentAdress = Long.Parse(ln.Substring(9, 4), NumberStyles.HexNumber)
                            Catch ex As ArgumentOutOfRangeException
                                Throw New BxIntelHexFormatException("invalid extendedSegementAddress in intel hex file format: index out of range, line-number: " & CStr(
                                                                    lineNr))
                            End Try
                            ' Segment addresses count in 16-byte paragraphs. For example, 0x1234
                            ' becomes a base of 0x12340, and offset 0x0010 then lands at 0x12350.
                            extSegmentAdress = extSegmentAdress << 4
                            mode = BxIntelHexAddressingMode.Segment
                        ' Start address records (types 3 and 5) and unknown types do not affect
                        ' where data goes, so they are skipped.
                        Case Else
                            Continue While
                    End Select
                End If
            End While
        End Using

        Return tool
    End Function

    ''' <summary>
    ''' Loads the IntelHex file.
    ''' </summary>
    ''' <param name="fileName">Name of the file.</param>
    ''' <param name="databuffer">The sourcebuffer.</param>
    ''' <param name="userOffset">The startoffset in the databuffer(is an offset in the result file).</param>
    ''' <param name="preserve">if set to <c>true</c> [preserve].</param>
    ''' <param name="initValue">The initValue.</param>
    ''' <param name="databufferByteCount">The databufferByteCount.</param>
    ''' <param name="bufferOverSize">The bufferOverSize.</param>
    ''' <exception cref="System.Exception">Recordmark is missing</exception>
    Friend Shared Sub LoadIntelHexFile(fileName As String, ByRef databuffer As Byte(), userOffset As Integer,
                                       preserve As Boolean, initValue As Byte, databufferByteCount As Integer,
                                       bufferOverSize As Integer)

        Dim done As Boolean = False
        Dim hexbuffer As Byte() = New Byte(256 - 1) {}

        Dim currentExtLinAdress As Long = 0
        Dim currentExtSegAdress As Long = 0

        Dim currentAbsoluteAddress As Integer = 0
        Dim lastUsedByteAddress As Integer = 0

        Dim LoadAdresAndExtAddress As HiLoCalc = New HiLoCalc()

        Dim hexFileStream As FileStream = New FileStream(fileName, FileMode.Open, FileAccess.Read)
        Dim hexFileBufferStream As BufferedStream = New BufferedStream(hexFileStream)
        Dim hexFileStreamReader As StreamReader = New StreamReader(hexFileBufferStream)

        Dim tmpdatabufferByteCount As Integer = databufferByteCount

        If preserve Then
            ' muss verlängert werden und der bereich mit 255 gefüllt werden
            ReDim Preserve databuffer(&HFFFFFF + (bufferOverSize + (userOffset)))
            For dbLeerIndex As Integer = tmpdatabufferByteCount To databuffer.Length - 1
                databuffer(dbLeerIndex) = &HFF
            Next
        Else
            ' buffer löschen und zurücksetzen
            databuffer = Nothing
            ReDim databuffer(&HFFFFFF + (bufferOverSize + (userOffset)))
            For dbLeerIndex As Integer = 0 To databuffer.Length - 1
                databuffer(dbLeerIndex) = initValue
            Next
        End If

        '############################################################################
        '#Einlesen des Files

        Try

            Dim trimChars As Char() = BxFileIO.GetTextFileTrimmChars()

            'Das File wird zeilenweise abgearbeitet und in den Targetbuffer gelegt bis die Endzeile gefunden wird
            Do
                Dim requestLine As String = hexFileStreamReader.ReadLine()

                If requestLine IsNot Nothing Then
                    requestLine = requestLine.Trim(trimChars)
                End If
                'Meldung für EndOfFile
                If IsNothing(requestLine) Then
                    done = True
                ElseIf requestLine.Length = 0 Then
                    Continue Do
                Else

                    If Not requestLine(0) = ":"c Then
                        Throw New Exception("Recordmark is missing")
                    End If

                    'Reclen     als IntegerZahl: Anzahl der Datenbytes (ohne Prüfsumme)
                    Dim reclen As Integer = CInt("&H" & requestLine(1) & requestLine(2))
                    ' Masking keeps the offset within 16 bits.
                    Dim offset As Integer = CInt(CLng("&H" & requestLine(3) & requestLine(4) & requestLine(5) & _
                                                 requestLine(6)) And &HFFFF&)
                    'wenn zwei zutreffen wird die lineare addresse priorisiert
                    'sonst wird die addresse aufsummiert
                    Dim rectyp As Integer = CInt("&H" & requestLine(7) & requestLine(8))

                    Dim loadBufferIndex As Integer = 0
                    ' idx= Nutzdaten loadbuffer aufbauen
                    For idx As Integer = 9 To (2*(reclen - 1)) + 9 Step 2
                        hexbuffer(loadBufferIndex) = CByte("&H" & requestLine(idx) & requestLine(idx + 1))
                        loadBufferIndex += 1
                    Next

                    'Folgende Rectyps sind zu beachten:
                    '00 Nutzdaten
                    '01 EOF
                    '02 StartSegmentaddresse
                    '03 StartLinearAddress
                    '04 LinearAddress
                    '05 Executionspointer

                    Select Case rectyp
                        Case 0
                            For idx As Integer = 0 To reclen - 1

                                ' Case 4 clears the segment base and case 2 clears the linear
                                ' base, so at most one of them is non-zero at a time. A linear
                                ' base of 0 falls through to plain offset addressing.
                                If currentExtLinAdress <> 0 Then
                                    'Adressierung über extended linear address. the current Extended Linear Address := (Prev Extended Linear Address×65536) + Offset
                                    currentAbsoluteAddress = CInt((currentExtLinAdress + offset + idx) And &HFFFFFFFF)
                                ElseIf currentExtSegAdress <> 0 Then
                                    'addressierung über extended segment adress
                                    currentAbsoluteAddress = offset + idx
                                    currentAbsoluteAddress = CInt(currentAbsoluteAddress + currentExtSegAdress)
                                Else
                                    'Lineare addressierung byteaddress= offset
                                    currentAbsoluteAddress = offset + idx

                                End If

                                'gültigkeitsprüfung für index"-gablet
                                If (currentAbsoluteAddress >= 0) And (currentAbsoluteAddress + userOffset < databuffer.Length) Then
                                    ' Bytes whose address falls outside the buffer are not
                                    ' written.
                                    databuffer(currentAbsoluteAddress + userOffset) = hexbuffer(idx)
                                    ' The highest address written decides how far the buffer is
                                    ' trimmed after loading.
                                    lastUsedByteAddress = Math.Max(lastUsedByteAddress, currentAbsoluteAddress + userOffset)
                                End If
                            Next
                        Case 1
                            done = True
                        Case 2
                            'ExtonsionSegmentAdress
                            'Adresserweiterung im Zielbuffer setzen word[0]  --> via mehtode muss --> 4x
                            'Adresse = Segmentadress

                            LoadAdresAndExtAddress.Byte0 = hexbuffer(1)
                            ' The record carries the segment value high byte first, so its two
                            ' bytes are stored in reverse order.
                            LoadAdresAndExtAddress.Byte1 = hexbuffer(0)
                            LoadAdresAndExtAddress.Byte2 = &H0
                            LoadAdresAndExtAddress.Byte3 = &H0

                            ' For example, a segment of 0x1000 gives a base of 0x10000.
                            currentExtSegAdress = LoadAdresAndExtAddress.Integer0 << 4

                            'Extended Adresserweiterung zurücksetzen
                            currentExtLinAdress = 0
                        Case 3
                            If reclen <> 4 Then
                                Throw New NotSupportedException("Format of start linear address record is invalid")
                            End If

                            If offset <> 0 Then
                                Throw New NotSupportedException(
                                    "Format of offset field of linear address record is invalid")
                            End If

                        Case 4 '{"RecTyp 4:  Extended linear address record", NULL, typ_04, 0x0000}
                            'bneadresse aufbereiten

                            LoadAdresAndExtAddress.Byte0 = &H0
                            LoadAdresAndExtAddress.Byte1 = &H0
                            LoadAdresAndExtAddress.Byte2 = hexbuffer(1)
                            ' The two data bytes go into the upper half, so data 0001 gives a
                            ' linear base of 0x10000.
                            LoadAdresAndExtAddress.Byte3 = hexbuffer(0)

                            currentExtLinAdress = LoadAdresAndExtAddress.Long0

                            'Extended adresserweiterung zurücksetzen
                            currentExtSegAdress = 0
                        Case 5 ' {"RecTyp 5:  Start linear address record", NULL, typ_04, 0x0000}
                            'Extedet adresse auslesen

                            If reclen <> 4 Then
                                Throw New NotSupportedException("Format of start linear address record is invalid")
                            End If
                            If offset <> 0 Then
                                Throw New NotSupportedException(
                                    "Format of offset field of linear address record is invalid")
                            End If

                            LoadAdresAndExtAddress.Byte0 = hexbuffer(3)
                            LoadAdresAndExtAddress.Byte1 = hexbuffer(2)
                            LoadAdresAndExtAddress.Byte2 = hexbuffer(1)
                            LoadAdresAndExtAddress.Byte3 = hexbuffer(0)
                        Case Else
                            'unknown rectype
                    End Select
                End If

            Loop Until done
        Catch ex As Exception

            ' Any error, including a missing record mark or a bad hex digit, is shown in a message
            ' box and then passed on to the caller, so the trim below is skipped.
            MsgBox(ex.Message)
            Throw

        Finally
            ' Closing the FileStream releases the file that the buffered stream and reader wrap.
            hexFileStream.Close()
        End Try
        '############################################################################


        If preserve Then
            'Trim reserved part of buffer:
            ReDim Preserve databuffer(Math.Max(lastUsedByteAddress + 1, tmpdatabufferByteCount) + bufferOverSize - 1)
        Else
            'Trim reserved part of buffer:
            ReDim Preserve databuffer(lastUsedByteAddress + 1 + bufferOverSize - 1)
        End If

    End Sub

    ''' <summary>
    ''' Creates the  IntelHex record.
    ''' </summary>
    ''' <param name="buffer">The databuffer.</param>
    ''' <param name="offset">The offset.</param>
    ''' <param name="length">The length.</param>
    ''' <param name="typ">The typ.</param>
    ''' <param name="loadOffset">The loadOffset.</param>
    ''' <returns>String</returns>
    Friend Shared Function CreateIntelHexRecord(buffer As Byte(), offset As Integer, length As Integer, typ As Integer,
                                                loadOffset As Integer) As String
        Dim checksum As Integer


        For idx As Integer = offset To offset + length - 1
            checksum += buffer(idx)
        Next
        ' The checksum is the two's complement of the low byte of the sum of the length, both
        ' address bytes, the type and the data. For ":00000001FF" the sum is 1, and 0 - 1 masked
        ' with &HFF gives FF. Length 2, type 4 and data 0001 sum to 7, which gives F9.
        checksum = ((0 - ((length + ((loadOffset >> 8) And &HFF) + (loadOffset And &HFF) + typ) + checksum))) And &HFF

        ' BitConverter.ToString separates bytes with dashes, and a record needs them as one
        ' continuous hex string.
        Dim data As String = Regex.Replace(BitConverter.ToString(buffer, offset, length), "-", "")

        ' The X2 and X4 formats fit the record fields only while length is at most 255 and
        ' loadOffset at most &HFFFF.
        Return String.Format(":{0}{1}{2}{3}{4}", length.ToString("X2"), loadOffset.ToString("X4"), typ.ToString("X2"),
                             data, checksum.ToString("X2"))
    End Function

    ''' <summary>
    ''' Saves the IntelHex file.
    ''' </summary>
    ''' <param name="filePath">The filePath.</param>
    ''' <param name="databuffer">The databuffer.</param>
    ''' <param name="databufferByteCount">The databufferByteCount.</param>
    ''' <param name="maxTrimAddress">The maxTrimAddress.</param>
    ''' <param name="writeAlsoFF">if set to <c>true</c> [writeAlsoFF].</param>
    ''' <param name="maxRecordLength">Maximum length of the record.</param>
    ''' <exception cref="System.ArgumentNullException"></exception>
    ''' <exception cref="System.ArgumentException">maxRecordLength must be greater than 0;maxRecordLength</exception>
    Friend Shared Sub SaveIntelHexFile(filePath As String, ByRef databuffer As Byte(), databufferByteCount As Integer,
                                maxTrimAddress As Integer, writeAlsoFF As Boolean, Optional maxRecordLength As Integer = 32)
        Dim byteIndexInRecord As Integer
        Dim targetFileFath As String
        Dim extendedAddress As Integer
        Dim lastExtendedAdressOffset As Integer
        Dim bufferRecord As Byte()
        Dim bufferAdress As Byte()

        If String.IsNullOrEmpty(filePath) Then
            Throw New ArgumentNullException("FilePath")
        End If
        If maxRecordLength <= 0 Then
            Throw New ArgumentException("maxRecordLength must be greater than 0", "maxRecordLength")
        End If

        'Zu fertigendes File vom letzten beschriebenen bis zum ersten beschriebenen Byte verkürzen
        '############################################################################
        'grenze wird durch -minimal-range highesaddr vorgegeben
        'den ausgehenden buffer so lange verkleinern falls die letzen bytes mit 'leerwerten' gefüllt
        'sind ,jedoch den vordefinierten mindestbereich lesen
        While databufferByteCount > maxTrimAddress AndAlso (databufferByteCount > 0 AndAlso databuffer(databufferByteCount - 1) = &HFF)
            ' Trailing &HFF bytes are dropped, but never below maxTrimAddress. For example, with a
            ' count of 100, maxTrimAddress 64 and bytes 80 to 99 all &HFF, the count becomes 80.
            databufferByteCount -= 1
        End While
        '############################################################################

        'Das Outputfile erzeugen
        targetFileFath = Path.GetFullPath(filePath)

        lastExtendedAdressOffset = 0

        Dim started As Boolean = False
        bufferRecord = New Byte(255) {}
        bufferAdress = New Byte(1) {}
        extendedAddress = 0

        ' Intel-HEX-Format zunächst nur die Base address 0x0000 auf Werte >65535 setzen
        Using hexFileStream As FileStream = New FileStream(targetFileFath, FileMode.Create, FileAccess.Write)
            Using hexFileBufferStream As BufferedStream = New BufferedStream(hexFileStream)
                Using hexFileStreamWriter As StreamWriter = New StreamWriter(hexFileBufferStream)
                    'hex-file in den buffer legen
                    For currentAbsoluteAddress As Integer = 0 To (databufferByteCount - 1)

                        ' started means a data record is open. Its bytes are contiguous, so the
                        ' record address plus the byte index always gives the true address.
                        If started Then

                            ' ignore only if effective writefs off
                            If (databuffer(currentAbsoluteAddress) <> &HFF) Or writeAlsoFF Then
                                bufferRecord(byteIndexInRecord) = databuffer(currentAbsoluteAddress)
                                byteIndexInRecord += 1

                                ' A record is closed once it reaches maxRecordLength, and the next
                                ' byte starts a new one.
                                If byteIndexInRecord >= maxRecordLength Then
                                    hexFileStreamWriter.WriteLine(CreateIntelHexRecord(bufferRecord, 0, byteIndexInRecord,
                                        0, lastExtendedAdressOffset))

                                    byteIndexInRecord = 0
                                    started = False

                                End If
                            Else
                                ' A skipped &HFF byte closes the open record. This branch never
                                ' runs when writeAlsoFF is set.
                                hexFileStreamWriter.WriteLine(CreateIntelHexRecord(bufferRecord, 0, byteIndexInRecord, 0,
                                    lastExtendedAdressOffset))

                                byteIndexInRecord = 0
                                started = False

                            End If

                        Else
                            'es wurde noch nicht begonnen
                            'ist dies ein Sprung über 65535?  dann gleich noch Bitte Extendedwert mit zwei schreiben
                            If (currentAbsoluteAddress > (extendedAddress + 65535)) Then

                                ' An extended linear address record is only written when a new
                                ' data record begins. On a little-endian machine, bytes 3 and 2 of
                                ' GetBytes are the upper 16 bits, high byte first. For example,
                                ' address 0x12345 writes ":020000040001F9".
                                Dim aktBytes As Byte() = BitConverter.GetBytes(currentAbsoluteAddress)
                                bufferAdress(0) = aktBytes(3)
                                bufferAdress(1) = aktBytes(2)

                                hexFileStreamWriter.WriteLine(CreateIntelHexRecord(bufferAdress, 0, 2, 4, 0))

                                ' extendedAddress keeps the 64 KiB base just announced, so the
                                ' check above fires again only once an address passes that window.
                                extendedAddress = (currentAbsoluteAddress And &H7FFF0000)
                            End If

                            ' Daten werden ins Zielfile geknallt wie sie ankommen

                            If (databuffer(currentAbsoluteAddress) <> &HFF) Or writeAlsoFF Then
                                byteIndexInRecord = 0
                                ' A data record holds only the low 16 bits of its address, and the
                                ' high part comes from the last type 4 record.
                                lastExtendedAdressOffset = (currentAbsoluteAddress And &HFFFF)
                                bufferRecord(byteIndexInRecord) = databuffer(currentAbsoluteAddress)
                                byteIndexInRecord = 1
                                started = True
                            End If


                        End If

                    Next

                    ' The last open record is flushed before the end-of-file record ":00000001FF"
                    ' is written.
                    If started Then
                        hexFileStreamWriter.WriteLine(CreateIntelHexRecord(bufferRecord, 0, byteIndexInRecord, 0,
                                                                           lastExtendedAdressOffset))
                    End If

                    ':00000001FF  als Filekey
                    hexFileStreamWriter.WriteLine(":00000001FF")
                    hexFileStreamWriter.Flush()

                    hexFileBufferStream.Flush()
                    hexFileStream.Flush()
                End Using
            End Using
        End Using
    End Sub
End Class

End Namespace
