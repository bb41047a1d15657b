' Shared helpers that turn time spans, numbers and bytes into display text and parse hex and
' binary text back. Both hex parsers strip the same "h", "&H" and "0x" markers and report invalid
' digits through a message box. GetByteArrayFromHexString relies on ConvertToDecimal for each byte
' pair.
Option Explicit On 
Option Strict On

Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Globalization


Namespace [Shared]
Public Class Formating

    ''' <summary>
    ''' A part is added once the whole span reaches one of its unit, so lower parts follow even when
    ''' zero. Exactly one day gives "1 Day, 0 Hours, 0 Min, 0 Sec, 0 ms", and 90.5 seconds give "1
    ''' Min, 30 Sec, 500 ms". A zero or negative span gives "".
    ''' </summary>
    Public Shared Function TimeSpanToHumanReadableString(value As TimeSpan) As String
        Dim list = New List(Of String)

        If value.TotalDays >= 1 Then
            If value.Days = 1 Then
                list.Add(value.Days & " Day")
            Else
                list.Add(value.Days & " Days")
            End If
        End If

        If value.TotalHours >= 1 Then
            If value.Hours = 1 Then
                list.Add(value.Hours & " Hour")
            Else
                list.Add(value.Hours & " Hours")
            End If
        End If

        If value.TotalMinutes >= 1 Then
            If value.Minutes = 1 Then
                list.Add(value.Minutes & " Min")
            Else
                list.Add(value.Minutes & " Min")
            End If
        End If

        If value.TotalSeconds >= 1 Then
            If value.Seconds = 1 Then
                list.Add(value.Seconds & " Sec")
            Else
                list.Add(value.Seconds & " Sec")
            End If
        End If

        If value.TotalMilliseconds > 0 Then
            list.Add(value.Milliseconds & " ms")
        End If

        Return Join(list.ToArray, ", ")
    End Function


    ''' <summary>Gibt einen Wert als Binärstring zurück wobei bitCount zwischen 0 und 32 liegen muss. 
    ''' (Zum Beispiel: Value 5, BitCount 4 ergibt den String "0101")</summary>
    ''' <param name="nibbleSpaces">Falls "True" wird bei jedem Nibble ein Leerzeichen gesetzt.
    ''' (Zum Beispiel: Value 5, BitCount 8 und NibbleSpaces = True ergibt den String "0000 0101"</param>
    Public Shared Function ToBinaryString(ByVal value As Integer, ByVal bitCount As Integer, ByVal nibbleSpaces As Boolean) As String
        If bitCount < 0 OrElse bitCount > 32 Then
            Throw New ArgumentException("bitCount Parameter muss einen Wert zwischen 0 und 32 haben", "bitCount")
        End If

        Dim sb As New System.Text.StringBuilder
        ' Groups are counted from the right, so a short group stays on the left: value 5 with
        ' bitCount 6 gives "00 0101". A bitCount of 0 gives "".
        For i As Integer = bitCount - 1 To 0 Step -1
            If nibbleSpaces AndAlso i + 1 <> bitCount AndAlso (i + 1) Mod 4 = 0 Then
                sb.Append(" ")
            End If
            sb.Append((value >> i) And 1)
        Next
        Return sb.ToString
    End Function

    <CLSCompliant(False)> _
    Public Shared Function ToBinaryString(ByVal value As ULong) As String
        Dim sb As New System.Text.StringBuilder
        For i As Integer = 63 To 0 Step -1
            sb.Append((value >> i) And 1UL)
        Next
        Dim result = sb.ToString()
        result = result.TrimStart("0"c)
        If result = String.Empty Then
            result = "0"
        End If
        Return result
    End Function

    ''' <summary>
    ''' Each one-character token gets a leading zero, while longer tokens are joined and split into
    ''' pairs, so "A,1234" gives 0A 12 34. Returns Nothing for an odd digit count or a bad pair, and
    ''' an empty array for blank text. Text must not be Nothing.
    ''' </summary>
    Public Shared Function GetByteArrayFromHexString(ByVal Text As String) As Byte()
        Text = Text.Trim.Replace(";", " ").Replace(",", " ")

        ' Replace is case-sensitive, so only "0x" and "&H" in this case go, and every lowercase
        ' "h" is dropped wherever it stands.
        Text = Text.Replace("0x", "").Replace("&H", "").Replace("h", "")

        Dim MemoryStart As Integer = -1

        ' The trailing space lets the loop close the last token.
        Text = Text & " "

        Dim i As Integer = 0
        Do While i < Text.Length
            If Text.Substring(i, 1) <> " " Then
                If MemoryStart = -1 Then
                    MemoryStart = i
                End If
            Else
                ' A space one place after a token's start marks a one-character token, and the
                ' zero goes in front of it in the lengthened text. The i <> 0 test keeps a leading
                ' space, which a comma or semicolon at the start can leave, from counting.
                If i = MemoryStart + 1 And i <> 0 Then
                    Text = Text.Substring(0, MemoryStart) & "0" & Text.Substring(i - 1, Text.Length - MemoryStart)
                End If
                MemoryStart = -1
            End If
            i += 1
        Loop

        Text = Text.Replace(" ", "")
        If Text.Length Mod 2 <> 0 Then
            Return Nothing
        End If

        ' The length is even here, so the upper bound is Length/2 - 1. Blank text gives -1, an
        ' empty array.
        Dim buffer(CInt(Text.Length / 2 - 1)) As Byte
        Dim Sucess As Boolean

        Dim block As Integer = 0

        Dim textIndex As Integer = 0
        Do While textIndex <= Text.Length - 2
            buffer(block) = CByte(ConvertToDecimal(Text.Substring(textIndex, 2), Sucess))
            If Sucess = False Then
                Return Nothing
            End If

            block += 1
            textIndex += 2
        Loop

        Return buffer
    End Function

    ''' <summary>
    ''' Characters after the first "}" of FormatString are cut from the end, so the default "{0:X2},
    ''' " drops the last ", ": bytes 1 and 255 give "01, FF". Length -1 means the whole array, 0
    ''' gives "", and a Length beyond the array throws.
    ''' </summary>
    Public Shared Function GetStringFromByteArray(ByVal buf As Byte(), Optional ByVal FormatString As String = "{0:X2}, ", Optional ByVal Length As Integer = -1) As String
        Dim str As New StringBuilder

        If Length > buf.GetUpperBound(0) + 1 Then
            Throw New ArgumentOutOfRangeException("GetStringFromByteArray: Length overflows array length!")
        End If

        If Length = -1 Then
            Length = buf.GetUpperBound(0) + 1
        End If

        If Length = 0 Then
            Return ""
        Else
            If buf.GetUpperBound(0) >= 0 Then
                For i As Integer = 0 To Length - 1
                    str.Append(String.Format(FormatString, buf(i)))
                Next
            End If

            Return str.ToString.Substring(0, str.Length - (FormatString.Length - FormatString.IndexOf("}") - 1))
        End If
    End Function


    Public Shared Function ToHexString(ByVal values As Byte()) As String
        If values Is Nothing Then
            Throw New ArgumentException("values")
        End If
        ' BitConverter gives "01-FF", and removing the dashes gives "01FF".
        Return BitConverter.ToString(values).Replace("-", "")
    End Function

	''' <summary>
	''' Wandelt den übergebenden Binärstring in einen ulong Wert um.
	''' </summary>
	''' <param name="binaryString">Es sind nur die Chars "0" und "1" erlaubt.
	''' Außerdem dürfen nur maximal 64 Chars verwendet werden. </param>
	<CLSCompliant(False)>
    Public Shared Function BinaryStringToUlong(ByVal binaryString As String) As ULong
		If binaryString Is Nothing Then
			Throw New ArgumentNullException(NameOf(binaryString))
		End If
		' The pattern needs at least one digit, so "" is rejected too.
		If Not Regex.IsMatch(binaryString, "^[01]+$") OrElse binaryString.Length > 64 Then
			Throw New NotSupportedException("parameter binaryString is not a valid")
		End If

		' convert to char array
		Dim buf() As Char = binaryString.ToCharArray()
		' swap the array contents
		Array.Reverse(buf)
		' loop the array
		Dim binary As ULong = 0
		' Index i of the reversed array carries weight 2^i, so "101" gives 1 + 4 = 5.
		Dim pow As ULong = 1
		For i As Integer = 0 To buf.Length - 1
			If buf(i) = "1"c Then
				binary += pow
			End If
			' Skipping the doubling after the last digit keeps pow at 2^63 for 64 digits rather
			' than overflowing ULong.
			If i < buf.Length - 1 Then pow *= 2UL
		Next
		Return binary
	End Function

    ''' <summary> Der Parameter "Sucessfully" ist falsch falls das Konvertieren missglückte</summary>
    ''' <param name="Numberstring">Unterstützte Formate: 1, 1h, &H1 oder 0x1</param>
    Public Shared Function ConvertToDecimal(Numberstring As String, ByRef Sucessfully As Boolean) As Integer
        Sucessfully = True

		Dim result As Integer

        If Numberstring Is Nothing Then
            result = 0
        Else
            Numberstring = Numberstring.Trim

            ' Markers are removed in this order, so "&HFFh" gives 255 and "0x1Fh" gives 31.
            ' Nothing or text left empty gives 0 with success still True.
            If Numberstring.EndsWith("h", StringComparison.OrdinalIgnoreCase) Then
                Numberstring = Numberstring.Substring(0, Numberstring.Length - 1)
            End If

            If Numberstring.StartsWith("&H", StringComparison.OrdinalIgnoreCase) Then
                Numberstring = Numberstring.Substring(2, Numberstring.Length - 2)
            End If

            If Numberstring.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then
                Numberstring = Numberstring.Substring(2, Numberstring.Length - 2)
            End If

            If Numberstring = "" Then
                result = 0
            Else
                Try
					' HexNumber reads the digits as a two's-complement Integer, so "FFFFFFFF"
					' gives -1. Larger values or non-hex characters fail.
					result = Integer.Parse(Numberstring, NumberStyles.HexNumber)
				Catch ex As Exception
                    MsgBox("The number is invalid! Please use only 0-9 and A-F.")
                    Sucessfully = False
                    result = 0
                End Try
            End If
        End If

		Return result
    End Function

	''' <summary>
	''' Strips the same markers as ConvertToDecimal but parses into a Long. Nothing, blank and
	''' invalid text all return 0, the last after a message box.
	''' </summary>
	Public Shared Function ConvertToLongDecimal(Numberstring As String) As Long
		If Numberstring Is Nothing Then
			Return 0
		End If

		Numberstring = Numberstring.Trim

		If Numberstring.EndsWith("h", StringComparison.OrdinalIgnoreCase) Then
			Numberstring = Numberstring.Substring(0, Numberstring.Length - 1)
		End If

		If Numberstring.StartsWith("&H", StringComparison.OrdinalIgnoreCase) Then
			Numberstring = Numberstring.Substring(2, Numberstring.Length - 2)
		End If

		If Numberstring.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then
			Numberstring = Numberstring.Substring(2, Numberstring.Length - 2)
		End If

		If Numberstring = "" Then
			Return 0
		End If

		Try
			Return Long.Parse(Numberstring, NumberStyles.HexNumber)
		Catch ex As Exception
			MsgBox("The number is invalid! Please use only 0-9 and A-F.")
			Return 0
		End Try

	End Function

    Public Shared Function ConvertToHex(Value As Long, MinSigns As Integer, AddPostfixH As Boolean) As String
        ' Hex writes uppercase digits, and a negative value comes out as 16 two's-complement
        ' digits. Padding only adds zeros, so 10 with MinSigns 4 and AddPostfixH gives "000Ah".
        Dim s As String = Hex(Value)

        Do While Len(s) < MinSigns
            s = "0" & s
        Loop

        If AddPostfixH Then s = s & "h"

        Return s
    End Function

    ''' <summary>
    ''' Works by greedy subtraction over the descending table, where lowercase entries are the
    ''' thousandfold values. For 4012, "Mv" takes 4000, "X" takes 10 and "I" is added twice, giving
    ''' "MvXII".
    ''' </summary>
    Public Shared Function ConvertToRomanNumber(value As Long) As String

        If value < 1 OrElse value > 3999999 Then
            Throw New ArgumentOutOfRangeException("Its not possible to convert value >" & value & "< to a roman number")
        End If

        Dim numbers = New List(Of KeyValuePair(Of Long, String))
        numbers.Add(New KeyValuePair(Of Long, String)(1000000, "m")) ' 1.000.000
        numbers.Add(New KeyValuePair(Of Long, String)(900000, "cm")) ' 900.000
        numbers.Add(New KeyValuePair(Of Long, String)(500000, "d")) ' 500.000
        numbers.Add(New KeyValuePair(Of Long, String)(400000, "cd")) ' 400.000
        numbers.Add(New KeyValuePair(Of Long, String)(100000, "c")) ' 100.000
        numbers.Add(New KeyValuePair(Of Long, String)(90000, "xc")) ' 90.000
        numbers.Add(New KeyValuePair(Of Long, String)(50000, "l")) ' 50.000
        numbers.Add(New KeyValuePair(Of Long, String)(40000, "xl")) ' 40.000
        numbers.Add(New KeyValuePair(Of Long, String)(10000, "x")) ' 10.000
        numbers.Add(New KeyValuePair(Of Long, String)(9000, "Mx")) ' 9.000
        numbers.Add(New KeyValuePair(Of Long, String)(5000, "v")) ' 5.000
        numbers.Add(New KeyValuePair(Of Long, String)(4000, "Mv")) ' 4.000
        numbers.Add(New KeyValuePair(Of Long, String)(1000, "M")) ' 1.000
        numbers.Add(New KeyValuePair(Of Long, String)(900, "CM")) '  900
        numbers.Add(New KeyValuePair(Of Long, String)(500, "D")) '  500
        numbers.Add(New KeyValuePair(Of Long, String)(400, "CD")) '  400
        numbers.Add(New KeyValuePair(Of Long, String)(100, "C")) '  100
        numbers.Add(New KeyValuePair(Of Long, String)(90, "XC")) '  90
        numbers.Add(New KeyValuePair(Of Long, String)(50, "L")) '  50
        numbers.Add(New KeyValuePair(Of Long, String)(40, "XL")) '  40
        numbers.Add(New KeyValuePair(Of Long, String)(10, "X")) '  10
        numbers.Add(New KeyValuePair(Of Long, String)(9, "IX")) '  9
        numbers.Add(New KeyValuePair(Of Long, String)(5, "V")) '  5
        numbers.Add(New KeyValuePair(Of Long, String)(4, "IV")) '  4
        numbers.Add(New KeyValuePair(Of Long, String)(1, "I")) ' 1

        Dim result As New StringBuilder

        For Each pair In numbers
            While value - pair.Key >= 0
                result.Append(pair.Value)
                value -= pair.Key
            End While
        Next

        Return result.ToString
    End Function

End Class
End Namespace
