Imports Bridalio.Shared.BxTypes
Imports System.IO
Imports Bridalio.Shared.Web
Imports Bridalio.Shared.BxTypes.BxMemoryStreamExtensions
Imports System.Drawing

Namespace [Shared].BXIO

  ''' <summary>
  ''' Shared helpers only: loading and saving memory images in the supported hex and binary formats,
  ''' plus general file utilities.
  ''' </summary>
  Public Class BxFileIO


#Region " Text Files "

    Private Shared TrimmChars() As Char
    Friend Shared Function GetTextFileTrimmChars() As Char()
      If TrimmChars Is Nothing Then
        ' Built once and cached. Every caller gets the same array, so it must not be modified.
        TrimmChars = {Chr(&H9), Chr(&HA), Chr(&HB), Chr(&HC), Chr(&HD), Chr(&H20), ChrW(&H85), ChrW(&HA0), ChrW(&H1680), ChrW(&H2000), ChrW(&H2001), ChrW(&H2002), ChrW(&H2003), ChrW(&H2004), ChrW(&H2005), ChrW(&H2006), ChrW(&H2007), ChrW(&H2008), ChrW(&H2009), ChrW(&H200A), ChrW(&H200B), ChrW(&H2028), ChrW(&H2029), ChrW(&H3000), ChrW(&HFEFF), Chr(&H1A)}
      End If
      Return TrimmChars
    End Function

#End Region

