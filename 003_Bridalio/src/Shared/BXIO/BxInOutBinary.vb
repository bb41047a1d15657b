' Loads a whole file into a byte buffer at a chosen offset, optionally keeping the buffer's
' earlier contents, and writes the first bytes of a buffer to a file, replacing it.
Namespace [Shared].BXIO

  ''' <summary>
  ''' Static I/O class for loading and saving binary data.
  ''' </summary>
  ''' <remarks>
  ''' Note that the functionality of this class is also provided by the BxFileIO
  ''' class.
  ''' </remarks>
  Public Class BxInOutBinary

    Friend Shared Sub LoadBinaryFile(ByVal filename As String, _
                                     ByRef databuffer() As Byte, _
                                     ByVal useroffset As Integer, _
                                     ByVal preserve As Boolean, _
                                     ByVal DatabufferByteCount As Integer, _
                                     ByVal BufferOverSize As Integer)


      Dim filenamesc As String = IO.Path.GetFullPath(filename)
      Using fsread As New IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.Read)
      Dim DatabufferLastByteIndex As Integer = DatabufferByteCount
      Dim minIndex As Integer
      Dim i As Integer
      '-- file einlesen
      If preserve = True Then
        ' Grows the buffer to hold both the old content and the file at useroffset, plus
        ' BufferOverSize spare bytes; e.g. 100 old bytes, useroffset 200, a 50-byte file and no
        ' spare give 250 bytes.
        ReDim Preserve databuffer(CInt(Math.Max(fsread.Length + useroffset, DatabufferLastByteIndex) + BufferOverSize - 1))
        minIndex = DatabufferLastByteIndex
        ' Fills the gap between the old content and useroffset with FF; in the example indices 100
        ' to 200 are set before the file overwrites 200 onward.
        For i = minIndex To useroffset
          databuffer(i) = &HFF
        Next
      Else
        '-- Databuffer resetten
        databuffer = Nothing
        ReDim databuffer(CInt(fsread.Length + BufferOverSize - 1 + useroffset))
      End If
      fsread.Read(databuffer, useroffset, CInt(fsread.Length))
      fsread.Close()
      End Using
    End Sub

    Friend Shared Sub SaveBinary(ByVal FileName As String, _
                                 ByRef databuffer() As Byte, _
                                 ByVal DatabufferByteCount As Integer)
      Dim filenamesc As String = IO.Path.GetFullPath(FileName)
      ' FileMode.Create truncates an existing file.
      Using fswrite As New IO.FileStream(FileName, IO.FileMode.Create)
        fswrite.Write(databuffer, 0, DatabufferByteCount)
        fswrite.Flush()
        fswrite.Close()
      End Using
    End Sub


  End Class

End Namespace
