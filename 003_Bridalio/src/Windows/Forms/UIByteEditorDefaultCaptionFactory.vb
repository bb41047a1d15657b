' Builds the column header text shown above the byte editor from the hex editor's numbering
' settings. When offsets are shown, it labels every byte, groups the labels by word and mirrors
' them inside each word for little-endian order. Otherwise it labels each word, shifted by the
' line indent and padded to the editor's word width.
Option Strict On
Option Explicit On
Imports Bridalio.Shared.BxTypes
Imports System.Text

Namespace Windows.Forms
	<System.Runtime.InteropServices.ComVisible(true)> _
    Public Class UIByteEditorDefaultCaptionFactory
		Inherits UICaptionFactory

		Dim ByteEditor As UIByteEditor

		Public Overrides Function BuildCaption() As String
			' Hex by default and decimal when the address column uses decimal; dropping the width
			' digit turns off zero padding.
			Dim formatstring As String = "X2"

			Dim hexeditor = ByteEditor.Hexeditor
			If hexeditor.AddressColumn.NumberBase = BxNumberBase.Decimal Then formatstring = "D2"
			If Not hexeditor.AddressColumn.ShowLeadingZeros Then formatstring = formatstring.Substring(0, 1)

			Dim sb As New StringBuilder

			If hexeditor.ShowOffsetInsteadOfAddresses Then
                sb.Append(" "c)
                For i = 0 To hexeditor.BytesPerLine - 1
                    Dim indexInWord As Integer = (i Mod hexeditor.BytesPerWord)
                    Dim offsetInLine As Integer = (i \ hexeditor.BytesPerWord) * hexeditor.BytesPerWord
                    If i > 0 AndAlso (i Mod hexeditor.BytesPerWord = 0) Then sb.Append(" "c)
                    ' And 255 wraps labels into 0..255, so with indent 3 byte 0 reads FD in hex.
                    Dim label As Integer = ((i - hexeditor.AbsolutLineIndent) And 255)
                    ' Little-endian replaces the label with the mirrored index inside its word and
                    ' ignores the indent. With 2-byte words and 4 bytes per line this gives "0100
                    ' 0302" instead of "0001 0203".
                    If hexeditor.ByteOrder = BxByteOrder.LittleEndian Then
                        label = offsetInLine + hexeditor.BytesPerWord - indexInWord - 1
                    End If
                    Dim hex As String = LSet(label.ToString(formatstring), 2)
                    If hex.Length <> 2 Then Throw New NotSupportedException()
                    sb.Append(hex)
                Next
			Else
				Dim wordsPerLine As Integer = hexeditor.WordsPerLine
				sb.Append(" "c)
				For i = 0 To wordsPerLine - 1
                    ' This reduces to i - AbsolutLineIndent \ BytesPerWord, and negatives wrap into
                    ' 0..wordsPerLine-1. Example: 8 words, indent 3 words, i=0 → -3 → 5.
                    Dim label As Integer = wordsPerLine - (wordsPerLine - (i - hexeditor.AbsolutLineIndent \ hexeditor.BytesPerWord))
                    If label < 0 Then
                        label = label Mod wordsPerLine
                        If label < 0 Then label = label + wordsPerLine
                    End If
                    Dim hexsz As String = RSet(label.ToString(formatstring), 2)
                    ' Ensures a separating space before each label; LSet then pads it to
                    ' CharsPerWord + 1 so it lines up with its word cell.
                    If hexsz.StartsWith(" ") = False Then hexsz = " " & hexsz
                    sb.Append(LSet(hexsz, ByteEditor.CharsPerWord + 1))
                Next
			End If
            ' Trim drops the leading space and the last cell's padding.
            Dim retval As String = Trim(sb.ToString)
            sb = Nothing
			Return retval
		End Function

		Public Sub New(ByVal owner As UIByteEditor)
			MyBase.New()
			If owner Is Nothing Then Throw New ArgumentNullException("owner")
			Me.ByteEditor = owner
		End Sub
	End Class
End Namespace
