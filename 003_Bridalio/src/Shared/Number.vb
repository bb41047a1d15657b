' Provides stateless helpers for reading numbers from text and for moving integers to and from
' bytes and bits. The validators (IsNumeric, IsHexadecimal, IsFloat) are regex checks, and
' ConvertToNumberFromHexOrDec and the wait-time and frequency parsers build on IsNumeric or
' IsHexadecimal before parsing. The byte helpers split or join integers in a chosen byte order.
' GetTextListingFromArray and GetArrayFromTextListing convert between 0/1 flag arrays and range
' lists such as "0-3,5". Bad input is reported in different ways: some members return -1 or 0, and
' others throw.
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Globalization
Imports Bridalio.[Shared].BxTypes

Namespace [Shared]
Public Class Number
    Public Shared Function IsInRange(value As Integer, lowerbound As Integer, upperbound As Integer) As Boolean
        Return value >= lowerbound AndAlso value <= upperbound
    End Function

    ''' <summary>
    ''' The float pattern accepts "1." and "1.5" but not ".5", and it allows only "." as the decimal
    ''' separator.
    ''' </summary>
    Public Shared Function IsNumeric(testValue As String, allowFloatingPointNumbers As Boolean) As Boolean
        Dim pattern As String = "^-?\d+$"
        If allowFloatingPointNumbers Then pattern = "^-?\d+\.?\d*$"

        Return System.Text.RegularExpressions.Regex.IsMatch(testValue, pattern)
    End Function

    Public Shared Function IsHexadecimal(value As String, AllowPreAndPostfix As Boolean, AllowNegative As Boolean) As Boolean
        Dim negativ As String = ""
        If AllowNegative Then
            negativ = "-?"
        End If
        If Not AllowPreAndPostfix Then
            Dim match = New Regex("^" & negativ & "[\da-fA-F]+$").Match(value)
            Return match.Success
        Else

            Return New Regex("^" & negativ & "(0x|0X|&h|&H)?[\da-fA-F]*[hH]?$").Match(value).Success
        End If
    End Function

    Public Shared Function IsValidNumber(value As String) As Boolean
        Return New Regex("^(0x?[\da-fA-F]*)?(\d)*$").Match(value).Success
    End Function

    Public Shared Function ConvertToNumberFromHexOrDec(value As String) As Integer
        Dim iParsed As Integer
        ' Plain digit strings are always read as decimal, so "10" gives 10. Hex needs a prefix or
        ' suffix, or a letter digit: "10h" gives 16.
        If IsNumeric(value, False) Then Return If(Integer.TryParse(value, iParsed), iParsed, -1)
        If value = "" Then
            Return 0
        Else

            ' Negative hex is rejected here. With prefixes allowed, the digit part may be empty,
            ' so "0x" passes the check, Parse then throws, and the Catch returns -1.
            If IsHexadecimal(value, True, False) Then
                Try
                    ' Lowercasing first lets one Replace handle both cases of each marker: "0X1F"
                    ' becomes "1f" and parses to 31, and "1Fh" also gives 31.
                    Return Integer.Parse(value.ToLower().Replace("0x", "").Replace("&h", "").TrimEnd("h"c), System.Globalization.NumberStyles.HexNumber)
                Catch e As Exception
                    Return -1
                End Try
            Else
                Return -1
            End If
        End If
    End Function

    Public Shared Function IsFloat(value As String) As Boolean
        Return New Regex("^-?\d+\.?,?\d*$").Match(value).Success
    End Function

    Public Shared Function BxValPlus(value As String) As Double

        Dim dblResult As Double = 0D
        If value Is Nothing Then Return 0

        Dim str As String
        ' Commas become dots and every character other than digits, dots and minus is dropped, so
        ' "12,5 V" becomes "12.5" and gives 12.5. Leftovers that still do not parse, such as
        ' "1.2.3", give 0.
        str = System.Text.RegularExpressions.Regex.Replace(value.Replace(",", "."), "[^0-9.-]", "")
        If Not Double.TryParse(str, System.Globalization.NumberStyles.AllowLeadingSign Or System.Globalization.NumberStyles.AllowDecimalPoint, Global.System.Globalization.CultureInfo.InvariantCulture, dblResult) Then
            dblResult = 0#
        End If

        Return dblResult
    End Function

    Public Shared Function GetNumberOfAddressBits(Value As Integer) As Byte

        ' Widens to Long so both overloads share one calculation.
        Return GetNumberOfAddressBits(CLng(Value))

    End Function

    Public Shared Function GetNumberOfAddressBits(Value As Long) As Byte

        If Value = 0 Then Return 0
        ' The logarithm is rounded, and one bit is added where that is too few to address every
        ' entry, so 1000 gives 10, 1024 gives 10, 1100 gives 11 and 1500 gives 11. Rounding first
        ' keeps exact powers of two, whose logarithm can come out slightly above the whole number.
        Dim Bits As Byte = CByte(Math.Round(Math.Log(Value) / Math.Log(2)))
        If (1L << Bits) < Value Then Bits += 1
        Return Bits

    End Function


    ''' <summary>
    ''' Reads the mask from its rightmost character, where each "1" adds 2 to the power of its
    ''' position: "1010" gives 10. The scan stops at the first character that is neither 0 nor 1, so
    ''' "1x101" gives 5.
    ''' </summary>
    Public Shared Function GetBitMaskValue(BitMask As String) As Integer
        Dim iResult As Integer
        Dim strBit As String
        Dim i As Integer
        Dim iExp As Integer
        For i = BitMask.Length - 1 To 0 Step -1
            strBit = BitMask.Substring(i, 1)
            If strBit = "1" Then
                iResult = iResult + CInt(Math.Pow(2, iExp))
            ElseIf strBit <> "0" Then
                Exit For
            End If
            iExp = iExp + 1
        Next

        Return iResult
    End Function

    Public Shared Function ConvertNumberByteArrayToNumber(Array As Byte()) As Long
        Dim i As Integer
        Dim iLngResult As Long
        For i = 0 To Array.GetUpperBound(0)
            ' The first byte is the most significant, so {1, 2} gives 258. An empty array has an
            ' upper bound of -1, so the loop is skipped and 0 is returned.
            iLngResult = (iLngResult << 8) + Array(i)
        Next

        Return iLngResult
    End Function

    Public Shared Function ConvertBytesToNumber(Byte0 As Byte, Byte1 As Byte, Byte2 As Byte, Byte3 As Byte) As Long
        ' Byte0 is the most significant byte: (1, 0, 0, 0) gives 16777216.
        Return (((((CLng(Byte0) << 8) + Byte1) << 8) + Byte2) << 8) + Byte3
    End Function

    Public Shared Function ConvertNumberToByteArray(number As Integer, byteCount As Integer, byteOrder As BxByteOrder) As Byte()
        Dim iCount As Integer
        Dim arrByte(byteCount - 1) As Byte

        ' Big-endian fills the array from its end, so the least significant byte lands last:
        ' 0x1234 with two bytes gives {0x12, 0x34}, and little-endian gives {0x34, 0x12}. Integer
        ' >> is arithmetic, so a negative number fills extra bytes with 255.
        If byteOrder = BxByteOrder.BigEndian Then
            For iCount = byteCount - 1 To 0 Step -1
                arrByte(iCount) = CByte(number And 255)
                number = number >> 8
            Next
        Else
            For iCount = 0 To byteCount - 1
                arrByte(iCount) = CByte(number And 255)
                number = number >> 8
            Next
        End If

        Return arrByte
    End Function

    <CLSCompliant(False)> _
    Public Shared Function ConvertNumberToByteArray(value As ULong, bytecount As Integer, order As BxByteOrder) As Byte()

        ' The 1 to 8 limit matches the eight bytes of a ULong.
        If bytecount < 1 OrElse bytecount > 8 Then Throw New ArgumentOutOfRangeException("bytecount", String.Format("bytecount must be in the range of 1 to 8. '{0}' is invalid", bytecount))
        Dim arrData(bytecount - 1) As Byte

        For loop1 As Integer = 0 To bytecount - 1
            arrData(loop1) = CByte(value And 255UL)
            value >>= 8
        Next

        ' The loop always produces little-endian order. Reversing afterwards gives big-endian, and
        ' any other order value stays little-endian.
        If order = BxByteOrder.BigEndian Then Array.Reverse(arrData)
        Return arrData
    End Function

    ''' <summary>
    ''' Writes byteCount bytes starting at arrayPosition, overwriting what is there. The array must
    ''' already hold arrayPosition + byteCount entries, or the index throws.
    ''' </summary>
    Public Shared Sub InsertIntegerIntoByteArray(number As Long, byteCount As Integer, ByRef byteArray As Byte(), arrayPosition As Integer, byteOrder As BxByteOrder)
        If byteOrder = BxByteOrder.BigEndian Then
            For j As Integer = byteCount - 1 To 0 Step -1
                byteArray(arrayPosition + j) = CByte(number And 255L)
                number = number >> 8
            Next
        Else
            For j As Integer = 0 To byteCount - 1
                byteArray(arrayPosition + j) = CByte(number And 255L)
                number = number >> 8
            Next
        End If


    End Sub
    Public Shared Function GetByteFromInteger(value As Long, byteNumber As Integer) As Byte
        ' byteNumber 0 is the least significant byte. The shift binds tighter than And, so &H1234
        ' with byteNumber 1 gives &H12. Numbers outside 0 to 7 give 0.
        Select Case byteNumber


            Case 7
                Return CByte(value >> 56 And &HFF)

            Case 6
                Return CByte(value >> 48 And &HFF)


            Case 5
                Return CByte(value >> 40 And &HFF)

            Case 4
                Return CByte(value >> 32 And &HFF)


            Case 3
                Return CByte(value >> 24 And &HFF)

            Case 2
                Return CByte(value >> 16 And &HFF)

            Case 1
                Return CByte(value >> 8 And &HFF)

            Case 0
                Return CByte(value And &HFF)
            Case Else
                Return CByte(0)
        End Select
    End Function


    Public Shared Function GetTextListingFromArray(DataArray As Integer()) As String
        Dim iSerieStart As Integer = -1
        Dim strResult As String = ""

        If DataArray Is Nothing Then Return ""

        ' The loop runs one step past the end so that a run reaching the last element is still
        ' closed. Only entries equal to 1 count as set. {1, 1, 0, 1} gives "0-1,3", and an
        ' all-zero or empty array gives "".
        For iCount As Integer = 0 To DataArray.Length

            If iCount < DataArray.Length AndAlso DataArray(iCount) = 1 Then
                If iSerieStart = -1 Then

                    iSerieStart = iCount ' Startbereich
                End If
            Else

                If iSerieStart <> -1 Then
                    ' Abschluss einer Bereichsserie

                    If iCount - iSerieStart = 1 Then
                        strResult += iSerieStart & ","
                    Else
                        strResult += iSerieStart & "-" & (iCount - 1) & ","
                    End If
                    iSerieStart = -1
                End If
            End If
        Next

        If strResult.EndsWith(",") Then strResult = strResult.Substring(0, strResult.Length - 1)
        Return strResult

    End Function

    ''' <summary>
    ''' Builds the reverse of GetTextListingFromArray: "1-3,5" with Length 6 gives {0,1,1,1,0,1}.
    ''' "ALL" in any case marks every entry, and empty parts are skipped.
    ''' </summary>
    Public Shared Function GetArrayFromTextListing(Text As String, Length As Integer) As Integer()
        Dim arrayResult(Length - 1) As Integer

        For Each Part As String In Text.Split(","c)
            Dim strPart As String = Part
            strPart = strPart.Trim().ToUpper()

            If strPart = "" Then
                Continue For
            End If

            Dim iFrom As Integer
            Dim iTo As Integer
            ' Only non-negative single numbers or from-to pairs match. Anything else, including a
            ' negative number, throws "InvalidNumber".
            Dim PlatternBereichsAngabe As New Regex("^\s*\d+(\s*-\s*\d+)?\s*$")

            If strPart = "ALL" Then
                iFrom = 0
                iTo = Length - 1
            Else

                If Not PlatternBereichsAngabe.Match(strPart).Success Then
                    Throw New Exception("InvalidNumber")
                End If

                If strPart.Contains("-") Then
                    Dim idx_subtract As Integer = strPart.IndexOf("-"c, 0)
                    iFrom = Integer.Parse(strPart.Substring(0, idx_subtract).Trim())
                    iTo = Integer.Parse(strPart.Substring((idx_subtract + 1), strPart.Length - idx_subtract - 1).Trim())
                Else
                    iFrom = Integer.Parse(strPart.Trim())
                    iTo = iFrom
                End If

                ' Indexes past Length - 1 throw instead of growing the array.
                If iFrom > (Length - 1) Then
                    Throw New Exception("NumberOverflow:" & iFrom)
                End If
                If iTo > (Length - 1) Then
                    Throw New Exception("NumberOverflow:" & iTo)
                End If
            End If

            ' A reversed range such as "5-2" passes the checks but marks nothing, because the loop
            ' does not run.
            For loop1 As Integer = iFrom To iTo
                arrayResult(loop1) = 1
            Next
        Next

        Return arrayResult
    End Function

    Public Shared Function GetArrayFromHexString(ByVal aHexString As String) As Byte()
        If Not System.Text.RegularExpressions.Regex.IsMatch(aHexString, "([0-9A-Fa-f]{2}\s*)+") Then Throw New FormatException("Argument isn't a hexstring")

        ' Only spaces are removed before pairing, so "0A 1F" gives {10, 31}. An odd digit count
        ' leaves the last character unread, because the array size uses integer division.
        aHexString = aHexString.Replace(" ", "")
        Dim aBytes(aHexString.Length \ 2 - 1) As Byte
        For loop1 As Integer = 0 To aBytes.Length - 1
            aBytes(loop1) = Convert.ToByte(aHexString.Substring(loop1 * 2, 2), 16)
        Next
        Return aBytes
    End Function

    ''' <summary>
    '''     Vergleicht einen Ganzzahlwert Value mit einer Menge von Werten und gibt an
    '''     ob Value in der Wertemenge enthalten ist.
    ''' </summary>
    ''' <param name="value">Die Ganzzahl, die zu Vergleichen ist</param>
    ''' <param name="list">Die Menge von Zahlenwerten</param>
    ''' <returns>
    '''     <para>Methode gibt True zurück wenn Value mit einem Wert aus der Menge übereinstimmt.</para>
    ''' </returns>
    Public Shared Function IsFirstOneOf(value As Integer, ParamArray list As Integer()) As Boolean
        ' Array.IndexOf returns -1 when the value is absent, so an empty list gives False.
        Return Array.IndexOf(list, value) >= 0
    End Function

    Public Shared Function ConvertWaitStringToNanoseconds(WaitString As String) As Long
        ' Only an exact "0" may omit the unit. Every other value needs one of the case-sensitive
        ' suffixes, or -1 is returned.
        If WaitString = "0" Then
            Return 0
        Else

            Dim lngFactor As Long
            ' Select Case True takes the first match, so "ns", "us", "µs" and "ms" must be checked
            ' before the bare "s" that they also end with. Otherwise "5ms" would be read as
            ' seconds.
            Select Case True
                Case WaitString.EndsWith("ns")
                    'NS
                    lngFactor = 1
                    WaitString = WaitString.Substring(0, WaitString.Length - 2)
                Case WaitString.EndsWith("us"), WaitString.EndsWith("µs")
                    'Mikrosekunde
                    lngFactor = 1000
                    WaitString = WaitString.Substring(0, WaitString.Length - 2)

                Case WaitString.EndsWith("ms")
                    'Millisekunde
                    lngFactor = 1000000
                    WaitString = WaitString.Substring(0, WaitString.Length - 2)

                Case WaitString.EndsWith("s")
                    'Sekunde
                    lngFactor = 1000000000
                    WaitString = WaitString.Substring(0, WaitString.Length - 1)

                Case Else
                    Return -1
            End Select
            ' Turning commas into dots and parsing with en-US fixes the decimal separator whatever
            ' the current culture. "1,5ms" gives 1.5 × 1,000,000 = 1,500,000.
            WaitString = WaitString.Trim().Replace(",", ".")
            If Not IsNumeric(WaitString, True) Then Return -1
            Dim dblResult As Double
            System.Double.TryParse(WaitString, System.Globalization.NumberStyles.Any, CultureInfo.GetCultureInfo("en-US"), dblResult)
            ' CLng rounds to the nearest whole number, and halves go to the even one: "2.5ns"
            ' gives 2, and "0.5ns" gives 0.
            Return CLng(dblResult * lngFactor)

        End If
    End Function
    ''' <summary>
    ''' Returns the period of the given frequency in nanoseconds, or -1 for a zero frequency, an
    ''' unknown unit or a non-numeric value.
    ''' </summary>
    Public Shared Function ConvertFrequencyToPeriodTimeInToNanoseconds(FrequencyString As String) As Long
        If FrequencyString = "0" Then
            Return -1
        Else

            Dim lngFactor As Long
            Select Case True
                ' Units are matched case-insensitively. "mhz" and "khz" must come before "hz",
                ' which they also end with.
                Case FrequencyString.ToLower().EndsWith("mhz")
                    'MHz
                    lngFactor = 1000000
                    FrequencyString = FrequencyString.Substring(0, FrequencyString.Length - 3)

                Case FrequencyString.ToLower().EndsWith("khz")
                    ' kHz
                    lngFactor = 1000
                    FrequencyString = FrequencyString.Substring(0, FrequencyString.Length - 3)

                Case FrequencyString.ToLower().EndsWith("hz")
                    'Hz
                    lngFactor = 1
                    FrequencyString = FrequencyString.Substring(0, FrequencyString.Length - 2)

                Case Else
                    Return -1
            End Select

            FrequencyString = FrequencyString.Trim().Replace(",", ".")
            If Not IsNumeric(FrequencyString, True) Then Return -1
            Dim dblResult As Double
            System.Double.TryParse(FrequencyString, System.Globalization.NumberStyles.Any, CultureInfo.GetCultureInfo("en-US"), dblResult)
            ' A zero value such as "0Hz" is rejected here, because the division below would
            ' otherwise be by zero.
            If dblResult = 0 Then Return -1
            ' The period is 1e9 / (value × factor), so "2MHz" gives 500 and "1kHz" gives
            ' 1,000,000. Fractions are rounded, so "3MHz" gives 333.
            Return CLng((1 / (dblResult * lngFactor)) * 1000000000)
        End If
    End Function

End Class
End Namespace
