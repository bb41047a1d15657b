Namespace [Shared].Security
''' <summary>
''' CRC-32 as used by zip and Ethernet (polynomial 0xEDB88320 reflected, start and final XOR
''' 0xFFFFFFFF). The checksum is returned high byte first.
''' </summary>
Public Class CRC32HashProvider
    Inherits System.Security.Cryptography.HashAlgorithm

    ''' <summary>
    ''' The 256-entry lookup table is built once per process from the reflected polynomial. It never
    ''' changes after that, so all instances share it.
    ''' </summary>
    Private Shared ReadOnly Table As UInteger() = BuildTable(&HEDB88320UI)
    ''' <summary>
    ''' The running register starts at all ones, the CRC-32 start value; Initialize sets it back to
    ''' that.
    ''' </summary>
    Private crc As UInteger = &HFFFFFFFFUI

    Public Sub New()
        ' Tells HashAlgorithm that the result is 32 bits, that is 4 bytes.
        HashSizeValue = 32
    End Sub

    Protected Overrides Sub HashCore(ByVal array() As Byte, ByVal ibStart As Integer, ByVal cbSize As Integer)
        Dim c As UInteger = crc
        For i As Integer = ibStart To ibStart + cbSize - 1
            ' Table-driven step: the low byte of the register XOR the input byte picks the entry,
            ' and the register shifted right by 8 is XORed with it. If cbSize is 0 the loop does
            ' not run and crc stays as it was.
            c = (c >> 8) Xor Table(CInt((c Xor array(i)) And &HFFUI))
        Next i
        crc = c
    End Sub

    Protected Overrides Function HashFinal() As Byte()
        Dim result As UInteger = crc Xor &HFFFFFFFFUI
        ' Writes the final value high byte first: a result of &H12345678 becomes the bytes 12, 34,
        ' 56, 78.
        Return New Byte() {CByte(result >> 24), CByte((result >> 16) And &HFFUI), CByte((result >> 8) And &HFFUI), CByte(result And &HFFUI)}
    End Function

    ''' <summary>
    ''' Goes straight to HashCore, past HashAlgorithm's TransformBlock, so data can be added after
    ''' GetChecksum.
    ''' </summary>
    Public Sub ContinueCalculation(ByVal array() As Byte, ByVal ibStart As Integer, ByVal cbSize As Integer)
        HashCore(array, ibStart, cbSize)
    End Sub

    Public Function GetChecksum() As Byte()
        ' HashFinal does not reset crc, so a second call returns the same sum, and further input
        ' continues that same sum until Initialize is called.
        Return HashFinal()
    End Function

    Public Overrides Sub Initialize()
        crc = &HFFFFFFFFUI
    End Sub

    Private Shared Function BuildTable(ByVal polynomial As UInteger) As UInteger()
        Dim result(255) As UInteger
        For i As Integer = 0 To 255
            Dim c As UInteger = CUInt(i)
            For j As Integer = 0 To 7
                If (c And 1UI) <> 0 Then
                    ' When the low bit is set, the register is shifted and the polynomial is
                    ' folded in. This is done eight times, once per bit of the entry's index.
                    c = (c >> 1) Xor polynomial
                Else
                    c >>= 1
                End If
            Next j
            result(i) = c
        Next i
        Return result
    End Function

End Class
End Namespace
