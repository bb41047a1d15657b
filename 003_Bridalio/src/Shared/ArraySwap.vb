' Reverses the byte order inside each 2-, 4- or 8-byte word of a byte array in place, as used to
' move multi-byte values between big- and little-endian layouts. A length that is not a multiple
' of the word size is first padded with zero bytes at the end. Because the parameter is ByRef, the
' padded array replaces the caller's array.
Namespace [Shared]
Public Class ArraySwap

    Public Shared Sub Swap(ByRef Array() As Byte, ByVal BytesPerWord As Integer)
        'no need to swap by 1
        If BytesPerWord <= 1 Then Exit Sub
        'start index
        Dim Position As Integer = 0

        ' Padding example: a length of 5 with 4-byte words gives 5 Mod 4 = 1 and a new upper bound
        ' of 5 + 3 - 1 = 7, so 8 elements. This runs before the Select Case, so an unsupported
        ' size such as 3 still leaves the caller holding the padded array when the exception is
        ' raised.
        If Array.Length Mod BytesPerWord <> 0 Then
            ReDim Preserve Array(Array.Length + (BytesPerWord - Array.Length Mod BytesPerWord) - 1)
        End If

        'end index
        Dim MaxPosition As Integer = Array.Length - BytesPerWord

        ' An empty array gives a negative MaxPosition. Each Do loop below runs its body at least
        ' once, so without this exit it would index past the end.
        If Position > MaxPosition Then Exit Sub

        'SWAP 8 BIT
        Select Case BytesPerWord
            Case 2
                Dim Data As Byte
                Do
                    Data = Array(Position)
                    Array(Position) = Array(Position + 1)
                    Array(Position + 1) = Data

                    Position += 2
                Loop Until Position > MaxPosition
            Case 4
                Dim Data0 As Byte
                Dim Data1 As Byte
                Do
                    Data0 = Array(Position + 0)
                    Data1 = Array(Position + 1)
                    Array(Position + 0) = Array(Position + 3)
                    Array(Position + 1) = Array(Position + 2)
                    Array(Position + 2) = Data1
                    Array(Position + 3) = Data0

                    Position += 4
                Loop Until Position > MaxPosition
            Case 8
                Dim Data0 As Byte
                Dim Data1 As Byte
                Dim Data2 As Byte
                Dim Data3 As Byte
                Do
                    Data0 = Array(Position + 0)
                    Data1 = Array(Position + 1)
                    Data2 = Array(Position + 2)
                    Data3 = Array(Position + 3)
                    Array(Position + 0) = Array(Position + 7)
                    Array(Position + 1) = Array(Position + 6)
                    Array(Position + 2) = Array(Position + 5)
                    Array(Position + 3) = Array(Position + 4)
                    Array(Position + 4) = Data3
                    Array(Position + 5) = Data2
                    Array(Position + 6) = Data1
                    Array(Position + 7) = Data0

                    Position += 8
                Loop Until Position > MaxPosition
            Case Else
                Throw New Exception("Invalid BytesPerWord at ArraySwap")
        End Select
    End Sub
End Class
End Namespace