#Region "Reading"

    ''' <summary>
    ''' loads a hex file into a byte array
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <param name="format"></param>
    ''' <param name="databuffer">the byte array's reference that will be filled with the hex file's data. If the array's size is less than the is less than the hex file's range(maxAddress - MinAddress) a new array will be created</param>
    ''' <param name="useroffset"></param>
    ''' <param name="preserve">if true the given byte array's content will be preserved as far as it's range doesn't overlap the hex file's range. Not supported for all input filetypes</param>
    ''' <param name="InitValue">If the byte array is larger than the hexfile's range the remaining bytes will be initialized with this value</param>
    ''' <param name="DatabufferByteCount">default value = -1. the number of bytes that are valid inside the given byte. if more data than the intialSize of the databuffer arry is loaded the array needs to be extended and the given count does come in handy here. If initialized with -1 the Databuffer's length is taken as the count of useful bytes if the array is preserved. Otherwise DatabufferByteCount will be ignored </param>
    ''' <param name="BufferOverSize">The last element (buffer len + BufferOverSize -1)that will be allocated in the given buffer. Only respected if the given databuffer was to small to hold the data in malformed form. Multible record types with load address may blow up the final Buffer</param>
    Public Shared Sub LoadFile(filename As String, format As HexFileFormat, ByRef databuffer() As Byte, Optional useroffset As Integer = 0, Optional preserve As Boolean = False, Optional InitValue As Integer = -1, Optional DatabufferByteCount As Integer = -1, Optional BufferOverSize As Integer = 0)
      Try
        If InitValue > 255 Then Throw New ArgumentOutOfRangeException("InitValue")
        ' Any negative value, not only -1, selects the shared default fill (0xFF unless changed).
        If InitValue < 0 Then
          InitValue = ValueForUndefinedBytes
        End If


        Dim InitValueByte As Byte = CByte(InitValue)

        ' If the file cannot be locked nothing is loaded and databuffer is left as it was, with no
        ' message.
        If BxFileInfo.IsLockable(filename, True) Then


          ' Resolved before the Auto case recurses, so the nested call gets the real count and
          ' never sees -1.
          If DatabufferByteCount = -1 Then DatabufferByteCount = databuffer.Length

          Select Case format
            Case HexFileFormat.Auto, HexFileFormat.Unknown
              Dim type = BxFileFormatDetection.GetHexFileFormat(filename)
              ' An unrecognised file falls back to Binary, as in the document LoadFile below.
              If type = HexFileFormat.Unknown Then type = HexFileFormat.Binary
              LoadFile(filename, type, databuffer, useroffset, preserve, InitValue, DatabufferByteCount, BufferOverSize)
            Case HexFileFormat.Binary
              BxInOutBinary.LoadBinaryFile(filename, databuffer, useroffset, preserve, DatabufferByteCount, BufferOverSize)
            Case HexFileFormat.Intel
              BxInOutIntelHex.LoadIntelHexFile(filename, databuffer, useroffset, preserve, InitValueByte, DatabufferByteCount, BufferOverSize)
            Case HexFileFormat.Motorola
              ' Invalid lines or checksums in an S-record file are swallowed here, so they never
              ' reach the report prompt below.
              Try
                BxInOutMotorolaHex.LoadMotorolaSRecordFile(filename, databuffer, useroffset, preserve, InitValueByte, DatabufferByteCount, BufferOverSize)
              Catch ex As BxIOHexFileContainsInvalidLinesException
              Catch ex As bxIOFileContainsInvalidChecksumsException
              End Try
            Case HexFileFormat.StraightHex
              BxInOutStraightHex.LoadStraightHexFile(filename, databuffer, useroffset, preserve, InitValueByte, DatabufferByteCount, BufferOverSize)
            Case HexFileFormat.Tektronix
              BxInOutTektronix.LoadTektronixFile(filename, databuffer, useroffset, preserve, InitValueByte, DatabufferByteCount, BufferOverSize)
            Case HexFileFormat.TektronixExtended
              BxInOutTektronixExtended.LoadTektronixExtendedFile(filename, databuffer, useroffset, preserve, InitValueByte, DatabufferByteCount, BufferOverSize)
            Case HexFileFormat.Jedec
              BxInOutJedec.Load(filename, databuffer, useroffset, preserve, InitValueByte, DatabufferByteCount, BufferOverSize)
            Case HexFileFormat.AsciiSpace
              ' For the two ASCII formats the loader fills a document instead of the array. When
              ' preserving, the old content is written in first so the file data overlays it.
              ' DatabufferByteCount, InitValue and BufferOverSize are not used here.
              Dim buffer As New BxBinaryDocument
              If preserve Then
                buffer.Write(databuffer, 0, databuffer.Length)
              End If
              BxInOutAsciiSpace.LoadFile(filename, useroffset, buffer)
              buffer.Seek(0, SeekOrigin.Begin)
              ' The array is rebuilt to the document's full length. A 256 byte document gives
              ' indices 0 to 255, and an empty one gives a zero-length array.
              ReDim databuffer(CInt(buffer.Length - 1))
              buffer.Read(databuffer, 0, databuffer.Length)


            Case HexFileFormat.AsciiHex
              Dim buffer As New BxBinaryDocument
              If preserve Then
                buffer.Write(databuffer, 0, databuffer.Length)
              End If
              BxInOutAsciiHex.LoadFile(filename, useroffset, buffer)
              buffer.Seek(0, SeekOrigin.Begin)
              ReDim databuffer(CInt(buffer.Length - 1))
              buffer.Read(databuffer, 0, databuffer.Length)


          End Select

        End If

      Catch ex As Exception
        ' An IndexOutOfRangeException ends the load silently. Every other exception asks the user,
        ' and blocks until they answer.
        If TypeOf ex Is IndexOutOfRangeException Then Exit Sub
        If MsgBox("The application failed to load file '" & filename & "' due to an unexpected io error." & vbNewLine & "Whould you like to report this error to the developers?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
          Using report As New BxReport
            If File.Exists(filename) Then
              report.Attachments.Add(filename)
            End If
            report.Summary = "failed to load a file type="
            report.ThrownException = ex
            report.PostReport()
          End Using
        End If
      End Try
    End Sub

    Public Shared Function LoadFile(aFileName As String, Optional format As HexFileFormat = HexFileFormat.Auto) As BxBinaryDocument
      ' A null, empty or missing path throws before any detection is attempted.
      If String.IsNullOrEmpty(aFileName) OrElse Not IO.File.Exists(aFileName) Then Throw New IOException()

      Dim type As HexFileFormat
      If format = HexFileFormat.Auto Then
        type = BxFileFormatDetection.GetHexFileFormat(aFileName)
      Else
        type = format
      End If
      ' An unrecognised file falls back to Binary, so its raw bytes are returned unchanged.
      If type = HexFileFormat.Unknown Then type = HexFileFormat.Binary

      Select Case type

        Case HexFileFormat.AsciiSpace
          Return BxInOutAsciiSpace.LoadFile(aFileName, 0L, Nothing)
        Case HexFileFormat.AsciiHex
          Return BxInOutAsciiHex.LoadFile(aFileName, 0L, Nothing)
        Case HexFileFormat.Auto
          Throw New NotSupportedException("impossible!")
        Case HexFileFormat.Binary
          Return New BxBinaryDocument(aFileName) 'simply wrap the file
        Case HexFileFormat.Intel
          Return BxInOutIntelHex.LoadIntelHexFile(aFileName, 0L, Nothing, -1)
        Case HexFileFormat.Jedec
          ' These loaders only fill arrays. Because buffer is passed ByRef, whatever array the
          ' loader leaves behind is copied into a new document. The document is rewound so reading
          ' starts at offset 0.
          Dim buffer(0) As Byte
          BxInOutJedec.Load(aFileName, buffer, 0, False, 255, 0, 0)
          Dim result = New BxBinaryDocument
          result.Write(buffer, 0, buffer.Length)
          result.Seek(0, SeekOrigin.Begin)
          Return result
        Case HexFileFormat.Motorola
          ' A damaged S-record file still returns the part that was loaded, taken from the
          ' exception, instead of failing.
          Try
            Return BxInOutMotorolaHex.LoadMotorolaSRecordFile(aFileName, Nothing)
          Catch ex As BxIOHexFileContainsInvalidLinesException
            Return ex.LoadedDocument
          Catch ex As bxIOFileContainsInvalidChecksumsException
            Return ex.LoadedDocument
          End Try
        Case HexFileFormat.StraightHex
          Dim buffer(0) As Byte
          BxInOutStraightHex.LoadStraightHexFile(aFileName, buffer, 0, False, 255, 0, 0)
          Dim result = New BxBinaryDocument
          result.Write(buffer, 0, buffer.Length)
          result.Seek(0, SeekOrigin.Begin)
          Return result
        Case HexFileFormat.Tektronix
          Dim buffer(0) As Byte
          BxInOutTektronix.LoadTektronixFile(aFileName, buffer, 0, False, 255, 0, 0)
          Dim result = New BxBinaryDocument
          result.Write(buffer, 0, buffer.Length)
          result.Seek(0, SeekOrigin.Begin)
          Return result
        Case HexFileFormat.TektronixExtended
          Dim buffer(0) As Byte
          BxInOutTektronixExtended.LoadTektronixExtendedFile(aFileName, buffer, 0, False, 255, 0, 0)
          Dim result = New BxBinaryDocument
          result.Write(buffer, 0, buffer.Length)
          result.Seek(0, SeekOrigin.Begin)
          Return result
        Case Else
          Throw New NotSupportedException
      End Select

    End Function

#End Region

#Region "Writing"

    Public Shared Sub SaveFile(filename As String, format As HexFileFormat, ByRef databuffer() As Byte, Optional DatabufferByteCount As Integer = -1, Optional hexRecordLength As Integer = 32)
      If filename Is Nothing Then Throw New ArgumentNullException("filename")
      ' A null buffer is saved as empty rather than rejected.
      If databuffer Is Nothing Then databuffer = {}
      If DatabufferByteCount = -1 Then DatabufferByteCount = databuffer.Length

      Select Case format
        Case HexFileFormat.Auto
          ' The extension is matched case-insensitively, and unknown extensions are saved as
          ' binary. Auto never picks StraightHex, plain Tektronix or AsciiHex. Auto's Intel branch
          ' always uses records of 32 and ignores hexRecordLength.
          Select Case IO.Path.GetExtension(filename).ToLower
            Case ".bin", "._51", ".rom"
              BxInOutBinary.SaveBinary(filename, databuffer, DatabufferByteCount)
            Case ".ihx", ".hex"
              BxInOutIntelHex.SaveIntelHexFile(filename, databuffer, DatabufferByteCount, DatabufferByteCount, True, 32)
            Case ".mhx", ".s19", ".mcd", ".tcd", ".gcc"
              BxInOutMotorolaHex.SaveMotorolaSRecordFile(filename, databuffer, DatabufferByteCount, DatabufferByteCount)
            Case ".tek"
              BxInOutTektronixExtended.SaveTektronixExtendedFile(filename, databuffer, DatabufferByteCount)
            Case ".jed", ".jdc"
              BxInOutJedec.Save(filename, databuffer, DatabufferByteCount)
            Case ".asc"
              BxInOutAsciiSpace.SaveFile(filename, databuffer, DatabufferByteCount)
            Case Else
              BxInOutBinary.SaveBinary(filename, databuffer, DatabufferByteCount)
          End Select
        Case HexFileFormat.Binary
          BxInOutBinary.SaveBinary(filename, databuffer, DatabufferByteCount)
        Case HexFileFormat.Intel
          BxInOutIntelHex.SaveIntelHexFile(filename, databuffer, DatabufferByteCount, DatabufferByteCount, True, hexRecordLength)
        Case HexFileFormat.Motorola
          BxInOutMotorolaHex.SaveMotorolaSRecordFile(filename, databuffer, DatabufferByteCount, DatabufferByteCount)
        Case HexFileFormat.StraightHex
          BxInOutStraightHex.SaveStraightHex(filename, databuffer, DatabufferByteCount)
        Case HexFileFormat.Tektronix
          ' Plain Tektronix is limited to 16-bit addresses, so 0xFFFF bytes are accepted and
          ' 0x10000 are rejected.
          If DatabufferByteCount > &HFFFF Then Throw New NotSupportedException("It's not possible to save a File in Tektronix file format that exceed the allowed address Range of 0x0000-0xffff")
          BxInOutTektronix.SaveTektronixFile(filename, databuffer, DatabufferByteCount)
        Case HexFileFormat.TektronixExtended
          BxInOutTektronixExtended.SaveTektronixExtendedFile(filename, databuffer, DatabufferByteCount)
        Case HexFileFormat.Jedec
          BxInOutJedec.Save(filename, databuffer, DatabufferByteCount)
        Case HexFileFormat.AsciiSpace
          BxInOutAsciiSpace.SaveFile(filename, databuffer, DatabufferByteCount)
        Case HexFileFormat.AsciiHex
          BxInOutAsciiHex.SaveFile(filename, databuffer, DatabufferByteCount)
        ' Unknown or Auto-like values that reach here write nothing and raise no error.
        Case Else
      End Select

    End Sub

#End Region

#Region "Images"

    Public Shared Function ImageFromFile(aFileName As String) As Image
      If aFileName Is Nothing Then Throw New ArgumentNullException("aFileName")
      Using fs As New IO.FileStream(aFileName, FileMode.Open, FileAccess.Read)
        ' GDI+ reads the image's stream for as long as the image lives, so it gets a copy in
        ' memory that stays open; the file itself is closed.
        Dim ms As New MemoryStream()
        fs.CopyTo(ms)
        ms.Position = 0
        Return Image.FromStream(ms)
      End Using
    End Function

#End Region

#Region "File Processing"

    ''' <summary>
    ''' Fill value used by LoadFile whenever InitValue is negative.
    ''' </summary>
    Public Shared ValueForUndefinedBytes As Byte = &HFF
    Public Shared Function BinaryCompare(fileA As String, fileB As String) As Boolean
      If fileA Is Nothing Then Throw New ArgumentNullException("fileA")
      If fileB Is Nothing Then Throw New ArgumentNullException("fileB")
      ' Two spellings of the same path that differ only in case count as equal without reading.
      ' Other spellings of the same file are still compared by fc.
      If fileA.Equals(fileB, StringComparison.OrdinalIgnoreCase) Then Return True


      ' The Windows fc tool compares the files in binary mode. Only exit code 0 means identical.
      ' Any other code gives False, whether the files differ or fc failed.
      Dim startInfo As New ProcessStartInfo With {.FileName = "fc", .Arguments = "/B /A "}
      startInfo.Arguments &= """" & fileA & """ "
      startInfo.Arguments &= """" & fileB & """"
      startInfo.UseShellExecute = False
      startInfo.CreateNoWindow = True
      Dim proc As Process = Process.Start(startInfo)
      proc.WaitForExit()
      Return proc.ExitCode = 0

    End Function

    ''' <summary>
    ''' An existing file that is not writeable throws. A missing one is created empty. In both cases
    ''' the last write time is set to local now.
    ''' </summary>
    Public Shared Sub Touch(aFilePath As String)

      If File.Exists(aFilePath) Then
        If Not BxFileInfo.IsWriteable(aFilePath, False) Then Throw New NotSupportedException
      Else
        Using s = File.Create(aFilePath)
          s.Close()
        End Using
      End If

      IO.File.SetLastWriteTime(aFilePath, Now)
    End Sub


    ''' <summary>
    ''' copies part of a file into another
    ''' The source file can only be read if access is not reserved by memory mapped IO. In this case this method will raise an Access denied exception
    ''' The destination file will be overwritten within the specified address range. If it does not exists it will be automatically created.
    ''' By default the destination is overwreitten a given length beginning from destOffset. If the the source file is located at the destination position then it will be overwritten.
    ''' </summary>
    ''' <param name="srcFile"></param>
    ''' <param name="srcOffset"></param>
    ''' <param name="destFile"></param>
    ''' <param name="destOffset"></param>
    ''' <param name="aLength"></param>
    ''' <returns>the count of actually copied bytes</returns>
    Public Shared Function CopyFile(srcFile As String, srcOffset As Long, destFile As String, destOffset As Long, aLength As Long) As Long
      If Not File.Exists(srcFile) Then Throw New FileNotFoundException(srcFile & " not found")

      ' Touch creates a missing destination so it can be opened with FileMode.Open. It also
      ' updates the timestamp even if nothing is copied afterwards. If Touch fails, 0 is returned
      ' and nothing is copied.
      Try
        Touch(destFile)
      Catch ex As Exception
        Return 0
      End Try

      Dim FileBuffer(4095) As Byte ' let's copy 4k blocks

      Dim BytesToCopy As Long = aLength

      Using FsSrc As New FileStream(srcFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        FsSrc.Seek(srcOffset, SeekOrigin.Begin)
        ' FileMode.Open without truncation, so bytes outside the written range are kept. A
        ' destOffset past the end extends the file.
        Using FsDest As New FileStream(destFile, FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
          FsDest.Seek(destOffset, SeekOrigin.Begin)
          Do Until BytesToCopy <= 0
            ' The chunk is the smaller of 4096 and what is left. For aLength 10000 the reads are
            ' 4096, 4096 and 1808.
            Dim BytesRead As Long = FsSrc.Read(FileBuffer, 0, CInt(Math.Min(FileBuffer.Length, BytesToCopy)))
            BytesToCopy -= BytesRead
            ' A short source ends the copy early. With 3000 bytes left after srcOffset and aLength
            ' 10000, the result is 3000.
            If BytesRead = 0 Then Exit Do
            FsDest.Write(FileBuffer, 0, CInt(BytesRead))
          Loop
        End Using
      End Using
      Return aLength - BytesToCopy
    End Function

    ''' <summary>
    ''' Copies from the streams' current positions in 64 KB chunks. Neither stream is rewound or
    ''' closed.
    ''' </summary>
    Public Shared Sub CopyStream(sourceStream As Stream, targetStream As Stream)
      If sourceStream Is Nothing Then Throw New ArgumentNullException("sourceStream")
      If targetStream Is Nothing Then Throw New ArgumentNullException("targetStream")
      Dim buffer(65535) As Byte
      Do
        Dim readCount = sourceStream.Read(buffer, 0, buffer.Length)
        If readCount = 0 Then Exit Do
        targetStream.Write(buffer, 0, readCount)
      Loop

    End Sub

    ''' <summary>
    ''' Deletes a given file handling FileNotFound exception porperly
    ''' </summary>
    ''' <param name="aFilePath"></param>
    ''' <returns>true if successfully deleted</returns>
    Public Shared Function DeleteFile(aFilePath As String) As Boolean
      If aFilePath Is Nothing Then Throw New ArgumentNullException("aFilePath")
      If Not File.Exists(aFilePath) Then Throw New FileNotFoundException("aFilePath")

      File.Delete(aFilePath)
      ' True only if the file is gone afterwards. A missing file throws instead of returning
      ' False.
      Return Not File.Exists(aFilePath)
    End Function


    Public Shared Sub DeleteFiles(aDirectory As String, aFilePattern As String)
      ' Only the top folder is searched. Files that fail to delete are skipped silently.
      For Each file In Directory.GetFiles(aDirectory, aFilePattern)
        Try
          DeleteFile(file)
        Catch ex As Exception
        End Try
      Next
    End Sub

#End Region

#Region "Dir"


    ''' <summary>
    ''' Returns one for each folder created plus one for each file copied. A folder holding 2 files
    ''' and a subfolder with 1 file returns 1 + 2 + (1 + 1) = 5. File copy failures are skipped and
    ''' not counted, but an existing destination throws, also from nested calls.
    ''' </summary>
    Public Shared Function CopyFolder(srcFolder As String, destFolder As String) As Integer
      If Directory.Exists(destFolder) Then Throw New IO.IOException("destination directory allready exists")


      Dim dirs = Directory.GetDirectories(srcFolder)
      Dim files = Directory.GetFiles(srcFolder)
      Dim success As Integer = 1 'success counter that counts the folder
      Directory.CreateDirectory(destFolder)

      For Each dir As String In dirs
        Dim dirname = Path.GetFileName(dir)
        Dim destDir = Path.Combine(destFolder, dirname)
        success += CopyFolder(dir, destDir)
      Next

      For Each file In files
        Dim fname = IO.Path.GetFileName(file)
        Dim destFile = IO.Path.Combine(destFolder, fname)
        Try
          IO.File.Copy(file, destFile)
          success += 1
        Catch ex As Exception
        End Try
      Next


      Return success
    End Function

#End Region
  End Class

End Namespace
