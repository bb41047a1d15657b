' Two CRC-16 hash algorithms plug into the framework's HashAlgorithm pipeline, and each returns
' its 16-bit register as two bytes, high byte first. EPT1CRC16HashProvider uses an MSB-first
' lookup table for polynomial 0x1021; the table is shared across instances and rebuilt only when
' the polynomial changes. It walks each HashCore call in 256-byte blocks, from the last block back
' to the first. CRC16HashProvider shifts bit by bit, LSB-first, with the reflected polynomial
' 0xA001 and a start value of zero.
Namespace [Shared].Security
Public Class EPT1CRC16HashProvider
    Inherits System.Security.Cryptography.HashAlgorithm

#Region "CRC16"
    '---for array-Input---
    Private Shared _Table() As UInt16
    ''' <summary>
    ''' Polynomial the shared table was built for; because it starts at zero, the first Initialize
    ''' builds the table.
    ''' </summary>
    Private Shared _TablePolynomial As UInt16
    Private Const _Ept1ArrayBlockLength As Integer = 256
    Private Const _DefaultPolynomial As UInt16 = &H1021US '1021H value for CRC16 (CCITT)
    '----------
    '---Variables and Properties---
    Private _CRC16 As UInt16 = 0
    Private _Polynomial As UInt16 = _DefaultPolynomial


	Public Sub New()
		HashSizeValue = 16
		Initialize()
	End Sub

	Protected Overrides Sub HashCore(ByVal array() As Byte, _
									ByVal ibStart As Integer, _
									ByVal cbSize As Integer)
		' A partial last block counts as a block: 300 bytes give 2 blocks.
		Dim ArrayBlocksCount As Integer = CInt(Math.Ceiling(cbSize / _Ept1ArrayBlockLength))
		Dim ArrayBlockRest As Boolean
		' Ceiling versus the exact quotient: 512 bytes give 2 against 2.0, so there is no partial
		' block, while 300 bytes give 2 against 1.17, so the first block processed is partial.
		If ArrayBlocksCount <> (cbSize / _Ept1ArrayBlockLength) Then
			ArrayBlockRest = True
		Else
			ArrayBlockRest = False
		End If

		' Blocks run from last to first, so the result depends on how the input is split into
		' HashCore calls. Only the first block processed, the one that may be partial, needs the
		' bounds check, which is why the flag is cleared after it.
		For i2 As Integer = ArrayBlocksCount - 1 To 0 Step -1

			Dim StartCounter As Integer = i2 * _Ept1ArrayBlockLength

			For i As Integer = 0 To _Ept1ArrayBlockLength - 1
				If ArrayBlockRest Then
					If (StartCounter + i) > (cbSize - 1) Then
						Exit For
					End If
				End If

				' The register shifts left with the new byte in its low half, then the table entry
				' for the old high byte is folded in.
				Dim data As UInt16 = (_CRC16 << 8) Or (array(ibStart + StartCounter + i))
				_CRC16 = (_CRC16 >> 8)
				_CRC16 = data Xor _Table(_CRC16)
			Next i


			ArrayBlockRest = False

		Next i2

	End Sub
	'---------------------------
	Protected Overrides Function HashFinal() As Byte()

		Dim MostSignificantHashByte As Byte = CByte((_CRC16 >> 8) And &HFFUS)
		Dim LeastSignificantHashByte As Byte = CByte(_CRC16 And &HFFUS)

		Return New Byte() {MostSignificantHashByte, _
						   LeastSignificantHashByte}
		End Function

    Public Overrides Sub Initialize()

        'CRC shift register will have initial value of zero
        _CRC16 = 0

        '---Build lookup Table for given Polynomial---
        If _Polynomial <> _TablePolynomial Then
            _Table = BuildTable(_Polynomial)
            _TablePolynomial = _Polynomial
        End If
        '------------------

    End Sub

    '---for array-Input---
    Public Sub ContinueCalculation(ByVal array As Byte(), ByVal ibStart As Integer, ByVal cbSize As Integer)
		HashCore(array, ibStart, cbSize)
	End Sub

	Public Function GetChecksum() As Byte()
		Return HashFinal()
	End Function
	'-------------------------

	Private Shared Function BuildTable(ByVal Polynomial As UInt16) As UInt16()

		Dim table(_Ept1ArrayBlockLength - 1) As UInt16

		For i As Integer = 0 To 255
			Dim data As UInt16 = CType(i << 8, UInt16)
			For bit As Integer = 0 To 7
				If (data And &H8000US) <> 0 Then
					data = (data << 1) Xor Polynomial
				Else
					data <<= 1
				End If
			Next bit
			table(i) = data
		Next i

		Return table

	End Function

#End Region

End Class

Public Class CRC16HashProvider
    Inherits System.Security.Cryptography.HashAlgorithm

    Private crc_result As Integer

    ''' <summary>
    ''' Processes one byte LSB-first: each bit of value XORed with the register's low bit decides
    ''' whether the shifted register takes the mask.
    ''' </summary>
    Private Function CalcCRC16(ByVal currentCRC As Integer, ByVal value As Integer, ByVal mask As Integer) As Integer
        For i As Integer = 0 To 7
            If ((currentCRC Xor value) And 1) = 1 Then
                currentCRC = (currentCRC >> 1) Xor mask
            Else
                currentCRC >>= 1
            End If
            value >>= 1
        Next i
        Return currentCRC And &HFFFF
    End Function

    Protected Overrides Sub HashCore(ByVal array() As Byte, _
                                    ByVal ibStart As Integer, _
                                    ByVal cbSize As Integer)
        For i As Integer = ibStart To ibStart + cbSize - 1
            crc_result = CalcCRC16(crc_result, array(i), &HA001)
        Next i
    End Sub

    Protected Overrides Function HashFinal() As Byte()
        Dim result() As Byte = New Byte() {0, CByte(crc_result And &HFF)}
        result(0) = CByte((crc_result >> 8) And &HFF)
        Return result
    End Function

    Public Overrides Sub Initialize()
        crc_result = 0
    End Sub

End Class
End Namespace
