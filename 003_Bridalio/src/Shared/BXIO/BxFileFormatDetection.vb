Imports System.IO
Imports System.Collections.ObjectModel

Namespace [Shared].BXIO
  ''' <summary>
  ''' Provides methods for guessing the format of a specific hex file
  ''' </summary>
  Public Class BxFileFormatDetection


    ''' <summary>
    ''' Tries to guess the format of the hex file.
    ''' This function does not work well (= at all) with binary files.
    ''' </summary>
    ''' <param name="filePath">File path of the hex file.</param>
    ''' <returns>The file format in which the specified file is stored.</returns>
    ''' <exception cref="System.IO.IOException">Thrown whan the file could not be accessed or opened.</exception>
    Public Shared Function GetHexFileFormat(ByVal filePath As String) As HexFileFormat
      ' Only the first 1000 bytes are examined, so the result rests on the start of the file
      ' alone.
      Dim buffer(999) As Byte
      Dim prevFormat As HexFileFormat = HexFileFormat.Unknown

      ' An empty path or a missing file gives Unknown instead of throwing.
      If String.IsNullOrEmpty(filePath) Then
        Return HexFileFormat.Unknown
      ElseIf Not File.Exists(filePath) Then
        Return HexFileFormat.Unknown
      Else
        ' FileShare.ReadWrite allows probing a file that another process holds open for writing.
        Using fs As FileStream = New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
          Dim totalRead As Integer = fs.Read(buffer, 0, buffer.Length)
          ' Text written with Encoding.Default starts with a UTF-8 byte order mark under Mono; the
          ' detectors look at the text after it.
          If totalRead >= 3 AndAlso buffer(0) = &HEF AndAlso buffer(1) = &HBB AndAlso buffer(2) = &HBF Then
            totalRead -= 3
            Array.Copy(buffer, 3, buffer, 0, totalRead)
            Array.Clear(buffer, totalRead, 3)
          End If
          prevFormat = GetHexFileFormat(filePath, buffer, 0, totalRead)
          fs.Close()
        End Using
        Return prevFormat
      End If
    End Function

    Public Shared Function GetHexFileFormat(ByVal aFilePath As String, ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer) As HexFileFormat
      If (buffer Is Nothing) Then
        Throw New ArgumentNullException("buffer")
      End If
      If offset < 0 OrElse offset > buffer.Length - 1 Then
        Throw New ArgumentOutOfRangeException("offset")
      End If
      If length < 0 OrElse length > offset + buffer.Length Then
        Throw New ArgumentOutOfRangeException("length")
      End If

      Dim resultFormat As HexFileFormat = HexFileFormat.Unknown
      ' An empty buffer is reported as Binary.
      If (length = 0) Then
        resultFormat = HexFileFormat.Binary
      End If

      Dim checkerCollection As ReadOnlyCollection(Of IHexFileFormatDetectionAlgorithm) = BxFileFormatDetectionChainFactory.CreateHexFormatDetectionChain
      Dim fi As FileInfo = New FileInfo(aFilePath)
      Dim i As Integer
      ' Detectors run in chain order, and the first nonzero result wins.
      While (i < checkerCollection.Count) AndAlso (resultFormat = HexFileFormat.Unknown)
        resultFormat = checkerCollection(i).CheckBuffer(fi, buffer, offset, length)
        i += 1
      End While
      Return resultFormat
    End Function

    Public Shared Function GetFileFormatByExtension(ByVal filename As String) As HexFileFormat
      ' The match is case-insensitive through ToLower. Unlisted extensions give Unknown.
      Select Case Path.GetExtension(filename).ToLower
        Case ".bin", "._51", ".rom"
          Return HexFileFormat.Binary

        Case ".ihx", ".hex"
          Return HexFileFormat.Intel

        Case ".mhx", ".s19", ".mcd", ".tcd", ".gcc"
          Return HexFileFormat.Motorola

        Case ".tek"
          Return HexFileFormat.Tektronix

        Case ".jed", ".jdc"
          Return HexFileFormat.Jedec

        Case ".asc"
          Return HexFileFormat.AsciiSpace

        Case Else
          Return HexFileFormat.Unknown
      End Select
    End Function

  End Class

End Namespace
