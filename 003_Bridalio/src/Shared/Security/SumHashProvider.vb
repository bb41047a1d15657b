' Adds every byte into a 16-bit sum that wraps at 65536 and returns it as two bytes, high byte
' first; 300 bytes of FF sum to 76,500, which wraps to 10,964, giving 2A D4.
Namespace [Shared].Security
Public Class SumHashProvider
    Inherits System.Security.Cryptography.HashAlgorithm

	Private sum As Integer
	Public CancelAsyncCalculation As Boolean

	Protected Overrides Sub HashCore(ByVal array() As Byte, _
									ByVal ibStart As Integer, _
									ByVal cbSize As Integer)
		Dim stmp As Integer = sum
		For i As Integer = ibStart To ibStart + cbSize - 1
			stmp += CInt(array(i))
			stmp = stmp And &HFFFF
		Next i
		sum = stmp
	End Sub

    Protected Overrides Function HashFinal() As Byte()
        Return New Byte() {CByte((sum >> 8) And &HFF), CByte(sum And &HFF)}
    End Function

    '---for array-Input---
    Public Sub ContinueCalculation(ByVal array() As Byte, ByVal ibStart As Integer, ByVal cbSize As Integer)
        ' Lets callers add ranges outside ComputeHash; GetChecksum then reads the sum without
        ' resetting it.
        HashCore(array, ibStart, cbSize)
    End Sub

    Public Function GetChecksum() As Byte()
        Return HashFinal()
    End Function
    '-------------------------

    Public Overrides Sub Initialize()
        sum = 0
    End Sub

End Class
End Namespace
