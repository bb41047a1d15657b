' Turns bit counts into text with K, M or G steps of 1024 and reads such text back into a bit
' count. GetNumberString builds each number through GetSingleNumberString and picks bytes, bits or
' both by the format. GetBitNumberFromString reverses the byte and bracket forms by reading the
' unit letters.
Namespace [Shared]
Public Class BxByteNumberString
    Public Enum ByteNumberStringFormat
        BytesWithUnit
        BitsWithUnit
        BytesWithBitsInParenthesis
        BytesWithBitsWithSlash
    End Enum

    ''' <summary>
    ''' Divides by 1024 up to three times while the value stays an exact multiple, and the last
    ''' letter reached wins. 2097152 becomes 2048 with "K", then 2 with "M", giving "2 M". 1536 is
    ''' no multiple and prints as "1,536 " with the current culture's group separator. A value with
    ''' no unit ends in a trailing space.
    ''' </summary>
    Private Shared Function GetSingleNumberString(ByVal Value As Long, ByVal Format As ByteNumberStringFormat) As String
        Dim unit As String = ""

        If Value <> 0 Then
            If Value Mod 1024 = 0 Then
                unit = "K"
                Value = Value \ 1024
            End If

            If Value Mod 1024 = 0 Then
                unit = "M"
                Value = Value \ 1024
            End If

            If Value Mod 1024 = 0 Then
                unit = "G"
                Value = Value \ 1024
            End If
        End If

        Return String.Format("{0:n0}", Value) & " " & unit
    End Function

    Public Shared Function GetNumberString(ByVal Bits As Long, ByVal Format As ByteNumberStringFormat, Optional ByVal Localization As Boolean = True) As String
        Dim Result As String

        Select Case Format
            Case ByteNumberStringFormat.BytesWithUnit
                ' Fix truncates, so bits that do not fill a byte are dropped: 12 bits give "1 ".
                Result = GetSingleNumberString(CLng(Fix(Bits / 8)), ByteNumberStringFormat.BytesWithUnit)

            Case ByteNumberStringFormat.BitsWithUnit
                Result = GetSingleNumberString(Bits, ByteNumberStringFormat.BitsWithUnit)

            Case ByteNumberStringFormat.BytesWithBitsInParenthesis, ByteNumberStringFormat.BytesWithBitsWithSlash
                Dim s As String

                ' Bytes are shown only for whole bytes, so 12 gives just "12 Bit". With the
                ' parenthesis form, 16384 gives "2 K{0} ( 16 KBit )".
                If Bits Mod 8 = 0 Then
                    s = GetSingleNumberString(CLng(Fix(Bits / 8)), ByteNumberStringFormat.BytesWithUnit) & "{0}"
                    If Format = ByteNumberStringFormat.BytesWithBitsInParenthesis Then
                        s &= " ( " & GetSingleNumberString(Bits, ByteNumberStringFormat.BitsWithUnit) & "Bit )"
                    ElseIf Format = ByteNumberStringFormat.BytesWithBitsWithSlash Then
                        s &= " / " & GetSingleNumberString(Bits, ByteNumberStringFormat.BitsWithUnit) & "Bit"
                    End If
                Else
                    s = GetSingleNumberString(Bits, ByteNumberStringFormat.BitsWithUnit) & "Bit"
                End If

                Result = s

            Case Else
                Result = ""

        End Select

        ' Only the combined forms with whole bytes hold "{0}". Otherwise the placeholder is kept
        ' for the caller, and the other forms pass through unchanged.
        If Not Localization Then
            Result = String.Format(Result, "Byte")
        End If

        Return Result
    End Function

    Public Shared Function GetBitNumberFromString(ByVal valueString As String, ByVal valueFormat As ByteNumberStringFormat) As Long
        If valueString Is Nothing Then
            Throw New ArgumentNullException("valueString")
        End If

        If String.IsNullOrEmpty(valueString) Then
            Return 0
        End If

        ' Everything from the first "(" on is ignored, so in "2 KByte ( 16 KBit )" only "2 KByte "
        ' is read.
        If valueString.IndexOf("(") > -1 Then
            valueString = valueString.Substring(0, valueString.IndexOf("("))
        End If

        Dim RE As System.Text.RegularExpressions.Match
        ' Only the first run of digits counts, and a group separator ends it.
        RE = System.Text.RegularExpressions.Regex.Match(valueString, "\d+")
        Dim valueNumber As Long

        If RE.Success Then
            valueNumber = Long.Parse(RE.Value)
        Else
            valueNumber = 0
        End If

        ' Letters are checked independently and case-sensitively, so "2 KByte " gives 2048.
        If valueString.Contains("K") Then
            valueNumber *= 1024
        End If

        If valueString.Contains("M") Then
            valueNumber *= 1024 * 1024
        End If

        If valueString.Contains("G") Then
            valueNumber *= 1024 * 1024 * 1024
        End If

        Select Case valueFormat

            Case ByteNumberStringFormat.BitsWithUnit
                Return valueNumber

            ' Text without "bit" counts as bytes, so the 2048 above becomes 16384 bits.
            Case ByteNumberStringFormat.BytesWithBitsInParenthesis
                If valueString.ToLower.Contains("bit") Then
                    Return valueNumber
                Else
                    Return valueNumber * 8
                End If

            Case ByteNumberStringFormat.BytesWithUnit
                Return valueNumber * 8

        End Select

        ' BytesWithBitsWithSlash and any value outside the enum end here.
        Return -1
    End Function

End Class
End Namespace
