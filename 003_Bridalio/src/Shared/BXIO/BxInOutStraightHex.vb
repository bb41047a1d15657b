Imports System.IO
Imports System.Globalization
Imports System.Text

Namespace [Shared].BXIO

    ''' <summary>
    ''' Reads and writes straight hex files: hex digit pairs only, one byte each, at consecutive
    ''' addresses from 0. Spaces, tabs and line breaks between pairs are ignored.
    ''' </summary>
    Public Class BxInOutStraightHex

        Private Const BytesPerLine As Integer = 32

        ''' <summary>
        ''' Loads the file into databuffer, shifted by useroffset. The buffer is trimmed afterwards to
        ''' the loaded length + BufferOverSize (with preserve at least to DatabufferByteCount). A
        ''' character that is no hex digit, or a digit without partner, raises BxIOLoadRecordException
        ''' with its line number.
        ''' </summary>
        Friend Shared Sub LoadStraightHexFile(ByVal FileName As String, ByRef databuffer() As Byte, ByVal useroffset As Integer, ByVal preserve As Boolean, ByVal InitValue As Byte, ByVal DatabufferByteCount As Integer, ByVal BufferOverSize As Integer)
            Dim data As New List(Of Byte)
            Dim lineNr As Integer = 0
            Using sr As New StreamReader(FileName)
                Do
                    Dim line As String = sr.ReadLine()
                    If line Is Nothing Then Exit Do
                    lineNr += 1
                    Dim digits As String = line.Trim(BxFileIO.GetTextFileTrimmChars()).Replace(" ", "").Replace(vbTab, "")
                    If digits.Length Mod 2 <> 0 Then Throw New BxIOLoadRecordException(lineNr)
                    For i As Integer = 0 To digits.Length - 1 Step 2
                        Dim value As Byte
                        If Not Byte.TryParse(digits.Substring(i, 2), NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, value) Then Throw New BxIOLoadRecordException(lineNr)
                        data.Add(value)
                    Next
                Loop
            End Using

            Dim length As Integer = useroffset + data.Count
            If preserve Then
                Dim oldLength As Integer = databuffer.Length
                ReDim Preserve databuffer(Math.Max(length, DatabufferByteCount) + BufferOverSize - 1)
                For i As Integer = Math.Min(DatabufferByteCount, oldLength) To databuffer.Length - 1
                    databuffer(i) = &HFF
                Next
            Else
                databuffer = Nothing
                ReDim databuffer(length + BufferOverSize - 1)
                For i As Integer = 0 To databuffer.Length - 1
                    databuffer(i) = InitValue
                Next
            End If
            data.CopyTo(databuffer, useroffset)
        End Sub

        ''' <summary>
        ''' Writes DatabufferByteCount bytes as lines of 32 hex digit pairs, separated by CR LF. The
        ''' last line ends without a line break.
        ''' </summary>
        Friend Shared Sub SaveStraightHex(ByVal filename As String, ByRef databuffer() As Byte, ByVal DatabufferByteCount As Integer)
            Using writer As New StreamWriter(New FileStream(Path.GetFullPath(filename), FileMode.Create, FileAccess.Write), Encoding.ASCII)
                writer.NewLine = vbCrLf
                For offset As Integer = 0 To DatabufferByteCount - 1 Step BytesPerLine
                    If offset > 0 Then writer.WriteLine()
                    For i As Integer = offset To Math.Min(offset + BytesPerLine, DatabufferByteCount) - 1
                        writer.Write(databuffer(i).ToString("X2"))
                    Next
                Next
            End Using
        End Sub

    End Class

End Namespace
