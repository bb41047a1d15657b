Imports System
Imports System.IO
Imports System.Buffer
Imports System.Char
Imports System.Text

Imports System.Math

Namespace [Shared].BXIO

''' <summary>
''' Detects if the data within a byte stream was written using the JEDEC Hex Format
''' </summary>
''' <remarks></remarks>
Public Class BxFileFormatDetectionJedecAlgo
    Implements IHexFileFormatDetectionAlgorithm

    ''' <summary>
    ''' Maps ASCII '0'–'9', 'A'–'F' and 'a'–'f' to 0–15. Any other code gives 0, the same as '0'.
    ''' </summary>
    Private Function HexCharToIntVar(ByVal ch As Integer) As Integer
        HexCharToIntVar = 0
        Select Case ch
            Case 48 To 57 : HexCharToIntVar = ch - 48
            Case 65 To 70 : HexCharToIntVar = 10 + (ch - 65)
            Case 97 To 102 : HexCharToIntVar = 10 + (ch - 97)
        End Select
    End Function

    ''' <summary>
    ''' Returns value + 16 × (0 + 1 + … + index). With value 3 and index 2, that is 3 + 16 × 3 = 51.
    ''' </summary>
    Private Function Base16Index(ByVal value As Integer, ByVal index As Integer) As Integer
        Base16Index = value
        For i As Integer = 0 To index
            Base16Index = Base16Index + (16 * i)
        Next
    End Function

    ''' <summary>
    ''' Rejects the data at the first byte outside 2, 3, 10, 13 and 32–126, at a second STX, or at
    ''' an ETX without an STX or after another ETX, or at a checksum after ETX that does not match. It
    ''' passes only if both STX and ETX were seen.
    ''' </summary>
    Private Function DoSafeTest(ByVal buf() As Byte, ByVal offset As Integer, ByVal length As Integer) As Boolean
        Dim foundSTX As Boolean
        Dim foundETX As Boolean

        Dim computedChecksum As Long = 2 + 3 ' the transmission checksum covers STX and ETX too
        Dim readChecksum As Long = -1

        Dim i = 0
        While i < length
            Select Case buf(i)
                Case 2 'STX
                    If Not foundSTX Then
                        foundSTX = True
                    Else
                        Return False
                    End If

                Case 3 'ETX
                    If foundSTX AndAlso Not foundETX Then
                        foundETX = True
                    Else
                        Return False
                    End If

                Case 13, 10, 32 To 126 'sollte nach Jedec 33 bis 126 sein; erst mal ohne kommazeichen, ODER CR-LF
                    'akzeptiert
                    If foundSTX AndAlso Not foundETX Then
                        computedChecksum += buf(i)

                    ElseIf (foundETX AndAlso readChecksum < 0) Then
                        Dim checkSumDigits(3) As Byte
                        System.Buffer.BlockCopy(buf, i, checkSumDigits, 0, 4)
                        If Not Int64.TryParse(System.Text.Encoding.ASCII.GetString(checkSumDigits, 0, checkSumDigits.Length), System.Globalization.NumberStyles.HexNumber, Nothing, readChecksum) Then Return False
                        ' Keeps the low 16 bits, so a sum of 70000 becomes 4464.
                        computedChecksum = computedChecksum And &HFFFF
                        If Not readChecksum = computedChecksum Then
                            Return False
                        Else
                            i += 3
                        End If

                    ElseIf foundETX AndAlso readChecksum >= 0 Then
                        Return False
                    End If

                Case Else
                    Return False
            End Select

            i += 1
        End While

        Return (foundSTX And foundETX)
    End Function

    Public Function CheckBuffer(ByVal aFileInfo As FileInfo, ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer) As HexFileFormat Implements IHexFileFormatDetectionAlgorithm.CheckBuffer

        'Size of checkBuffer is less then the buffer size - perform an extensive test via SafeCheck
        If length < buffer.Length AndAlso DoSafeTest(buffer, offset, length) Then Return HexFileFormat.Jedec

        ' File names ending in .jed or .jdc, in any case, count as JEDEC when the content test
        ' failed or was skipped. The content test runs only when length is below buffer.Length.
        If aFileInfo.FullName.EndsWith(".jed", StringComparison.OrdinalIgnoreCase) Then Return HexFileFormat.Jedec
        If aFileInfo.FullName.EndsWith(".jdc", StringComparison.OrdinalIgnoreCase) Then Return HexFileFormat.Jedec

        Return HexFileFormat.Unknown

    End Function

End Class

End Namespace
