Imports System.Runtime.InteropServices
Imports System.Text
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Shared.Utitilities

Namespace [Shared].Utitilities

    Public Class BxArrayUtil

        ''' <summary>For comparing large buffers as fast as possible. This function comes from msvcrt.dll. "The two buffers are equal if the return value is zero."
        ''' From: http://stackoverflow.com/questions/5491219/convert-from-c-code-to-vb-interop-strcpy</summary>
        <DllImport("msvcrt.dll", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True, CallingConvention:=CallingConvention.Cdecl)> _
        Public Shared Function memcmp(ByVal b1() As Byte, ByVal b2() As Byte, ByVal count As IntPtr) As Integer
        End Function

#Region "Utility Functions for displaying"
        ''' <summary>
        ''' An empty list gives "". Example: {1, 2, 3} gives "1, 2, 3". A Nothing element throws
        ''' NullReferenceException.
        ''' </summary>
        Public Shared Function Join(anArray As IList, Optional delimiter As String = ", ") As String
            Dim sb As New StringBuilder
            If anArray.Count > 0 Then 'prevents a SystemArgumentOutOfRangeException, if anArray.count = 0. This can happen, if the Brainboard is not connected to any device and the user taps read.
                sb.Append(anArray(0).ToString())
            End If
            For i As Integer = 1 To anArray.Count - 1
                sb.Append(delimiter)
                sb.Append(anArray(i).ToString())
            Next

            Join = sb.ToString()
        End Function

        ''' <param name="maxValues">Specify -1, if you want the whole array</param>
        Public Shared Function ConvertToHexString(anArray As Byte(), Optional maxValues As Integer = -1, Optional delimiter As String = ", ") As String
            ' Hex$ writes no leading zeros, and the first value is followed by a space. Example:
            ' {&H0A, &HFF, &H03} gives "A , FF, 3"; with maxValues 2 it gives "A , FF...".
            Dim sb As New StringBuilder
            Dim ellipsesNeeded As String = ""
            Dim upperBound As Integer

            If maxValues = -1 OrElse anArray.Length <= maxValues Then
                upperBound = anArray.Length
            Else
                upperBound = maxValues
                ellipsesNeeded = "..."
            End If

            If upperBound > 0 Then
                sb.Append(Hex$(anArray(0)) & " ")
            End If
            For i As Integer = 1 To upperBound - 1
                sb.Append(delimiter)
                sb.Append(Hex$(anArray(i)))
            Next
            sb.Append(ellipsesNeeded)

            ConvertToHexString = sb.ToString()
        End Function
#End Region

        ''' <summary>Copies count values from src to dst. "Safe": No exceptions are thrown,
        ''' iff Src = Dst and the ranges overlap. src's parameters are always the same for safe copying, even if src = dst.</summary>
        ''' <exception cref="System.ArgumentNullException">Raised if SRC, DST, or both are Nothing.</exception>
        ''' <exception cref="System.ArgumentOutOfRangeException">Raises if the offset or count are negative or ranges are invalid.</exception>
        ''' <remarks>If you copy DST -> DST and the ranges overlap, then the safeCopy function aligns the ASrc Range. If the 2nd range (m/n) overlaps the first,
        ''' then m+1 / n-1, aso until the range does not overlap any more AND it is within a valid range.</remarks>
        Public Shared Sub SafeCopy(src As Byte(), srcOffset As Integer, dst As Byte(), dstOffset As Integer, count As Integer)
            ' Null checks come first, so the Length reads below always have an array.
            If src Is Nothing Then
                Throw New ArgumentNullException("src")
            End If
            If dst Is Nothing Then
                Throw New ArgumentNullException("dst")
            End If
            ' An offset equal to the length is accepted only for an empty array.
            If srcOffset < 0 OrElse
               (src.Length > 0 AndAlso src.Length <= srcOffset) Then
                Throw New ArgumentOutOfRangeException("srcOffset")
            End If
            If dstOffset < 0 OrElse
               (dst.Length > 0 AndAlso dst.Length <= dstOffset) Then
                Throw New ArgumentOutOfRangeException("dstOffset")
            End If
            ' A count of zero or less skips both range checks.
            If count > 0 AndAlso (src.Length - srcOffset) < count Then
                Throw New ArgumentOutOfRangeException("count")
            End If
            If count > 0 AndAlso (dst.Length - dstOffset) < count Then
                Throw New ArgumentOutOfRangeException("count")
            End If
            If src Is dst Then
                ' When the destination starts after the source and touches or overlaps its range,
                ' the bytes go through a temporary copy. Example: offsets 0 to 2 with count 4
                ' moves bytes 0..3 to 2..5, reading them before any are overwritten.
                If dstOffset > srcOffset AndAlso srcOffset + count >= dstOffset Then
                    Dim tmp(count - 1) As Byte
                    Buffer.BlockCopy(src, srcOffset, tmp, 0, count)
                    Buffer.BlockCopy(tmp, 0, dst, dstOffset, count)
                Else
                    ' This also covers a destination that starts before the source.
                    Buffer.BlockCopy(src, srcOffset, dst, dstOffset, count)
                End If
            Else
                Buffer.BlockCopy(src, srcOffset, dst, dstOffset, count)
            End If
        End Sub

        ''' <summary>Sets all array values to a given value. Much faster since on larger arrays it is not "for"-looped. This is done in the unamanged area by Copying values to the destination.</summary>
        ''' <exception cref="ArgumentNullException">Raises if anArray is nothing.</exception>
        Public Overloads Shared Sub SetEachValue(Of T)(ByVal anArray As T(), aValue As T)
            ' Array.Copy accepts any element type and counts offsets in elements.
            If anArray Is Nothing Then Throw New ArgumentNullException("anArray")

            'prefill a 1 KB array with the sample value
            Const prefillArrayLength As Integer = 1024
            ' A 1024-element pattern is filled once and then copied block by block.
            Dim prefillArray(prefillArrayLength - 1) As T
            For i As Integer = 0 To prefillArrayLength - 1 Step 1
                prefillArray(i) = aValue
            Next

            Dim lastSlotCount = anArray.Length
            ' Example for 2500 bytes: lastSlotCount = 2500 - 452 = 2048. The 452-byte tail is
            ' copied at 2048, and the loop fills 0 and 1024. An empty array copies nothing.
            lastSlotCount -= anArray.Length Mod prefillArrayLength

            'copy the prefill array in the last slot of the array
            System.Array.Copy(prefillArray, 0, anArray, lastSlotCount, anArray.Length - lastSlotCount)

            'copy-paste the prefillArray into anArray
            For i As Integer = 0 To lastSlotCount - prefillArrayLength Step prefillArrayLength
                System.Array.Copy(prefillArray, 0, anArray, i, prefillArrayLength)
            Next
        End Sub

        ''' <summary>Creates an array with a given length and fills the values with an initvalue.</summary>
        Public Overloads Shared Function CreateArray(Of T)(length As Integer, initValue As T) As T()
            ' A length of 0 gives an empty array.
            Dim lArray(length - 1) As T
            BxArrayUtil.SetEachValue(lArray, initValue)
            Return lArray
        End Function

        ''' <summary>inserts a string into an array, adding a 0 to the end. Note: This byte order does not change for Big-Endian</summary>
        Public Shared Sub InsertStringIntoArray(ByVal Array() As Byte, ByVal Offset As Integer, ByVal Text As String)
            ' One byte per character via Asc, followed by a 0 terminator. The array needs
            ' Text.Length + 1 bytes from Offset. Example: "AB" at 3 writes 3, 4 and 0 at 5.
            For cnt As Integer = 0 To Text.Length - 1 Step 1
                Array(Offset) = Asc(Text.Substring(cnt, 1))
                Offset = Offset + 1
            Next

            Array(Offset) = 0
        End Sub

        ''' <summary>Converts an array of bytes to a (long) value</summary>
        Public Shared Function ConvertArrayToValue(Array() As Byte, Offset As Integer, ByVal BytesPerValue As Integer, ByVal ByteOrder As BxByteOrder) As Long
            ' Bytes 12 34 with two bytes per value give &H1234 big-endian and &H3412
            ' little-endian. BytesPerValue 0 returns 0.
            Dim Value As Long
            If ByteOrder = BxByteOrder.BigEndian Then
                For cnt = 0 To BytesPerValue - 1
                    Value = (Value << 8) + Array(Offset + cnt)
                Next
            Else
                For cnt = BytesPerValue - 1 To 0 Step -1
                    Value = (Value << 8) + Array(Offset + cnt)
                Next
            End If

            Return Value
        End Function

        ''' <summary>Converts a value to a byte array</summary>
        Public Shared Function ConvertIntegerToByteArray(ByVal Value As Integer, ByVal BytesPerWord As Integer) As Byte()
            ' The output is always big-endian, and higher bits are dropped. Example: &H1234 gives
            ' {12, 34} for 2 bytes and {34} for 1. Only 1, 2 and 4 are accepted.
            Dim bytes(BytesPerWord - 1) As Byte
            Select Case BytesPerWord
                Case 1
                    bytes(0) = CByte(Value And 255)
                Case 2
                    bytes(0) = CByte(Value >> 8 And 255)
                    bytes(1) = CByte(Value And 255)
                Case 4
                    bytes(0) = CByte(Value >> 24 And 255)
                    bytes(1) = CByte(Value >> 16 And 255)
                    bytes(2) = CByte(Value >> 8 And 255)
                    bytes(3) = CByte(Value And 255)
                Case Else
                    Throw New ArgumentException("Unsupported ArrayLength detected!")
            End Select
            Return bytes
        End Function

        ''' <summary>Reverses the value for each byte in an array</summary>
        Public Shared Sub BitReverser(ByRef Buffer() As Byte)
            ' Reverses the bit order inside each byte. The byte order is unchanged.
            For cnt As Integer = 0 To Buffer.GetUpperBound(0) Step 1
                Buffer(cnt) = BxBitUtilities.ReverseBitsOfByte(Buffer(cnt))
            Next
        End Sub

        ''' <summary>Writes the same value to an array of bytes</summary>
        Public Shared Sub FillArray(ByVal Array() As Byte, ByVal value As Byte)
            SetEachValue(Of Byte)(Array, value)
        End Sub

        ''' <summary>
        ''' The same seed always yields the same bytes, giving repeatable test data.
        ''' </summary>
        Public Shared Sub FillWithRandomValues(anArray As Byte(), aSeedValue As Integer)
            If anArray Is Nothing Then Throw New ArgumentNullException("anArray")
            Dim random As New Random(aSeedValue)
            random.NextBytes(anArray)
        End Sub

        ''' <summary>Returns the md5-checksum of a byte array</summary>
        Public Shared Function CalculateMD5(aByteArray As Byte()) As String
            Return Bridalio.Shared.Security.ChecksumProvider.CalculateChecksum(Bridalio.Shared.Security.ChecksumProvider.HashAlgorithm.MD5, aByteArray)
        End Function

        ''' <summary>Compares two arrays - and returns the index as soon as one element differs</summary>
        ''' <returns>-1 if both arrays are equal or the index of the first element that differs</returns>
        Public Shared Function CompareArraysFast(array1() As Byte, array2() As Byte, startindex As Integer, count As Integer) As Integer
            ' Both arrays must hold startindex + count bytes.
            Dim index As Integer
            Dim maxIndex As Integer
            Dim byteFromArray1 As Byte
            Dim byteFromArray2 As Byte
            Dim dWordfromArray1 As UInteger
            Dim dWordfromArray2 As UInteger

            'check if memcmp is faster
            If startindex = 0 AndAlso
               (Environment.OSVersion.Platform = PlatformID.Win32NT And Environment.OSVersion.Version.Major >= 5) Then
                ' memcmp checks no bounds, so count must not exceed either array. When it reports
                ' a difference, the managed scan below still runs to find its index.
                If BxArrayUtil.memcmp(array1, array2, New IntPtr(count)) = 0 Then
                    Return -1
                End If
            End If

            'calculate the largest index which can be split by 4
            'we will first compare longs for speed up (long = 4 bytes = 1 dword)
            maxIndex = startindex + count - 1
            index = startindex
            ' Compares four bytes at a time while four remain. Example: count 10 from 0 compares
            ' dwords at 0 and 4, then bytes 8 and 9. On a mismatch, the byte loop pinpoints which
            ' of the four differs.
            While index <= (maxIndex - 3)
                dWordfromArray1 = System.BitConverter.ToUInt32(array1, index)
                dWordfromArray2 = System.BitConverter.ToUInt32(array2, index)
                If dWordfromArray1 <> dWordfromArray2 Then Exit While

                index = index + 4
            End While

            'check the residual array for differences and do it byte by byte (index may have addressed the first different element)
            For index = index To maxIndex
                'byte comparisons
                byteFromArray1 = array1(index)
                byteFromArray2 = array2(index)

                If byteFromArray1 <> byteFromArray2 Then Return index
            Next

            'everything is equal or count=0
            Return -1
        End Function

        ''' <summary>Compares two arrays, verifies them not fast, but in complex manner (only 1 or 2 bytes per word). Don't expect anything close to BinaryComparer[].SequenceEqual() in speed.</summary>
        ''' <param name="verifyMask">(max. 4 bytes) can be used to mask the verification</param>
        ''' <param name="verifyMaskBytesPerWord">the verifymask needs to be expanded - sth. like 0f00ff05 when each word is longer than 4 bytes.</param>
        ''' <returns>-1 if both arrays are equal or the index of the first element that differs</returns>
        Public Shared Function CompareArraysComplex(array1() As Byte, array2() As Byte, startindex As Integer, count As Integer, Optional verifyMask As Integer = -1, Optional verifyMaskBytesPerWord As Integer = 0) As Integer
            ' Example: a mask of &HFFFF with two bytes per word masks nothing, so the fast compare
            ' is used. A word width of 0 always takes the fast path.
            Dim isVerifyMaskOnlyTrueSupported As Boolean = (verifyMask = -1) OrElse (verifyMask = Math.Pow(256, verifyMaskBytesPerWord) - 1)

            If verifyMaskBytesPerWord = 0 Then isVerifyMaskOnlyTrueSupported = True

            If isVerifyMaskOnlyTrueSupported Then
                Return CompareArraysFast(array1, array2, startindex, count)
            Else
                Dim verifyMaskIndex As Integer = 0
                Dim maxIndex As Integer = startindex + count - 1
                Dim verifyMaskBytes As Byte() = Number.ConvertNumberToByteArray(verifyMask, verifyMaskBytesPerWord, BxByteOrder.LittleEndian)

                For idx As Integer = startindex To maxIndex
                    ' Only array1 is masked, so array2 must already have the masked-out bits
                    ' cleared. Mask bytes are requested in little-endian order and restart at
                    ' startindex.
                    If (array1(idx) And verifyMaskBytes(verifyMaskIndex)) <> array2(idx) Then
                        Return idx 'found an index with different value
                    End If

                    If verifyMaskIndex = verifyMaskBytesPerWord - 1 Then
                        verifyMaskIndex = 0
                    Else
                        verifyMaskIndex += 1
                    End If
                Next

                Return -1
            End If
        End Function

        ''' <summary>Modifies an array including the rearrangement of values in a way, that they are glicen out in Big vs Little Endian/Motorola vs Intel way.</summary>
        ''' <param name="aBuffer">The buffer Including values and gargabge</param>
        ''' <param name="offset">The offset, where our array starts. Recommended: The Address of your first element if a buffer.Sie</param>
        ''' <param name="length">The length of our array without any undefined values we add because of the BytesPerWord Order</param>
        ''' <returns>Returns an array which values are in the endianess we want them to be including 00 or FF values on the undifined places.</returns>
        '''<param name="valueForUndifinedBytes">Which value do you want to give storage places you create by higher BytesPerWord</param>
        Public Shared Function CreateEndinessAppliedArray(aBuffer As Byte(), offset As Integer, length As Integer, order As BxByteOrder, bytesPerWord As Integer, valueForUndifinedBytes As Byte) As Byte()
            ' A bytesPerWord of 0 makes Mod throw DivideByZeroException.
            Dim numOfRepeats As Integer = bytesPerWord
            Dim numOfRemainingBytes = length Mod numOfRepeats
            Dim numOfPaddingBytes = numOfRepeats - numOfRemainingBytes

            'create an array which is a little bit longer than "length"
            Dim lResultBuffer(length - 1) As Byte
            ' The length is rounded up to a whole number of words. Example: length 5 with two
            ' bytes per word gives 6 bytes. The ReDim must come before the copy because it
            ' discards content.
            If numOfRemainingBytes = 0 Then
                '=>the array is already properly padded - nothing to do
            Else
                'increase length of the array - so that the remaining bytes are also covered by the array
                'only those array elements which have been newly created will be used for padding
                'the padding bytes will be defined with a special value (valueForUndifinedBytes)
                ReDim lResultBuffer(lResultBuffer.Length + (numOfPaddingBytes - 1))
            End If

            'copy "length" bytes from aBuffer(offset) to lResultBuffer(0-indexed)
            Buffer.BlockCopy(aBuffer, offset, lResultBuffer, 0, length)

            'pad the remaining bytes if any
            If numOfRemainingBytes > 0 Then
                ' The new padding bytes are already 0, so only other values need writing.
                If valueForUndifinedBytes <> &H0 Then
                    For idx As Integer = lResultBuffer.Length - numOfPaddingBytes To lResultBuffer.Length - 1
                        lResultBuffer(idx) = valueForUndifinedBytes
                    Next
                End If
            End If

            'reorder the bytes only for LittleEndian
            Select Case order
                Case BxByteOrder.LittleEndian
                    'reverse the order of the bytes in groups
                    'make sure to loop up until the very last byte!
                    For blockOffset As Integer = 0 To lResultBuffer.Length - 1 Step numOfRepeats
                        ' Swaps bytes within each word. The rounded length keeps the last block
                        ' complete. Example: {a, b, c, d, e, pad} becomes {b, a, d, c, pad, e}.
                        ' Big-endian data is left as copied.
                        Array.Reverse(lResultBuffer, blockOffset, numOfRepeats)
                    Next

            End Select

            Return lResultBuffer
        End Function

    End Class

End Namespace
