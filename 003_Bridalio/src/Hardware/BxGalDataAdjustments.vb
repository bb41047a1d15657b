' Shared helpers that move single bits between a chip's raw bit array and the data array kept for
' files. Two methods follow an explicit bit-number dictionary, two transpose row-organised
' product-term bits into term-major order and back, and one folds each term's row bits into a
' single flag bit. Each transfer hands a source byte and bit and a target byte and bit to BitMover
' or SetBit. Throughout, data-array bit positions count from the most significant bit (7 - n Mod
' 8) and chip-array positions from the least significant bit (n Mod 8).
Imports Bridalio.Shared

Namespace Hardware
''' <summary>
''' This class provides methods to adjust data when writing from flash into file or vice versa
''' </summary>
''' <remarks></remarks>
Public Class BxGalDataAdjustments

    ''' <summary>
    ''' Walks every bit of SourceArray. Each bit's absolute number is SourceBitOffset + byte index *
    ''' 8 + bit index, and only numbers present as dictionary keys are transferred. For example,
    ''' offset 16, byte 1, bit 3 gives 27; if 27 maps to 10, the target is byte 1, bit 7 - 2 = 5.
    ''' Target bits with no mapped source are not touched.
    ''' </summary>
    Public Shared Sub ChipToDataArray_SpecialAdjustment(ByVal SourceArray() As Byte, ByVal SourceLastBitUsed As Long, ByVal SourceBitOffset As Long, _
                                                        ByVal TargetArray() As Byte, ByVal DirectionRowToCol As Boolean,
                                                        ByVal SourceToTargetDictionary As Dictionary(Of Long, Long))


        Dim index As Integer
        For index = 0 To SourceArray.Length - 1
            For bitindex As Integer = 0 To 7
                Dim BitNumberCompleteSourceArray As Integer = CInt(Fix(SourceBitOffset + index * 8)) + bitindex
                If SourceToTargetDictionary.ContainsKey(BitNumberCompleteSourceArray) Then
                    Dim BitNumberCompleteTargetArray As Integer = CInt(SourceToTargetDictionary(BitNumberCompleteSourceArray))
                    Dim TargetIndex As Integer = CInt(Math.Truncate(BitNumberCompleteTargetArray / 8))
                    Dim targetBitnumber As Integer = 7 - (BitNumberCompleteTargetArray Mod 8)
                    Bridalio.Shared.Utitilities.BxBitUtilities.BitMover(SourceArray(index), bitindex, TargetArray(TargetIndex), targetBitnumber)
                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' Builds a fresh zero-filled target of ceil(TargetBitCount / 8) bytes (20 bits give 3 bytes)
    ''' and looks up the source bit for each target bit. Unmapped target bits stay 0. For example,
    ''' target bit 13 mapped from source bit 5 reads source byte 0, bit 7 - 5 = 2, and writes target
    ''' byte 1, bit 5.
    ''' </summary>
    Public Shared Function DataArrayToChip_SpecialAdjustment(ByVal SourceArray() As Byte, ByVal SourceBitOffset As Long, _
                                                             ByVal TargetBitCount As Integer, _
                                                             ByVal TargetToSourceDictionary As Dictionary(Of Long, Long)) As Byte()
        Dim TargetArray(CInt(Math.Ceiling(TargetBitCount / 8)) - 1) As Byte

        For BitNumberCompleteTargetArray As Integer = 0 To TargetBitCount - 1
            If TargetToSourceDictionary.ContainsKey(BitNumberCompleteTargetArray) Then
                Dim BitNumberCompleteSourceArray As Integer = CInt(TargetToSourceDictionary(BitNumberCompleteTargetArray))
                Dim SourceIndex As Integer = CInt(Math.Truncate(BitNumberCompleteSourceArray / 8))
                Dim SourceBitNumber As Integer = 7 - (BitNumberCompleteSourceArray Mod 8)
                Dim TargetIndex As Integer = CInt(Math.Truncate(BitNumberCompleteTargetArray / 8))
                Dim TargetBitNumber As Integer = BitNumberCompleteTargetArray Mod 8
                Bridalio.Shared.Utitilities.BxBitUtilities.BitMover(SourceArray(SourceIndex), SourceBitNumber, TargetArray(TargetIndex), TargetBitNumber)

            End If
        Next
        Return TargetArray
    End Function


    'Reads from chip in rows and writes to an array, transpose chip array and writes target array in columns
    Public Shared Function ChipToDataArrayBitRowColRotating(ByVal DataArray() As Byte, ByVal DataArrayBitOffset As Long, _
                                                            ByVal TransferBitCount As Integer, _
                                                            ByVal ChipArray() As Byte, ByVal ChipWordOffset As Long, _
                                                            ByVal ChipMemoryWordCount As Long, _
                                                            ByVal ChipProductTermsPerRow As Integer) As Byte()

        'byte in row direction
        Dim rowCount As Integer = CInt(Math.Ceiling(ChipMemoryWordCount / ChipProductTermsPerRow))

        'rowbyte in col direction 
        Dim rowByteLength As Integer = Utitilities.BxBitUtilities.BitNumberRoundToByteSize(ChipProductTermsPerRow)

        'run only once to do not take e.g. PAL's with 44gates but 64 memory bits.
        For bitNumber As Long = ChipWordOffset To ChipWordOffset + TransferBitCount - 1
            'ChipArray and bitNumber
            Dim ChipArrayByteIndex As Integer = CInt(Math.Truncate(bitNumber / 8))
            ' bitNumber runs from ChipWordOffset for TransferBitCount bits. The byte index, the
            ' row (bitNumber / rowByteLength, truncated) and the term (the remainder) all come
            ' from the absolute chip bit number.
            Dim ChipArrayBitNumber As Integer = CInt(bitNumber Mod 8)

            'productTermNumber 
            Dim productTermNumber As Integer = CInt(bitNumber Mod rowByteLength)

            ' Remainders at or past ChipProductTermsPerRow are row padding and are skipped.
            ' Example, taking 44 terms, a 48-bit padded row and rowCount 10 from 440 words: chip
            ' bit 100 is row 2, term 4, and with no data offset it goes to data bit 4 * 10 + 2 =
            ' 42, which is byte 5, bit 5.
            If productTermNumber < ChipProductTermsPerRow Then
                'Bitnumber of current sourcebyte inside the current source row
                Dim sourceBitNumberWithinRow As Integer = CInt(Math.Truncate(bitNumber / rowByteLength))

                'Transpose bit index
                Dim dataArrayBitNumber As Long = productTermNumber * rowCount + sourceBitNumberWithinRow + DataArrayBitOffset
                ' The data array is term-major: rowCount, the ceiling of ChipMemoryWordCount /
                ' ChipProductTermsPerRow, is the stride between terms, so all rows of term 0 come
                ' first, shifted by DataArrayBitOffset.
                Dim dataArrayByteIndex As Integer = CInt(Math.Truncate(dataArrayBitNumber / 8))
                Dim dataArrayBitInByte As Integer = 7 - CInt(dataArrayBitNumber Mod 8)

                Utitilities.BxBitUtilities.BitMover(ChipArray(ChipArrayByteIndex), ChipArrayBitNumber, DataArray(dataArrayByteIndex), dataArrayBitInByte)
            End If
        Next
        ' Returns the same DataArray object it was given, filled in place.
        Return DataArray
    End Function

    'Reads from array and writes to chip in rows, transpose array and writes target in row direction, e.g. XC9536 flash
    Public Shared Function DataArrayToChipBitRowColRotating(ByVal DataArray() As Byte, ByVal DataArrayBitOffset As Long, _
                                                            ByVal TransferBitCount As Long, _
                                                            ByVal ChipArray() As Byte, ByVal ChipWordOffset As Long, _
                                                            ByVal ChipMemoryWordCount As Long, _
                                                            ByVal ChipProductTermsPerRow As Integer) As Byte()

        ' The same layout as ChipToDataArrayBitRowColRotating in reverse: every bit of ChipArray
        ' is visited from bit 0, and for each real term the matching data-array bit is passed in.
        Dim rowCount As Integer = CInt(Math.Ceiling(ChipMemoryWordCount / ChipProductTermsPerRow))
        Dim rowByteLength As Integer = Utitilities.BxBitUtilities.BitNumberRoundToByteSize(ChipProductTermsPerRow)
        Dim bitNumber As Long
        'run through chip array
        For bitNumber = 0 To ChipArray.Length * 8 - 1

            'ChipArray and bitNumber -> within row  
            Dim ChipArrayByteIndex As Integer = CInt(Math.Truncate(bitNumber / 8))
            Dim ChipArrayBitNumber As Integer = CInt(bitNumber Mod 8)
            'ProductTermNumber  within row
            Dim productTermNumber As Integer = CInt(bitNumber Mod rowByteLength)

            ' Here ChipArray begins at ChipWordOffset, so ChipWordOffset / ChipProductTermsPerRow
            ' rows are added before truncation. With 44 terms, offset 88 and a 48-bit padded row,
            ' chip bit 100 gives 100 / 48 + 2 = 4.08, which truncates to row 4, term 4.
            If productTermNumber < ChipProductTermsPerRow Then                  '(Issue 5988: Left out unused auto fuses in chip array.)

                'Bitnumber of current sourcebyte inside the current source row, shifted by the rows of the chip word offset
                Dim sourceBitNumberWithinRow As Integer = CInt(Math.Truncate(bitNumber / rowByteLength + ChipWordOffset / ChipProductTermsPerRow))

                'transpose bit index
                Dim dataArrayBitNumber As Long = productTermNumber * rowCount + sourceBitNumberWithinRow _
                    + DataArrayBitOffset

                Dim dataArrayByteIndex As Integer = CInt(Math.Truncate(dataArrayBitNumber / 8))
                Dim dataArrayBitInByte As Integer = 7 - CInt(dataArrayBitNumber Mod 8)
                ' The data byte and bit come first and the chip byte and bit second, the reverse
                ' of the read direction.
                Utitilities.BxBitUtilities.BitMover(DataArray(dataArrayByteIndex), dataArrayBitInByte, ChipArray(ChipArrayByteIndex), ChipArrayBitNumber)

            End If
        Next

        ' Returns the ChipArray object that was passed in, updated in place.
        Return ChipArray
    End Function

    'reads 128bit into 16byte array -> for PAL
    Public Shared Function GetProductTermDisableBitsIntoArray(ByVal DataArray() As Byte, ByVal ChipArray() As Byte, _
                                                              ByVal ChipRowCount As Integer, _
                                                              ByVal ChipProductTermsPerRow As Integer) As Byte()

        'run through product-term count
        For i As Integer = 0 To ChipProductTermsPerRow - 1
            ' Each product term owns ChipRowCount consecutive data bits starting at i *
            ' ChipRowCount, and the term is flagged at the first of them that is 1.
            Dim rowIsFused = False
            For r As Integer = 0 To ChipRowCount - 1
                ' For example, with 64 rows, term 3 covers data bits 192 to 255, and bit 200 is
                ' tested in byte 25 with mask 2^7 = 128.
                Dim copyBitNumber As Long = i * ChipRowCount + r
                Dim byteIndexSource As Integer = CInt(Math.Truncate(copyBitNumber / 8))
                Dim bitNumberSource As Integer = CInt(7 - (copyBitNumber Mod 8))
                If (DataArray(byteIndexSource) And CInt(Math.Pow(2, bitNumberSource))) <> 0 Then
                    rowIsFused = True
                    Exit For
                End If
            Next

            ' The flag for term i goes to ChipArray byte i \ 8, bit i Mod 8, so term 3 lands in
            ' byte 0, bit 3. Every term's bit is passed to SetBit as 1 or 0, and the returned byte
            ' replaces the stored one.
            Dim byteIndexTarget As Integer = CInt(Math.Truncate(i / 8))
            Dim bitNumberTarget As Integer = i Mod 8
            Dim rowIsFusedAsStandardFuse As Integer
            If rowIsFused Then
                rowIsFusedAsStandardFuse = 1
            Else
                rowIsFusedAsStandardFuse = 0
            End If

            ChipArray(byteIndexTarget) = Utitilities.BxBitUtilities.SetBit(ChipArray(byteIndexTarget), bitNumberTarget, rowIsFusedAsStandardFuse)
        Next

        Return ChipArray
    End Function
End Class
End Namespace
