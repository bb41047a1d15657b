Imports System.IO
Imports System.IO.Compression
Imports MonoLibUsb
Imports MonoLibUsb.Profile
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Builds, encrypts, decrypts and flashes firmware for two USB device families over libusb, writing
''' console progress bars as it goes. Flash is the entry point: it enumerates USB devices,
''' GetTargetUsbProfile picks one by bus and address, and FlashTargetFirmware routes on product ID.
''' Products 16 to 18 take a per-device key read from the device, DFU erase and page programming,
''' then a restart command. Product 19 takes a gzip package built by EncryptBX48Firmware with a
''' fixed key. It programs the FPGA, then the MCU through its bootloader, and finally the A.hex
''' image through an external loader after the USB handle is closed. Both paths use the same byte
''' cipher in EncryptFirmware and DecryptFirmware.
''' </summary>
Public Class BxFirmwareTools

    ''' <summary>
    ''' Shared by the progress line and the OK line of the bootloader step, so both show the same
    ''' label.
    ''' </summary>
    Const StrRunBootloader As String = "Run Bootloader"

    ''' <summary>
    ''' Endpoint numbers follow the USB convention where bit 7 marks IN: 4 is OUT endpoint 4, 134
    ''' (0x86) is IN endpoint 6, used by the MCU bootloader commands.
    ''' </summary>
    Const Bx48MethodDataRequestEndpoint As Byte = 4
    Const Bx48ReadDataResponseEndpoint As Byte = 134

    ''' <summary>
    ''' OUT endpoint 1 and IN endpoint 1 (129 = 0x81), used for the power, erase and FPGA commands;
    ''' replies on 0x81 echo the command byte and put 0x5A in the second byte on success.
    ''' </summary>
    Const BX48HardwareDataOut As Byte = 1
    Const Bx48HardwareDataIn As Byte = 129

    ''' <summary>
    ''' Key for the product-19 package cipher. The cipher indexes it with positions 0 to 31, so it
    ''' must supply at least 32 bytes.
    ''' </summary>
    Private Shared Function GetPrivateBX48Key() As Byte()
        Return Encoding.ASCII.GetBytes("YOUR-32-BYTE-BX48-KEY-GOES-HERE!")
    End Function

    ''' <summary>
    ''' Begins with a carriage return so it overwrites the progress line written by
    ''' PrintProgressMessage, then prints the label with the elapsed time and ends the line.
    ''' </summary>
    Private Sub PrintOKMessage(ByVal value As String, ByVal ts As TimeSpan)
        Const completeLenght As Integer = 60

        Console.ForegroundColor = ConsoleColor.DarkGreen
        Console.Write(vbCr & "DONE ")
        Console.ResetColor()
        Console.Write(value)
        Console.Write(", Elapsed: " & ts.ToString())
        Console.ResetColor()
        Console.Write(New String(" "c, 10))
        Console.WriteLine()
    End Sub

    ''' <summary>
    ''' Variant without timing; it pads the label to 60 characters so leftover progress text on the
    ''' same console line is blanked.
    ''' </summary>
    Private Sub PrintOKMessage(ByVal value As String)
        Const completeLenght As Integer = 60

        Dim diff As Integer = completeLenght - value.Length

        Console.ForegroundColor = ConsoleColor.DarkGreen
        Console.Write(vbCr & "DONE ")
        Console.ResetColor()
        Console.Write(value)
        Console.Write(New String(" "c, diff))
        Console.WriteLine()
    End Sub

    ''' <summary>
    ''' Draws a 20-cell bar where each cell is 5%. For 47%, 47 \ 5 = 9 '#' and 11 '-'. It writes no
    ''' newline, so the next call's carriage return redraws the same line.
    ''' </summary>
    Private Sub PrintProgressMessage(ByVal name As String, ByVal percent As Integer)
        Dim lenSet As Integer = percent \ 5
        Dim lenMiss As Integer = 20 - lenSet

        Console.Write(vbCr)
        Console.ForegroundColor = ConsoleColor.DarkGreen
        ' RSet right-aligns the percent text in 4 characters, e.g. " 47%", so the bar starts in
        ' the same column from 0% to 100%.
        Console.Write($"{RSet($"{percent:n0}%", 4)} ")
        Console.ResetColor()
        Console.Write(name)
        Console.Write($" [{New String("#"c, lenSet)}{New String("-"c, lenMiss)}]")
        Console.Write(New String(" "c, 10))
    End Sub

    ''' <summary>
    ''' Stream cipher with ciphertext feedback. Each byte from index 2 on is XORed with key(bx),
    ''' with (i * key(31 - bx)) And 0xFF, with the previous cipher byte, and from index 789 with the
    ''' cipher byte 789 positions back. The input must hold at least two bytes.
    ''' </summary>
    Public Function EncryptFirmware(ByVal srcData() As Byte, ByVal privateKey32() As Byte) As Byte()
        Dim bx As Byte
        Dim offset As Byte
        Dim tmpKeyByte2 As Byte
        Dim i As Long

        Dim destData() As Byte
        Dim curByte As Byte
        Dim curKeyByte As Byte

        ' Output has the same length as the input, and the first two bytes stay in plain form.
        destData = New Byte(srcData.Length - 1) {}
        destData(0) = srcData(0)
        destData(1) = srcData(1)
        bx = 0
        curKeyByte = 0

        ' bx cycles 0..31 with the position, so the key is walked in a 32-byte period starting at
        ' index 2.
        For i = 2 To srcData.Length - 1
            ' (Not bx) And 0x1F equals 31 - bx. At i = 2, bx = 0 gives offset 31, and at i = 3
            ' offset 30, so the second key byte runs backward through the key.
            offset = (Not bx) And &H1F
            ' The product is taken as Long and masked to 8 bits before the Byte assignment. For
            ' example, i = 300 with key byte 3 gives 900 And 0xFF = 0x84.
            tmpKeyByte2 = (i * privateKey32(offset)) And &HFF

            ' curKeyByte holds the previous output byte. A change in one plain byte therefore
            ' changes every later cipher byte, and DecryptFirmware must feed back ciphertext, not
            ' plaintext.
            curByte = (srcData(i) Xor privateKey32(bx) Xor tmpKeyByte2) Xor curKeyByte

            ' File key ?
            If i >= 789 Then
                ' Reads destData, which is already encrypted output, so the decrypter can undo
                ' this with the same ciphertext byte from its own input.
                curByte = curByte Xor destData(i - 789)
            End If

            destData(i) = curByte
            curKeyByte = curByte

            bx += 1
            If bx = 32 Then bx = 0
        Next

        Return destData
    End Function

    ''' <summary>
    ''' Reads the raw file bytes with no hex parsing and encrypts them with the caller's key.
    ''' </summary>
    Public Function Encrypt3240Firmware(ByVal filePath As String, ByVal privatekey32() As Byte) As Byte()
        Dim originHexData() As Byte

        originHexData = File.ReadAllBytes(filePath)
        Return EncryptFirmware(originHexData, privatekey32)
    End Function

    ''' <summary>
    ''' Inverse of EncryptFirmware. Every feedback term comes from the ciphertext srcbuf, and XOR
    ''' undoes the same key and position bytes, so each output byte needs only input bytes.
    ''' </summary>
    Public Function DecryptFirmware(ByVal srcData() As Byte, ByVal privatekey() As Byte) As Byte()
        Dim idx As Integer
        Dim curByte As Byte
        Dim curKeyByte As Byte
        Dim tmpKeyByte2 As Byte
        Dim bx As Byte
        Dim cx As Byte
        Dim dstData() As Byte

        bx = 0
        curKeyByte = 0

        Dim srcbuf() As Byte = srcData
        dstData = New Byte(srcbuf.Length - 1) {}

        ' The two leading bytes were never encrypted and are copied through as is.
        Array.Copy(srcbuf, dstData, 2)

        For idx = 2 To srcbuf.Length - 1
            cx = (Not bx) And &H1F
            tmpKeyByte2 = (idx * privatekey(cx)) And &HFF

            curByte = (srcbuf(idx) Xor privatekey(bx) Xor tmpKeyByte2) Xor curKeyByte

            ' File key?
            If idx >= 789 Then
                ' Undoes the long-range term with the input byte 789 positions back, which equals
                ' the encrypter's destData at that index.
                curByte = curByte Xor srcbuf(idx - 789)
            End If

            dstData(idx) = curByte
            ' Feeds back the ciphertext byte, matching curKeyByte = curByte (the output) in
            ' EncryptFirmware.
            curKeyByte = srcbuf(idx)

            bx += 1
            If bx = 32 Then bx = 0
        Next

        Return dstData
    End Function

    ''' <summary>
    ''' Overload that decrypts a file's full contents. The product 16 to 18 path uses it with the
    ''' key read from the device.
    ''' </summary>
    Public Function DecryptFirmware(filePath As String, ByVal privatekey As Byte()) As Byte()
        Dim originHexData() As Byte

        originHexData = File.ReadAllBytes(filePath)
        Return DecryptFirmware(originHexData, privatekey)
    End Function

    ''' <summary>
    ''' Reports on the console whether the firmware file exists and returns that result.
    ''' </summary>
    Private Function CheckFirmwarePath(ByVal model As String, ByVal path As String) As Boolean
        Dim result As Boolean = False
        If (System.IO.File.Exists(path)) Then
            Console.WriteLine("Found Firmware for: {0}", model)
            result = True
        Else
            Console.Error.WriteLine("Firmware ({0}) Not Found Error: {1}", model, path)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Record format inside the package: a 4-byte length from BitConverter in machine byte order,
    ''' then the payload. The package reader has to split the three sections in this order.
    ''' </summary>
    Private Sub WriteDataRecord(ByVal writer As Stream, ByVal data As Byte())
        Dim lenBytes As Byte() = BitConverter.GetBytes(data.Length)

        ' Write data length followed by data 
        writer.Write(lenBytes, 0, lenBytes.Length)
        writer.Write(data, 0, data.Length)
    End Sub

    ''' <summary>
    ''' Builds the encrypted product-19 package from the three sibling files. It returns an empty
    ''' array if the name doesn't end in A.hex, B.hex or C.rpd, or if any of the three files is
    ''' missing.
    ''' </summary>
    Public Function EncryptBX48Firmware(ByVal filepath As String) As Byte()
        Dim defaultResult(-1) As Byte
        Dim result As Byte() = defaultResult
        Dim AlteraPath As String
        Dim SilabsPath As String
        Dim CyPressPath As String

        If (Not (filepath.EndsWith("A.hex") OrElse
           filepath.EndsWith("B.hex") OrElse
           filepath.EndsWith("C.rpd"))) Then
            Return result
        End If

        Console.WriteLine("searching firmware files...")

        ' scan for other files too if needed
        Dim Corename As String = filepath.Substring(0, filepath.Length - 5)
        CyPressPath = Corename + "A.hex"
        SilabsPath = Corename + "B.hex"
        AlteraPath = Corename + "C.rpd"

        ' AndAlso stops at the first missing file, so later files are not checked or reported.
        If (CheckFirmwarePath("Cypress CY7C68013A", CyPressPath) AndAlso
            CheckFirmwarePath("Silabs C8051F132", SilabsPath) AndAlso
            CheckFirmwarePath("Altera Cyclone III", AlteraPath)) Then

            Dim cyFirmwareData() As Byte = {}
            Dim silabsFirmwareData() As Byte = {}
            Dim alteraFirmwareData() As Byte
            Dim compressedFirmware() As Byte

            ' The two hex files go through the Intel HEX loader into flat byte arrays. The .rpd
            ' file is taken as raw bytes.
            BxInOutIntelHex.LoadIntelHexFile(CyPressPath, cyFirmwareData, 0, False, &HFF, 0, 0)
            Console.WriteLine($"Cypress Firmware Size: {cyFirmwareData.Length:n0} Byte")
            BxInOutIntelHex.LoadIntelHexFile(SilabsPath, silabsFirmwareData, 0, False, &HFF, 0, 0)
            Console.WriteLine($"Silabs Firmware Size: {silabsFirmwareData.Length:n0} Byte")

            alteraFirmwareData = File.ReadAllBytes(AlteraPath)
            Console.WriteLine($"Altera FPGA Firmware Size: {alteraFirmwareData.Length:n0} Byte")

            ' GZIP individial sections
            Using memStream As New MemoryStream()
                ' The GZip stream must be disposed before ToArray so its final block and trailer
                ' are flushed into memStream.
                Using compressionStream As New GZipStream(memStream, CompressionMode.Compress)
                    ' The order here (A, B, C) is the section order the package reader relies on.
                    WriteDataRecord(compressionStream, cyFirmwareData)
                    WriteDataRecord(compressionStream, silabsFirmwareData)
                    WriteDataRecord(compressionStream, alteraFirmwareData)
                End Using
                compressedFirmware = memStream.ToArray()
            End Using

            Console.WriteLine("encrypting firmware")
            ' Compresses first, then encrypts. DecryptBX48Firmware reverses the steps: decrypt,
            ' then decompress.
            result = EncryptFirmware(compressedFirmware, GetPrivateBX48Key)
        End If

        Return result
    End Function

    ''' <summary>
    ''' Reads the stream in chunks of up to 100 bytes until Read returns 0 and returns the total
    ''' count. The bytes are written consecutively from the start of the buffer.
    ''' </summary>
    Public Shared Function ReadAllBytesFromStream(stream As Stream, buffer As Byte()) As Integer
        Dim bytesRead As Integer = 0
        Dim numBytesToRead As Integer = buffer.Length
        Dim n As Integer

        Do
            n = stream.Read(buffer, bytesRead, 100)
            If n = 0 Then
                Exit Do
            End If
            bytesRead = bytesRead + n
            numBytesToRead = numBytesToRead - n
        Loop

        Return bytesRead
    End Function

    Public Function DecryptBX48Firmware(ByVal filePath As String) As Byte()
        ' 1024 ^ 2 is a Double (1,048,576) converted to Integer, so the decompressed package can
        ' be at most 1 MiB.
        Dim maxFirmwarePayloadSize As Integer = 1024 ^ 2
        Dim buffer(maxFirmwarePayloadSize - 1) As Byte
        Dim encryptedFile() As Byte
        Dim decryptedFile() As Byte
        Dim decompressedSize As Integer

        encryptedFile = File.ReadAllBytes(filePath)
        ' Uses the same fixed key as EncryptBX48Firmware.
        decryptedFile = DecryptFirmware(encryptedFile, GetPrivateBX48Key)

        Using compressedStream As New MemoryStream(decryptedFile)
            Using decompressionStream As New GZipStream(compressedStream, CompressionMode.Decompress)
                decompressedSize = ReadAllBytesFromStream(decompressionStream, buffer)
            End Using
        End Using

        ' Trims the 1 MiB buffer to the bytes actually produced. Zero bytes gives ReDim (0 To -1),
        ' an empty array.
        ReDim Preserve buffer(0 To decompressedSize - 1)
        Return buffer
    End Function

    ''' <summary>
    ''' Reads the device's 32-byte firmware key with command 0xC4/0x84. It returns an empty array on
    ''' failure, which LoadBx3240Firmware treats as the failure signal.
    ''' </summary>
    Private Function ReadBx3240CryptKey(ByVal handle As MonoUsbDeviceHandle) As Byte()
        Dim buffer(Byte.MaxValue) As Byte
        Dim result(31) As Byte
        Dim length As Byte

        If BxUsbMetaData.SendBxCommand(handle, &HC4, &H84, buffer, length) Then
            ' Copies as many bytes as the device reported into the 32-byte result. Any bytes the
            ' device didn't send stay zero.
            Array.Copy(buffer, result, length)
            Return result
        End If

        Return (New Byte() {})
    End Function

    ''' <summary>
    ''' Decrypts the firmware file with the key read from this device, then writes a NUL-terminated
    ''' ASCII serial into the image at 0x3FA0. It returns Nothing if the key can't be read.
    ''' </summary>
    Private Function LoadBx3240Firmware(ByVal handle As MonoUsbDeviceHandle, ByVal firmwarePath As String, ByVal newSerial As String) As Byte()
        Dim encryptedFile() As Byte
        Dim decryptedFile() As Byte
        Dim bsn(255) As Byte
        Dim cryptKey() As Byte
        Dim bsnLen As Byte

        PrintProgressMessage("Loading Firmware", 0)

        cryptKey = ReadBx3240CryptKey(handle)
        If cryptKey.Length > 0 Then
            decryptedFile = DecryptFirmware(firmwarePath, cryptKey)

            ' If the caller gave no serial, the device's current serial (command 0xC1/0x84) is
            ' kept. Byte 0 of the reply is skipped and bsnLen - 1 bytes are decoded as
            ' Windows-1252.
            If String.IsNullOrEmpty(newSerial) Then
                If BxUsbMetaData.SendBxCommand(handle, &HC1, &H84, bsn, bsnLen) Then
                    newSerial = Encoding.GetEncoding(1252).GetString(bsn, 1, bsnLen - 1)
                End If
            End If

            Dim newbnsData() As Byte = Text.Encoding.ASCII.GetBytes(newSerial)
            ' A 256-byte area filled with 0xFF and holding the serial plus a zero terminator. Only
            ' serial length + 1 bytes reach the image, so the 0xFF fill is not copied. For
            ' example, "AB" writes 41 42 00 at 0x3FA0..0x3FA2.
            Dim newSerialArea(255) As Byte
            For i As Integer = 0 To newSerialArea.Length - 1
                newSerialArea(i) = &HFF
            Next
            Array.Copy(newbnsData, newSerialArea, newbnsData.Length)
            newSerialArea(newbnsData.Length) = &H0
            Array.Copy(newSerialArea, 0, decryptedFile, &H3FA0, newbnsData.Length + 1)

            PrintOKMessage("Loading Firmware")

            Return decryptedFile
        Else
            BxUtil.LogUsbError("FAILED Loading Firmware")
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Flash sequence for products 16 to 18 on a claimed interface: load and patch the image, enter
    ''' the bootloader, report the security bytes, erase, program in 1 KiB pages, set SSB to 0xFC,
    ''' report again, then restart. It returns False at once only when a config byte can't be read.
    ''' </summary>
    Private Function FlashBx3240(ByVal handle As MonoUsbDeviceHandle, ByVal firmwarePath As String, Optional ByVal newSerial As String = "") As Boolean
        Dim rawFirmware() As Byte = LoadBx3240Firmware(handle, firmwarePath, newSerial)
        If (rawFirmware Is Nothing) Then Return False

        PrintProgressMessage(StrRunBootloader, 0)
        Dim bytesWritten As Integer
        ' Sends the single byte 0x55 on bulk endpoint 1 to enter the bootloader. A failure is only
        ' logged and the sequence goes on.
        If (MonoUsbApi.BulkTransfer(handle, &H1, New Byte() {&H55}, 1, bytesWritten, 1000) = 0 AndAlso bytesWritten = 1) Then
            PrintOKMessage(StrRunBootloader)
        Else
            BxUtil.LogUsbError("FAILED Run Bootloader")
        End If

        Dim ssb As Byte
        Dim hsb As Byte

        PrintProgressMessage("Software Security Check", 0)
        If (BxDfu.TryReadConfigByte(handle, DfuConfigByte.SSB, ssb)) Then
            ' Maps the software security byte to a label: 0xFF none, 0xFE write security, 0xFC the
            ' plain label, anything else "???". The value also picks the erase mode below.
            Select Case ssb
                Case &HFF : PrintOKMessage("Software Security Check (NO SECURITY)")
                Case &HFE : PrintOKMessage("Software Security Check (WRITE SECURITY)")
                Case &HFC : PrintOKMessage("Software Security Check")
                Case Else : PrintOKMessage("Software Security Check (???)")
            End Select
        Else
            BxUtil.LogUsbError("Checking Software Security failed")
            Return False
        End If

        PrintProgressMessage("Hardware Security Check", 0)
        If (BxDfu.TryReadConfigByte(handle, DfuConfigByte.HSB, hsb)) Then
            ' An HSB equal to '{' (0x7B) prints the plain label. Any other value is shown in hex
            ' but is not treated as an error.
            If (hsb = Asc("{"c)) Then
                PrintOKMessage("Hardware Security Check")
            Else
                PrintOKMessage($"Hardware Security Check (0x{hsb:X2})")
            End If
        Else
            BxUtil.LogUsbError("FAILED Hardware Security Check")
            Return False
        End If

        ' Flash the Atmel MCU
        Dim success As Boolean = False

        PrintProgressMessage("Erase MCU", 0)

        ' With SSB 0xFF, blocks 0 to 3 are erased one by one with progress at 20/40/60%, and any
        ' failure stops the chain. Otherwise a single full erase is requested.
        If (ssb = &HFF) Then
            If (BxDfu.EraseFlashMemory(handle, DfuErasePart.Block0)) Then
                PrintProgressMessage("Erase MCU", 20)
                If (BxDfu.EraseFlashMemory(handle, DfuErasePart.Block1)) Then
                    PrintProgressMessage("Erase MCU", 40)
                    If (BxDfu.EraseFlashMemory(handle, DfuErasePart.Block2)) Then
                        PrintProgressMessage("Erase MCU", 60)
                        If (BxDfu.EraseFlashMemory(handle, DfuErasePart.Block3)) Then
                            success = True
                        End If
                    End If
                End If
            End If
        Else
            success = BxDfu.EraseFlashMemory(handle, DfuErasePart.All)
        End If

        If (Not success) Then
            BxUtil.LogUsbError("FAILED Erase MCU")
        Else
            PrintOKMessage("Erase MCU")
        End If

        PrintProgressMessage("Programming MCU", 0)
        Dim bytesToProgram As Integer = rawFirmware.Length
        Dim pageSize As Integer
        Dim offset As Integer = 0

        ' success is reset here, so the programming loop runs whatever the erase result was.
        success = True
        While (success AndAlso bytesToProgram > 0)
            ' Pages are at most 0x400 bytes. A 0x1234-byte image goes out as four 0x400 pages and
            ' one 0x234 page. After the first page the bar shows CInt(1024 / 4660 * 100) = 22%.
            pageSize = Math.Min(bytesToProgram, &H400)

            success = BxDfu.ProgramFirmwareFrame(handle, rawFirmware, offset, pageSize)

            offset += pageSize
            bytesToProgram -= pageSize
            Dim percent As Integer = CInt((rawFirmware.Length - bytesToProgram) / rawFirmware.Length * 100)

            PrintProgressMessage("Programming MCU", percent)
        End While

        If (Not success) Then
            BxUtil.LogUsbError("FAILED Programming MCU")
        Else
            PrintOKMessage("Programming MCU")
        End If

        ' Restore the SSB pseudo factory programmed state
        If Not BxDfu.WriteConfigurationByte(handle, DfuConfigByte.SSB, &HFC) Then
            BxUtil.LogUsbError("Failed to set SSB")
            success = False
        End If

        ' Reads the security bytes again after SSB was written, so the console shows the state the
        ' device ends up in.
        PrintProgressMessage("Software Security Check", 0)
        If (BxDfu.TryReadConfigByte(handle, DfuConfigByte.SSB, ssb)) Then
            Select Case ssb
                Case &HFF : PrintOKMessage("Software Security Check (NO SECURITY)")
                Case &HFE : PrintOKMessage("Software Security Check (WRITE SECURITY)")
                Case &HFC : PrintOKMessage("Software Security Check")
                Case Else : PrintOKMessage("Software Security Check (???)")
            End Select
        Else
            BxUtil.LogUsbError("Checking Software Security failed")
            Return False
        End If


        PrintProgressMessage("Hardware Security Check", 0)
        If (BxDfu.TryReadConfigByte(handle, DfuConfigByte.HSB, hsb)) Then
            If (hsb = Asc("{"c)) Then
                PrintOKMessage("Hardware Security Check")
            Else
                PrintOKMessage($"Hardware Security Check (0x{hsb:X2})")
            End If
        Else
            BxUtil.LogUsbError("FAILED Hardware Security Check")
            Return False
        End If

        PrintProgressMessage("Programmer Restart", 0)
        ' Sends the three-byte DFU command 04 03 00 and then a zero-length download. Both must
        ' succeed for the restart to count.
        Dim cmd() As Byte = {&H4, &H3, &H0}

        If (BxDfu.DfuDnload(handle, 0, cmd.Length, cmd, 2000) AndAlso
            BxDfu.DfuDnload(handle, 0, 0, New Byte() {}, 2000)) Then

            PrintOKMessage("Programmer Restart")
        Else
            BxUtil.LogUsbError("Programmer Restart")
            success = False
        End If

        Return success
    End Function

    ''' <summary>
    ''' Opens the device, resets it, selects configuration 1 and claims interface 0 before calling
    ''' FlashBx3240. It releases the interface afterwards, and every early exit jumps to the label
    ''' with result False.
    ''' </summary>
    Private Function FlashBx3240Device(ByVal targetUsbProfile As MonoUsbProfile, ByVal firmwarePath As String, Optional ByVal newSerial As String = "") As Boolean
        Dim result As Boolean
        Dim errUsb As Integer

        PrintProgressMessage("Open USB Device Handle", 0)
        Using handle As MonoUsbDeviceHandle = targetUsbProfile.OpenDeviceHandle()
            If (handle.IsInvalid) Then
                Console.Error.WriteLine("Failed Open USB Device Handle")
                result = False
                ' A GoTo out of the Using block still disposes the handle on the way out.
                GoTo Lbl_FlashBx3240DeviceExit
            End If
            PrintOKMessage("Open USB Device Handle")

            PrintProgressMessage("Reset USB Device", 0)
            If (MonoUsbApi.ResetDevice(handle) = 0) Then
                PrintOKMessage("Reset USB Device")
            Else
                BxUtil.LogUsbError("FAILED Reset USB Device")
                result = False
                GoTo Lbl_FlashBx3240DeviceExit
            End If

            PrintProgressMessage("SetConfiguration", 0)
            If (MonoUsbApi.SetConfiguration(handle, 1) <> 0) Then
                BxUtil.LogUsbError("FAILED SetConfiguration")
                result = False
                GoTo Lbl_FlashBx3240DeviceExit
            End If

            PrintProgressMessage("Claim Interface", 0)
            errUsb = MonoUsbApi.ClaimInterface(handle, 0)

            If (errUsb = 0) Then
                PrintOKMessage("Claim Interface")

                ' The interface is released whatever FlashBx3240 returned. A failed release is
                ' only logged and doesn't change result.
                result = FlashBx3240(handle, firmwarePath, newSerial)

                If (MonoUsbApi.ReleaseInterface(handle, 0) = 0) Then
                    PrintOKMessage("Released Interface(0)")
                Else
                    BxUtil.LogUsbError("FAILED to release Interface 0")
                End If
            Else
                BxUtil.LogUsbError("FAILED Claiming Interface")
            End If

            handle.Close()
            PrintOKMessage("Closed Device Handle")
        End Using

        If (Not result) Then GoTo Lbl_FlashBx3240DeviceExit
        PrintOKMessage("Firmware update successfull")
        Console.ForegroundColor = ConsoleColor.Red
        Console.WriteLine("Please unplug and reconnect the usb device to finish the update!")
        Console.ResetColor()
        Return True

Lbl_FlashBx3240DeviceExit:

        Return result
    End Function

    ''' <summary>
    ''' Writes the serial into the A image at 0x39D8, saves it as a temporary Intel HEX file, and
    ''' runs the bundled loader on the device node for the given bus and address. It returns True
    ''' only when the loader exits with code 0.
    ''' </summary>
    Private Function UpdateCypressCY7C68013A(ByVal busnumber As Integer, ByVal devicenumber As Integer, firmwareBox As Bx48FirmwareContainer, ByVal newSerial As String) As Boolean
        Dim cmdfxload As String
        Dim devicepath As String
        Dim fxloadpath As String
        Dim fxloadSecondStageFirmwarePath As String
        Dim assemblyLocation As String
        Dim assemblyPathParentDirectory As String
        Dim bxLibUsbFirmwareSubDirectoryIsDetected As Boolean
        Dim tmpFirmwarePath As String

        If (firmwareBox.CypressFirmware Is Nothing) Then
            Throw New ArgumentNullException(NameOf(firmwareBox))
        End If

        ' Modifies firmwareBox.CypressFirmware in place before it is written to disk.
        BxArrayUtil.InsertStringIntoArray(firmwareBox.CypressFirmware, &H39D8, newSerial)

        assemblyLocation = Reflection.Assembly.GetEntryAssembly.Location
        assemblyPathParentDirectory = Path.GetDirectoryName(assemblyLocation)

        ' Installed layout: when the program runs from .../lib/bxusb, the loader binary is looked
        ' up two levels higher.
        bxLibUsbFirmwareSubDirectoryIsDetected = assemblyPathParentDirectory.EndsWith("lib/bxusb")

        Dim rootdirectory As String = assemblyPathParentDirectory
        If (bxLibUsbFirmwareSubDirectoryIsDetected) Then
            ' Strips "lib/bxusb" and the separator before it. "/usr/lib/bxusb" is 14 characters,
            ' 14 - 9 - 1 = 4, giving "/usr" and then /usr/sbin/bxfxload.
            rootdirectory = assemblyPathParentDirectory.Substring(0, assemblyPathParentDirectory.Length - "lib/bxusb".Length - 1)
        End If

        ' In the source tree the fxload binary is there
        fxloadpath = Path.Combine(rootdirectory, Path.Combine("sbin", "bxfxload"))
        If (Not File.Exists(fxloadpath)) Then
            BxUtil.LogUsbError("bundled fxload not found error: " & fxloadpath)
            Return False
        End If

        ' The second-stage loader is resolved from the assembly directory itself, not from the
        ' root computed above.
        fxloadSecondStageFirmwarePath = Path.Combine(assemblyPathParentDirectory, Path.Combine("firmware", Path.Combine(".CYFX", "Vend_Ax.hex")))
        If (Not File.Exists(fxloadSecondStageFirmwarePath)) Then
            BxUtil.LogUsbError("second stage loader not found error")
            Return False
        End If

        ' Zero-padded libusb device node path: bus 1, device 5 gives /dev/bus/usb/001/005.
        devicepath = $"/dev/bus/usb/{busnumber:D3}/{devicenumber:D3}"
        If (Not File.Exists(devicepath)) Then
            BxUtil.LogUsbError("device file doesn't exist error")
            Return False
        End If

        tmpFirmwarePath = Path.GetTempFileName()

        ' save firmware to disk
        BxInOutIntelHex.SaveIntelHexFile(tmpFirmwarePath, firmwareBox.CypressFirmware, firmwareBox.CypressFirmware.Length, firmwareBox.CypressFirmware.Length, True, 16)

        ' Passes the device node, the image, the second-stage loader and the ID 19B2:0013. 0x13 is
        ' product 19, the value FlashTargetFirmware routes here.
        cmdfxload = $"-D {devicepath} -I {tmpFirmwarePath} -c 0x01 -s {fxloadSecondStageFirmwarePath} -t fx2lp -d 19B2:0013 &> /dev/null"

        Dim fxloadProcess As Process = Process.Start(fxloadpath, cmdfxload)

        ' Polls every 100 ms until the loader exits, blocking this thread.
        While (Not fxloadProcess.HasExited)
            System.Threading.Thread.Sleep(100)
        End While

        If (fxloadProcess.ExitCode = 0) Then
            PrintOKMessage("Programming Cypress CY7C68013A")
        Else
            BxUtil.LogUsbError("FAILED to program Cypress CY7C68013A")
        End If

        ' The temporary hex file is removed whatever the exit code.
        File.Delete(tmpFirmwarePath)
        Return (fxloadProcess.ExitCode = 0)
    End Function

    ''' <summary>
    ''' Sends 0xD0 and expects exactly the 2-byte reply D0 5A. A transfer error or any other reply
    ''' gives False.
    ''' </summary>
    Private Function BX48MainMCandFPGAPowerDown(handle As MonoUsbDeviceHandle) As Boolean
        BX48MainMCandFPGAPowerDown = False
        Dim buffer(63) As Byte        'Buffer wird auf 64 byte gesetzt
        Dim cmd() As Byte = {&HD0}
        Dim readbytescount As Integer

        Dim usbErr As Integer = MonoUsbApi.BulkTransfer(handle, BX48HardwareDataOut, cmd, cmd.Length, readbytescount, 1000)

        If usbErr = 0 Then
            usbErr = MonoUsbApi.BulkTransfer(handle, Bx48HardwareDataIn, buffer, buffer.Length, readbytescount, 1000)
            If usbErr = 0 Then
                If (readbytescount <> 2) Or (buffer(0) <> &HD0) Or (buffer(1) <> &H5A) Then
                    'Check if the Programm gives the right output
                    Return False
                Else 'Hier ist alles erfolgreich durchgeführt
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Same exchange as the power-down with command 0xD1. It expects D1 5A.
    ''' </summary>
    Private Function BX48StartPowerUpSequence(handle As MonoUsbDeviceHandle) As Boolean
        BX48StartPowerUpSequence = False
        Dim buffer(63) As Byte        'Buffer wird auf 64 byte gesetzt
        Dim cmd() As Byte = {&HD1}
        Dim readbytescount As Integer

        Dim usbErr As Integer = MonoUsbApi.BulkTransfer(handle, BX48HardwareDataOut, cmd, cmd.Length, readbytescount, 1000)

        If usbErr = 0 Then
            usbErr = MonoUsbApi.BulkTransfer(handle, Bx48HardwareDataIn, buffer, buffer.Length, readbytescount, 1000)

            If usbErr = 0 Then
                If ((readbytescount <> 2) Or (buffer(0) <> &HD1) Or (buffer(1) <> &H5A)) Then
                    Return False
                Else
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Resets the device, powers down the MCU and FPGA, sends 0xE1 and follows the progress replies
    ''' until done. It always tries to power up again and returns True only if both the erase and
    ''' the power-up succeed.
    ''' </summary>
    Public Function EraseAlteraFPGAConfiguration(handle As MonoUsbDeviceHandle) As Boolean
        Dim cmd() As Byte = {&HE1}
        Dim readbuf(63) As Byte
        Dim percent, lastpercent, counter As Integer
        Dim done As Boolean
        Dim readbyteCount As Integer

        MonoUsbApi.ResetDevice(handle)

        If (Not BX48MainMCandFPGAPowerDown(handle)) Then
            Console.Error.WriteLine("Failed to power down MCU and FPGA")
            Return False
        End If

        Dim sw As New Stopwatch()
        sw.Start()

        ' Starte Erasen
        If (MonoUsbApi.BulkTransfer(handle, BX48HardwareDataOut, cmd, cmd.Length, readbyteCount, 1000) = 0) Then
            ' done is set only on failure paths, so Not done at the end means success. A reply
            ' with the wrong length or first byte is skipped and the next one is read.
            Do
                If (MonoUsbApi.BulkTransfer(handle, Bx48HardwareDataIn, readbuf, readbuf.Length, readbyteCount, 1000) = 0) Then
                    If (readbyteCount = 2) AndAlso (readbuf(0) = &HE1) Then
                        Select Case readbuf(1)
                            Case &H55 ' Marker für einen Schritt 0x55 = 'U'
                                counter += 1
                                ' Progress assumes 41 step markers and is capped at 99% until the
                                ' 0x5A end marker. For example, the 20th marker gives CInt(20 / 41
                                ' * 100) = 49.
                                percent = CInt(counter / 41 * 100)    '41 = Summe Schritte
                                If percent > 99 Then percent = 99
                                If percent > lastpercent Then
                                    lastpercent = percent
                                    PrintProgressMessage("Erasing FPGA", percent)
                                End If

                            Case &H5A ' Marker für Fertig 0x5A = 'Z'
                                sw.Stop()
                                PrintOKMessage("Erasing FPGA", sw.Elapsed)
                                Exit Do

                            Case Else
                                done = True
                                Exit Do
                        End Select
                    End If
                Else
                    done = True
                    Exit Do
                End If
            Loop
        Else
            done = True
        End If

        If (Not BX48StartPowerUpSequence(handle)) Then
            Return False
        End If

        Return Not done
    End Function

    ''' <summary>
    ''' Powers down, bit-reverses a copy of the configuration, and sends it in 32-byte frames from
    ''' offset up to byteCount, then powers up. It returns True only if every frame got the reply E2
    ''' 5A.
    ''' </summary>
    Public Function ProgramAlteraFPGAConfiguration(handle As MonoUsbDeviceHandle, fpgaConfigData() As Byte, Optional ByVal offset As Integer = 0, Optional ByVal byteCount As Integer = &H80000) As Boolean
        Dim readbuf(63) As Byte
        Dim cmdbuf(37) As Byte 'Befehl für APHelper, erstes Byte ist das Command und die Restlichen sind Pakete für die Cyclone3
        Dim percent, lastpercent As Integer
        Dim done As Boolean

        ' The power-down result is not checked here.
        BX48MainMCandFPGAPowerDown(handle)

        ' Copying first means BitReverser gets a local buffer rather than the caller's array.
        Dim tmpBuffer(fpgaConfigData.Length - 1) As Byte
        'ValueForBuffer in buffer speichern
        Array.Copy(fpgaConfigData, tmpBuffer, tmpBuffer.Length)

        '********************BIT-REVERSER*************************
        BxArrayUtil.BitReverser(tmpBuffer)
        '********************BIT-REVERSER*************************

        Dim readOk As Boolean
        Dim sw As New Stopwatch()
        sw.Start()

        ' Starte Programmieren
        Do
            ' Frame layout, 38 bytes: 0xE2, a 4-byte big-endian address, the length 0x20, then 32
            ' data bytes. Offset 0x12345 gives address bytes 00 01 23 45.
            cmdbuf(0) = &HE2 'Configuration Schreiben FPGA
            cmdbuf(1) = CByte((offset >> &H18) And &HFF) ' Give Adresse
            cmdbuf(2) = CByte((offset >> &H10) And &HFF)
            cmdbuf(3) = CByte((offset >> 8) And &HFF)
            cmdbuf(4) = CByte(offset And &HFF)
            cmdbuf(5) = &H20
            ' Each frame reads 32 bytes at offset, so fpgaConfigData must hold at least byteCount
            ' bytes. The default 0x80000 means 16,384 frames.
            Array.Copy(tmpBuffer, offset, cmdbuf, 6, &H20)
            Dim bytesRead As Integer
            If (MonoUsbApi.BulkTransfer(handle, BX48HardwareDataOut, cmdbuf, cmdbuf.Length, bytesRead, 1000) = 0) Then
                readOk = (MonoUsbApi.BulkTransfer(handle, Bx48HardwareDataIn, readbuf, readbuf.Length, bytesRead, 1000) = 0)
                If (Not readOk) OrElse bytesRead <> 2 Then done = True : Exit Do
                If (readbuf(0) <> &HE2) Or (readbuf(1) <> &H5A) Then done = True : Exit Do 'Es geht nur bei erfolg weiter!
            Else
                done = True : Exit Do
            End If
            ' Computed before the offset advances, so the loop's last bar shows just under 100%.
            ' PrintOKMessage then replaces it.
            percent = CInt(offset / byteCount * 100)

            If percent > lastpercent Then
                PrintProgressMessage("Programming FPGA", percent)
                lastpercent = percent
            End If

            offset += &H20
        Loop While (offset < byteCount)

        sw.Stop()
        If (Not done) Then PrintOKMessage("Programming FPGA", sw.Elapsed)

        BX48StartPowerUpSequence(handle)

        Return Not done
    End Function

    ''' <summary>
    ''' Erases the MCU flash one 1024-byte block at a time through bootloader command 0x01. It
    ''' returns False with a hex dump of the exchange if a reply isn't 2 bytes starting with 0x01.
    ''' </summary>
    Private Function EraseC8051F132(handle As MonoUsbDeviceHandle) As Boolean
        Dim readbuf(64) As Byte
        Dim Errormsg As String
        Dim cmdbuf(38) As Byte 'Befehl
        Dim lastpercent As Integer
        Dim readbyteCount As Integer
        Dim readOk As Boolean

        'Die Blöcke löschen in MC
        lastpercent = 0

        Dim sw As New Stopwatch()
        sw.Start()

        ' Addresses go from 0xFBFF down to 0x03FF in steps of 1024, the last byte of each block:
        ' (0xFBFF - 0x3FF) / 0x400 + 1 = 63 commands.
        For channel As Integer = &HFBFF To 1023 Step -1024

            ' The bar counts blocks against 14 and is capped at 100, so it shows full after the
            ' 14th block.
            PrintProgressMessage("Erasing MCU", CInt(Math.Min(lastpercent / 14 * 100, 100)))

            cmdbuf(0) = &H1         ' Befehl Loeschen
            ' 6-byte command: 0x01, the big-endian block address, then 0. For example, 0xF7FF
            ' gives 00 00 F7 FF.
            cmdbuf(1) = CByte((channel >> &H18) And &HFF) ' Give Adresse
            cmdbuf(2) = CByte((channel >> &H10) And &HFF)
            cmdbuf(3) = CByte((channel >> 8) And &HFF)
            cmdbuf(4) = CByte(channel And &HFF)
            cmdbuf(5) = 0

            If (MonoUsbApi.BulkTransfer(handle, Bx48MethodDataRequestEndpoint, cmdbuf, 6, readbyteCount, 1000) = 0) Then
                readOk = (MonoUsbApi.BulkTransfer(handle, Bx48ReadDataResponseEndpoint, readbuf, 2, readbyteCount, 1000) = 0)
                If (Not readOk) OrElse (readbyteCount <> 2) OrElse (readbuf(0) <> &H1) Then
                    Console.WriteLine()
                    Errormsg = "Error while erasing main controller flash!" + Environment.NewLine
                    Errormsg = Errormsg + "Send: " + BitConverter.ToString(cmdbuf) + Chr(13) + Chr(10)
                    Errormsg = Errormsg + "Received: " + BitConverter.ToString(readbuf, 0, readbyteCount)
                    Console.Error.WriteLine(Errormsg)
                    Return False
                End If
            End If

            lastpercent += 1

        Next channel

        sw.Stop()
        PrintOKMessage("Erasing MCU", sw.Elapsed)

        Return True
    End Function

    ''' <summary>
    ''' Writes the first 0xFC00 bytes (64,512) of rawFirmware to the MCU in 32-byte chunks with
    ''' command 0x02, so the array must hold at least that many bytes. A reply that isn't 2 bytes
    ''' starting with 0x02 stops with False.
    ''' </summary>
    Private Function ProgramSilabsC8051F132(ByVal handle As MonoUsbDeviceHandle, rawFirmware() As Byte) As Boolean
        Dim readbuf(64) As Byte
        Dim cmdbuf() As Byte
        Dim errorMsg As String
        Dim offset As Integer = 0
        Dim length As Byte = &H20
        Dim lastpercent As Integer
        Dim percent As Integer
        Dim readbyteCount As Integer
        Dim readOk As Boolean

        'Flash write
        ReDim cmdbuf(0 To 6 + length)

        Dim sw As New Stopwatch()
        sw.Start()

        Do
            ' Limits the last chunk to the bytes left before 0xFC00. 0xFC00 is a multiple of 32,
            ' so every chunk is 32 bytes, 2,016 frames in all.
            length = CByte(Math.Min(length, &HFC00 - offset))

            ' Header: 0x02, a 4-byte big-endian address, 0, then the chunk length.
            cmdbuf(0) = &H2         ' Befehl Programm byte
            cmdbuf(1) = CByte((offset >> 24) And &HFF) ' Gibt Adresse an
            cmdbuf(2) = CByte((offset >> 16) And &HFF)
            cmdbuf(3) = CByte((offset >> 8) And &HFF)
            cmdbuf(4) = CByte((offset) And &HFF)
            cmdbuf(5) = 0           ' Gibt Array länge an
            cmdbuf(6) = length

            Array.Copy(rawFirmware, offset, cmdbuf, 7, length)

            If (MonoUsbApi.BulkTransfer(handle, Bx48MethodDataRequestEndpoint, cmdbuf, cmdbuf.Length, readbyteCount, 1000) = 0) Then
                readOk = (MonoUsbApi.BulkTransfer(handle, Bx48ReadDataResponseEndpoint, readbuf, 2, readbyteCount, 1000) = 0)
                If (Not readOk) OrElse (readbyteCount <> 2) OrElse (readbuf(0) <> &H2) Then
                    errorMsg = "Error while programming main controller flash!" + Environment.NewLine
                    errorMsg = errorMsg + "Send: " + BitConverter.ToString(cmdbuf, 0, 7) + Environment.NewLine
                    errorMsg = errorMsg + "Received: " + BitConverter.ToString(readbuf, 0, readbyteCount)
                    Console.Error.WriteLine(errorMsg)
                    Return False
                End If
            End If

            offset += length
            percent = CInt(offset / &HFC00 * 100)

            If (percent > lastpercent) Then
                PrintProgressMessage("Programming MCU", percent)
                lastpercent = percent
            End If
        Loop While (offset < &HFC00)

        sw.Stop()
        PrintOKMessage("Programming MCU", sw.Elapsed)

        Return True
    End Function

    ''' <summary>
    ''' Starts the MCU bootloader (0xD2, expecting D2 5A), erases and programs the B section, then
    ''' sends 0x0F on endpoint 4 so the device jumps to its main program. The process exits with
    ''' code -1 if erase or programming fails.
    ''' </summary>
    Private Function UpdateC8051F132Firmware(ByVal handle As MonoUsbDeviceHandle, firmwareBox As Bx48FirmwareContainer) As Boolean
        Dim cmdbuf(38) As Byte              'Befehl 64 Bytes lang 
        Dim readbuf(64) As Byte
        Dim bytereceived As Boolean = False
        Dim ReadbyteCount As Integer
        Dim flashok As Boolean

        PrintOKMessage("Starting MCU boot loader.")
        ' in den Bootloader springen, denn bei einem Kaltstart ist der Stack Überlauf
        If (MonoUsbApi.BulkTransfer(handle, BX48HardwareDataOut, New Byte() {&HD2}, 1, ReadbyteCount, 1000) = 0) Then
            Dim tmpBuffer(63) As Byte
            If (MonoUsbApi.BulkTransfer(handle, Bx48HardwareDataIn, tmpBuffer, tmpBuffer.Length, ReadbyteCount, 1000) = 0) Then
                bytereceived = (ReadbyteCount = 2) And (tmpBuffer(0) = &HD2) And (tmpBuffer(1) = &H5A)
            End If
        End If

        If (Not bytereceived) Then
            Console.Error.WriteLine("Failed to start the bootloader of the BX48.")
            Return False
        End If

        If Not EraseC8051F132(handle) Then
            Environment.Exit(-1) 'Programm abbrechen
        End If

        ' Programs from a copy of the B section, so the container's array is not passed on.
        Dim rawFirmware(firmwareBox.SilabsFirmware.Length - 1) As Byte
        Array.Copy(firmwareBox.SilabsFirmware, rawFirmware, rawFirmware.Length)

        If Not ProgramSilabsC8051F132(handle, rawFirmware) Then
            Environment.Exit(-1) 'Programm abbrechen
        End If

        PrintOKMessage("Stopped MCU boot loader.")

        'In das Mainprogramm springen
        cmdbuf(0) = &HF
        ' Success here means only that a reply to 0x0F could be read. Its content is not checked.
        If MonoUsbApi.BulkTransfer(handle, Bx48MethodDataRequestEndpoint, cmdbuf, 1, ReadbyteCount, 1000) = 0 Then
            flashok = (MonoUsbApi.BulkTransfer(handle, Bx48ReadDataResponseEndpoint, readbuf, readbuf.Length, ReadbyteCount, 1000) = 0)
        End If
        If (Not flashok) Then Console.Error.WriteLine("Failed to start the main program of the BX48.")

        Return flashok
    End Function

    ''' <summary>
    ''' Reads the serial with command 0xC1/0x81 and decodes bytes 1..bsnLen-1 as Windows-1252. It
    ''' returns "" on failure.
    ''' </summary>
    Private Function ReadBx48Serial(handle As MonoUsbDeviceHandle) As String
        Dim result As String = ""
        Dim bsn(255) As Byte
        Dim bsnLen As Byte

        PrintProgressMessage("Reading Device Serial#", 0)
        If (BxUsbMetaData.SendBxCommand(handle, &HC1, &H81, bsn, bsnLen)) Then
            result = Encoding.GetEncoding(1252).GetString(bsn, 1, bsnLen - 1)
        End If

        If (Not String.IsNullOrEmpty(result)) Then
            PrintOKMessage($"Reading Device Serial# ({result})")
        Else
            BxUtil.LogUsbError("FAILED Reading Device Serial#")
        End If
        Return result
    End Function

    ''' <summary>
    ''' Checks and decrypts the package, then programs the FPGA, the MCU and the USB controller in
    ''' that order. The USB controller is loaded by the external tool after the USB handle is
    ''' closed, and any failed stage skips the stages after it.
    ''' </summary>
    Public Sub FlashBx48Device(ByVal profile As MonoUsbProfile, ByVal firmwarePath As String, Optional ByVal newserial As String = "")
        If (Not (IO.File.Exists(firmwarePath))) Then
            Console.Error.WriteLine("firmware not found error")
            Return
        End If

        Dim firmwarePathName As String = Path.GetFileName(firmwarePath)
        ' Accepts names such as Bx48v123ek.bin or Bx48IIv123ek.bin: exactly three digits, with
        ' optional "II".
        If (Not Regex.IsMatch(firmwarePathName, "^Bx48(II)?v\d{3}ek\.bin$")) Then
            Console.Error.WriteLine($"invalid firmware file error. (Path={firmwarePath})")
            Return
        End If

        Dim firmwareFile() As Byte
        Dim firmwareBox As Bx48FirmwareContainer

        Try
            ' Any error while reading, decrypting, decompressing or parsing the package ends the
            ' update with one IO message.
            firmwareFile = DecryptBX48Firmware(firmwarePath)
            firmwareBox = New Bx48FirmwareContainer(firmwareFile)
        Catch ex As Exception
            Console.Error.WriteLine($"firmware file IO-Error. (Path={firmwarePath})")
            Return
        End Try

        Dim programSuccess As Boolean = False
        Dim sw As New Diagnostics.Stopwatch()
        sw.Start()

        If BxUtil.Session.IsInvalid Then
            BxUtil.LogUsbError("USB session is invalid")
        End If

        Using handle As MonoUsbDeviceHandle = profile.OpenDeviceHandle()
            If (handle.IsInvalid) Then
                Console.Error.WriteLine("Failed to create device handle")
            End If

            ' Claim the USB interface 
            If (MonoUsbApi.ClaimInterface(handle, 0) = 0) Then

                ' With no serial given, the device's current serial is read and reused for the A
                ' image. If that read fails, the method returns here without flashing.
                If (String.IsNullOrEmpty(newserial)) Then
                    newserial = ReadBx48Serial(handle)
                    If (String.IsNullOrEmpty(newserial)) Then
                        Return
                    End If
                End If

                Dim result As Integer
                ' AndAlso skips programming when the erase fails. Either failure gives the same
                ' "Failed to erase FPGA" message.
                If EraseAlteraFPGAConfiguration(handle) AndAlso
                    ProgramAlteraFPGAConfiguration(handle, firmwareBox.AlteraFirmware) Then    'FPGA erasen und programieren
                    result = 1
                Else
                    result = 0
                End If

                programSuccess = (result <> 0)
                If (Not programSuccess) Then
                    Console.Error.WriteLine("Failed to erase FPGA")
                Else
                    programSuccess = UpdateC8051F132Firmware(handle, firmwareBox)
                End If

                MonoUsbApi.ReleaseInterface(handle, 0)
            Else
                BxUtil.LogUsbError("FAILED Claiming Interface")
            End If

            handle.Close()
        End Using

        If (programSuccess) Then
            ' Disconnect MCU afterwards Bootvorgangs ausführen.
            programSuccess = UpdateCypressCY7C68013A(profile.BusNumber, profile.DeviceAddress, firmwareBox, newserial)
        End If

        sw.Stop()
        If (programSuccess) Then
            PrintOKMessage("Firmware update successfull", sw.Elapsed)
            Console.ForegroundColor = ConsoleColor.Red
            Console.WriteLine("Please unplug and reconnect the usb device to finish the update!")
        End If
        Console.ResetColor()
    End Sub

    ''' <summary>
    ''' Matches any device with vendor 0x19B2, plus the single device 0x03EB:0x2FFD, the ID that
    ''' FlashTargetFirmware treats as empty bootloader mode.
    ''' </summary>
    Private Function IsBridalioDevicePredicate(itm As MonoUsbProfile) As Boolean
        Dim isStarterKit As Boolean
        Dim isBridalioVendor As Boolean
        Dim vendorId As Integer
        Dim productId As Integer

        vendorId = itm.DeviceDescriptor.VendorID
        productId = itm.DeviceDescriptor.ProductID

        isStarterKit = (vendorId = &H3EB) AndAlso (productId = &H2FFD)
        isBridalioVendor = (vendorId = &H19B2)

        If (Not isBridalioVendor) AndAlso (Not isStarterKit) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns the first matching device with the given bus number and address, or Nothing after
    ''' printing a not-found error. FlashTargetFirmware returns at once on Nothing.
    ''' </summary>
    Private Function GetTargetUsbProfile(pl As MonoUsbProfileList, targetUsbBusNumber As Integer, targetUsbDeviceAddress As Integer) As MonoUsbProfile
        Dim filteredList As List(Of MonoUsbProfile)
        Dim targetUsbProfile As MonoUsbProfile

        Dim prgPrefix As String = $"Searching USB device (ID #{targetUsbBusNumber:D3}:{targetUsbDeviceAddress:D3})"
        PrintProgressMessage(prgPrefix, 0)

        filteredList = pl.GetList.FindAll(AddressOf IsBridalioDevicePredicate)

        targetUsbProfile = Nothing
        For Each usbDevice As MonoUsbProfile In filteredList
            If (usbDevice.BusNumber = targetUsbBusNumber) AndAlso (usbDevice.DeviceAddress = targetUsbDeviceAddress) Then
                targetUsbProfile = usbDevice
                PrintOKMessage(prgPrefix)
                Exit For
            End If
        Next

        If (targetUsbProfile Is Nothing) Then
            Console.ForegroundColor = ConsoleColor.Red
            Console.Error.WriteLine("Device ID {0:D3}:{1:D3} not found.", targetUsbBusNumber, targetUsbDeviceAddress)
            Console.ResetColor()
        End If

        Return targetUsbProfile
    End Function

    ''' <summary>
    ''' Routes on product ID: 16 to 18 go to the DFU path, 19 to the package path, and 0x2FFD is
    ''' refused. Any other product, including other 0x19B2 devices, is reported as unsupported.
    ''' </summary>
    Private Sub FlashTargetFirmware(targetUsbProfile As MonoUsbProfile, firmwarePath As String, Optional ByVal newDeviceSerial As String = "")
        If (targetUsbProfile Is Nothing) Then
            Return
        End If

        Dim productId As Integer = targetUsbProfile.DeviceDescriptor.ProductID

        Select Case productId
            Case 16, 17, 18
                If FlashBx3240Device(targetUsbProfile, firmwarePath, newDeviceSerial) Then
                End If
            Case 19
                FlashBx48Device(targetUsbProfile, firmwarePath, newDeviceSerial)

            Case &H2FFD
                ' empty bootloader mode
                Console.Error.WriteLine("For security reasons you need a device key to unbrick this device.")
                Return

            Case Else
                Console.Error.WriteLine("This device is not supported.")
        End Select
    End Sub

    ''' <summary>
    ''' Entry point. It enumerates devices in the shared session, picks the one at the given bus and
    ''' address, flashes it, then closes the profile list. An invalid session is only logged and
    ''' enumeration still runs.
    ''' </summary>
    Public Sub Flash(usbBusNumber As Integer, usbDeviceNumber As Integer, firmwarePath As String, Optional ByVal newDeviceSerial As String = "")
        Dim profilelist As MonoUsbProfileList
        Dim targetUsbProfile As MonoUsbProfile

        If (BxUtil.Session.IsInvalid) Then
            BxUtil.LogUsbError("USB session is invalid!")
        End If

        profilelist = New MonoUsbProfileList()
        profilelist.Refresh(BxUtil.Session)

        targetUsbProfile = GetTargetUsbProfile(profilelist, usbBusNumber, usbDeviceNumber)

        FlashTargetFirmware(targetUsbProfile, firmwarePath, newDeviceSerial)

        profilelist.Close()
    End Sub

End Class
