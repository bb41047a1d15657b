' Adds every byte into a 32-bit sum that wraps at 2^32 and returns it as four bytes, high byte
' first; bytes FF and 01 sum to 0x100, giving 00 00 01 00.
Namespace [Shared].Security
Public Class Sum32HashProvider
    Inherits System.Security.Cryptography.HashAlgorithm

    Private sum As Int64

    Protected Overrides Sub HashCore(ByVal array() As Byte, _
                                    ByVal ibStart As Integer, _
                                    ByVal cbSize As Integer)
        Dim stmp As Int64 = sum
        For j As Integer = ibStart To ibStart + cbSize - 1
            stmp += CInt(array(j))
            ' Masking after each byte keeps the Int64 within 32 bits across calls.
            stmp = stmp And &HFFFFFFFFL
        Next
        sum = stmp
    End Sub

    Protected Overrides Function HashFinal() As Byte()
        Return New Byte() {CByte((sum >> 24) And &HFF), CByte((sum >> 16) And &HFF), CByte((sum >> 8) And &HFF), CByte(sum And &HFF)}
    End Function

    Public Overrides Sub Initialize()
        sum = 0
    End Sub

End Class
End Namespace
