Namespace [Shared].Utitilities
    ''' <summary>
    ''' Bit operations on single bytes. Bit 0 is the least significant bit.
    ''' </summary>
    Public Class BxBitUtilities

        ''' <summary>
        ''' Mirrors the bit order of a byte: bit 0 becomes bit 7 and so on.
        ''' </summary>
        Public Shared Function ReverseBitsOfByte(ByVal value As Byte) As Byte
            Dim result As Integer = 0
            For i As Integer = 0 To 7
                If (value And (1 << i)) <> 0 Then result = result Or (1 << (7 - i))
            Next
            Return CByte(result)
        End Function

        ''' <summary>
        ''' Copies bit sourceBit of source into bit targetBit of target.
        ''' </summary>
        Public Shared Sub BitMover(ByVal source As Byte, ByVal sourceBit As Integer, ByRef target As Byte, ByVal targetBit As Integer)
            target = SetBit(target, targetBit, (source >> sourceBit) And 1)
        End Sub

        ''' <summary>
        ''' Returns value with bit bitNumber set to 1 when bitValue is not 0, else cleared.
        ''' </summary>
        Public Shared Function SetBit(ByVal value As Byte, ByVal bitNumber As Integer, ByVal bitValue As Integer) As Byte
            If bitValue <> 0 Then
                Return CByte(value Or (1 << bitNumber))
            Else
                Return CByte(value And Not (1 << bitNumber) And &HFF)
            End If
        End Function

        ''' <summary>
        ''' Rounds a number of bits up to whole bytes, in bits: 44 gives 48.
        ''' </summary>
        Public Shared Function BitNumberRoundToByteSize(ByVal bitCount As Integer) As Integer
            Return ((bitCount + 7) \ 8) * 8
        End Function

    End Class
End Namespace
