Imports System.Text

Namespace [Shared]

    ''' <summary>
    ''' Implements a pretty printer to print byte datas to hex-dumps.
    ''' </summary>
    Public Class BxPrettyPrinter

        ''' <summary>
        ''' Only CalculateLineAddress reads this, as the divisor of an integer division.
        ''' </summary>
        Private mAddressBase As Bridalio.Shared.BxTypes.BxWordLength

        Private mBytesPerLine As Integer = 16
        Private mBytesPerWord As Integer = 1

        ''' <summary>
        ''' Creates a hex dump using the specified parameters.
        ''' </summary>
        ''' <param name="buf">The byte array.</param>
        ''' <param name="bufOffset">The offset inside the byte array.</param>
        ''' <param name="length">The length to dump.</param>
        ''' <param name="wordLength">Boundaries for word spacing in bytes.</param>
        ''' <param name="bytesPerLine">The bytes to place in one line.</param>
        ''' <returns>The dumped hex values.</returns>
        Public Shared Function CreateHexDump( _
            ByVal buf() As Byte, _
            ByVal bufOffset As Integer, _
            ByVal length As Integer, _
            ByVal wordLength As Integer, _
            ByVal bytesPerLine As Integer) As String

            Dim result As String = String.Empty

            Dim p As New BxPrettyPrinter()
            p.AddressBase = Bridalio.Shared.BxTypes.BxWordLength.Int8
            p.BytesPerWord = wordLength
            p.BytesPerLine = bytesPerLine

            ' The extra address offset is 0, so the printed row addresses are plain indices into
            ' buf.
            Return p.CreateHexDump(buf, bufOffset, length, 0)

        End Function

        ''' <summary>
        ''' Gets or sets the bytes per line. 
        ''' 1 =&gt; Min
        ''' 1024 =&gt; Max
        ''' </summary>
        Public Property BytesPerLine() As Integer
            <System.Diagnostics.DebuggerStepThrough()> _
            Get
                Return mBytesPerLine
            End Get
            Set(ByVal value As Integer)
                ' Clamped to 1..1024, so a zero or negative value never reaches the division in
                ' CalulateLineOffset.
                Me.mBytesPerLine = Math.Max(1, Math.Min(1024, value))
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the bytes per word.
        ''' 1 =&gt; Min
        ''' 16 =&gt; Max
        ''' </summary>
        Public Property BytesPerWord() As Integer
            <System.Diagnostics.DebuggerStepThrough()> _
            Get
                Return Me.mBytesPerWord
            End Get
            Set(ByVal value As Integer)
                ' Clamped to 1..16, so the word-gap test "i Mod BytesPerWord" never divides by
                ' zero.
                Me.mBytesPerWord = Math.Max(1, Math.Min(value, 16))
            End Set
        End Property

        ''' <summary>
        ''' The address base.
        ''' </summary>
        Public Property AddressBase() As BxTypes.BxWordLength
            Get
                Return Me.mAddressBase
            End Get
            Set(ByVal value As BxTypes.BxWordLength)
                Me.mAddressBase = value
            End Set
        End Property

        ''' <summary>
        ''' Creates a hex dump using the specified parameters.
        ''' </summary>
        ''' <param name="buffer">The byte array.</param>
        ''' <param name="offset">The offset inside the byte array.</param>
        ''' <param name="length">The length to dump.</param>
        ''' <param name="additionalAddressOffset">An offset that is added to the address.</param>
        Public Function CreateHexDump( _
         ByVal buffer() As Byte, _
         ByVal offset As Integer, _
         ByVal length As Integer, _
         ByVal additionalAddressOffset As Integer) _
        As String

            If buffer Is Nothing Then
                Throw New ArgumentNullException("buffer")
            End If
            ' An offset equal to buffer.Length is accepted only when it is 0. An empty buffer with
            ' offset 0 and length 0 passes and gives an empty string.
            If offset < 0 OrElse (offset <> 0 AndAlso offset >= buffer.Length) Then
                Throw New ArgumentOutOfRangeException("offset")
            End If
            If length < 0 OrElse (offset + length) > buffer.Length Then
                Throw New ArgumentOutOfRangeException("length")
            End If

            Dim sb As New StringBuilder
            Dim lineBytes As New StringBuilder(BytesPerLine)
            'Buffermanipulierung
            Dim address As Integer = offset
            ' The end is inclusive. For length 0 it is offset - 1, so the row loop never runs.
            Dim endAddress As Integer = (offset + length) - 1

            Dim startLineAddress As Integer
            Dim endLineAddress As Integer = startLineAddress + BytesPerLine

            While address <= endAddress

                ' Each row starts on a multiple of BytesPerLine. With 16 bytes per line, address
                ' 0x23 opens the row at 0x20.
                startLineAddress = CalulateLineOffset(address)
                endLineAddress = startLineAddress + BytesPerLine

                ' additionalAddressOffset is added after alignment and is not realigned. With 5
                ' added, the rows read 00000005, 00000015, and so on.
                sb.AppendFormat("{0:X8} | ", startLineAddress + additionalAddressOffset)

                ' The row is rewound to its aligned start, so columns before offset are printed as
                ' padding and every row keeps the same layout.
                address = startLineAddress

                Dim i As Integer = 1
                lineBytes.Length = 0

                ' This runs exactly BytesPerLine times per row.
                While (address <= endLineAddress) AndAlso (address < endLineAddress)

                    ' Positions outside offset..endAddress print two spaces and a blank character.
                    ' A partial first or last row therefore keeps full column width.
                    If (address >= offset) AndAlso (address <= endAddress) Then
                        sb.AppendFormat("{0:X2}", buffer(address))
                        lineBytes.Append(GetPrintableAnsiChar(buffer(address)))
                    Else
                        sb.Append("  ")
                        lineBytes.Append(" "c)
                    End If

                    ' word gap
                    If (i Mod Me.BytesPerWord) = 0 Then
                        sb.Append(" "c)
                    End If

                    address += 1
                    i += 1
                End While

                ' This guarantees at least one space before the separator when the last column did
                ' not end a word.
                If (sb.Chars(sb.Length - 1) <> " "c) Then
                    sb.Append(" "c)
                End If

                sb.Append("| ")
                sb.Append(lineBytes.ToString)
                sb.AppendLine()
            End While

            Return sb.ToString

        End Function

        Public Shared Function ToDump( _
         ByVal data() As Byte, _
         ByVal additionalAddressOffset As Integer) _
        As String

            Dim dump As New BxPrettyPrinter

            ' This uses the defaults of 16 bytes per line and 1 byte per word.
            Return dump.CreateHexDump(data, 0, data.Length, additionalAddressOffset)

        End Function

        Private Function CalculateLineAddress(ByVal offset As Integer) As Integer
            Return Me.CalulateLineOffset(offset) \ Me.AddressBase
        End Function

        Private Function CalulateLineOffset(ByVal offset As Integer) As Integer
            ' Integer division rounds down to the row start. With 16 bytes per line, 37 gives 32.
            Return (offset \ Me.BytesPerLine) * Me.BytesPerLine
        End Function

        Private Function GetPrintableAnsiChar(ByVal value As Integer) As Char

            ' ChrW maps bytes 0..255 to U+0000..U+00FF, so bytes above 0x7F show as Latin-1
            ' characters unless they are control or whitespace.
            Dim toReturn As Char = ChrW(value)

            ' Spaces also become dots, so a blank in the text column only ever means a position
            ' outside the dumped range.
            If (Char.IsControl(toReturn) OrElse Char.IsWhiteSpace(toReturn)) Then
                toReturn = "."c
            End If

            Return toReturn
        End Function

    End Class

End Namespace
