' Shows document words as rows of binary digits and lets the user set or clear single bits by
' typing 1 or 0. UIBitEditor supplies the geometry: each word takes BytesPerWord*8 columns plus
' one separator character. It plugs BitEditorLine in for rendering, BitEditorCaptionFactory for
' the header and BitEditorPositioning for mouse, column and offset mapping. Every path reads
' Hexeditor.BytesPerWord, WordsPerLine and ByteOrder live, so all of them stay consistent when
' those settings change. BxHexeditorUIColumnHeader draws a header string character by character on
' the monospace grid.
Imports Bridalio.Shared.ComponentModel
Imports Bridalio.Shared.Drawing

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class UIBitEditor
	Inherits UIEditView

	Public Overrides ReadOnly Property ViewType As UIViewType
		Get
			Return UIViewType.Bit
		End Get
	End Property

	Public Overrides ReadOnly Property CharsPerWord() As Integer
		Get
			Return Hexeditor.BytesPerWord * 8
		End Get
	End Property

	Public Overrides ReadOnly Property ColumnsPerLine() As Integer
		Get
			Return Hexeditor.WordsPerLine * CharsPerWord
		End Get
	End Property

	Protected Overrides Function CreateLinePrototype() As UILine
		Return New BitEditorLine(Me)
	End Function

	Public Overrides ReadOnly Property FullWordCaretSelection() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides Function GetPreferredSize(ByVal proposedSize As System.Drawing.Size) As System.Drawing.Size
		Return GetOptimalSize(proposedSize, Hexeditor.WordsPerLine)
	End Function

	Public Overrides Function GetPreferredSize(ByVal aWordsPerLineValue As Integer) As System.Drawing.Size
		Return GetOptimalSize(Me.Bounds.Size, aWordsPerLineValue)
	End Function
	''' <summary>
	''' Only the width is computed; the height of the proposed size is kept. Each word needs
	''' CharsPerWord digits plus a separator, and one more character is added as margin. For
	''' example, 4 words of 2 bytes give CharsPerWord 16, so 4*17+1 = 69 characters, and the width
	''' is 69*CharWidth+2.
	''' </summary>
	Private Function GetOptimalSize(ByVal preferedSize As Size, ByVal aWordsPerLineValue As Integer) As System.Drawing.Size
		Dim result As Size = preferedSize
		Dim optimalNumberOfCharsForEachLines As Integer = aWordsPerLineValue * (1 + CharsPerWord) + 1
		result.Width = (optimalNumberOfCharsForEachLines * Hexeditor.CharWidth) + 2
		Return result
	End Function

	''' <summary>
	''' Typing 1 or 0 performs a read-modify-write of the whole word under the caret, then moves the
	''' caret one column right and repaints that word's span. Any other key goes to the base view.
	''' </summary>
	Public Overrides Sub ProcessKeyDown(ByVal args As System.Windows.Forms.KeyEventArgs)
		Select Case args.KeyData
			Case Keys.D1, Keys.NumPad1
				Dim bytesPerWord = Hexeditor.BytesPerWord
				Dim bitValue As Integer = 1
				Dim offset As Int64 = Hexeditor.Caret.WordOffset
				Dim data(Hexeditor.BytesPerWord - 1) As Byte
				Hexeditor.Document.Read(offset, data, 0, data.Length)
				Dim bitPosInWord As Integer = bytesPerWord * 8
				' Mod binds tighter than subtraction, so the caret column is counted from the left
				' while bitPos counts from the least significant bit. Example with 2-byte words:
				' column 3 gives bitPos 16-1-3 = 12, byte index 2-1-12\8 = 0 and bit 12 Mod 8 = 4,
				' so the mask is &H10 on data(0).
				Dim bitPos As Integer = CInt(bitPosInWord - 1 - Hexeditor.Caret.ColumnNumber Mod bitPosInWord)
				Dim idxInWord As Integer = data.Length - 1 - bitPos \ 8
				Dim bitPosInByte As Integer = bitPos Mod 8
				' For little-endian documents the word is reversed so that data(0) is the most
				' significant byte, matching the left-to-right display. It is reversed back before
				' writing so that the stored byte order is preserved.
				If Hexeditor.ByteOrder = [Shared].BxTypes.BxByteOrder.LittleEndian Then
					Array.Reverse(data)
				End If
				Dim mask As Integer
				If bitValue = 0 Then
					mask = 1
					mask <<= bitPosInByte
					' Not produces a negative Integer; masking with &HFF keeps the value within
					' Byte range before CByte.
					mask = Not mask And &HFF
					data(idxInWord) = CByte(data(idxInWord) And mask)
				Else
					mask = 1
					mask <<= bitPosInByte
					data(idxInWord) = CByte(data(idxInWord) Or mask)
				End If
				If Hexeditor.ByteOrder = [Shared].BxTypes.BxByteOrder.LittleEndian Then
					Array.Reverse(data)
				End If
				Hexeditor.Document.Write(offset, data, 0, data.Length)
				KeyCommands.Item(Keys.Right).Execute()
				Hexeditor.Invalidate(New Bridalio.Shared.BxTypes.BxLongSpan(offset, data.Length))
			' Same read-modify-write as the 1 key, except that bitValue 0 clears the bit.
			Case Keys.D0, Keys.NumPad0
				Dim bytesPerWord = Hexeditor.BytesPerWord
				Dim bitValue As Integer = 0
				Dim offset As Int64 = Hexeditor.Caret.WordOffset
				Dim data(Hexeditor.BytesPerWord - 1) As Byte
				Hexeditor.Document.Read(offset, data, 0, data.Length)
				Dim bitPosInWord As Integer = bytesPerWord * 8
				Dim bitPos As Integer = CInt(bitPosInWord - 1 - Hexeditor.Caret.ColumnNumber Mod bitPosInWord)
				Dim idxInWord As Integer = data.Length - 1 - bitPos \ 8
				Dim bitPosInByte As Integer = bitPos Mod 8
				If Hexeditor.ByteOrder = [Shared].BxTypes.BxByteOrder.LittleEndian Then
					Array.Reverse(data)
				End If
				Dim mask As Integer
				If bitValue = 0 Then
					mask = 1
					mask <<= bitPosInByte
					mask = Not mask And &HFF
					data(idxInWord) = CByte(data(idxInWord) And mask)
				Else
					mask = 1
					mask <<= bitPosInByte
					data(idxInWord) = CByte(data(idxInWord) Or mask)
				End If
				If Hexeditor.ByteOrder = [Shared].BxTypes.BxByteOrder.LittleEndian Then
					Array.Reverse(data)
				End If
				Hexeditor.Document.Write(offset, data, 0, data.Length)
				KeyCommands.Item(Keys.Right).Execute()
				Hexeditor.Invalidate(New Bridalio.Shared.BxTypes.BxLongSpan(offset, data.Length))
			Case Else
				MyBase.ProcessKeyDown(args)
		End Select
	End Sub


	Public Sub New(ByVal aHexeditor As BxHexeditor)
		MyBase.New(aHexeditor)
		SetCaptionFactory(New BitEditorCaptionFactory(Me))
		SetPositioningStrategy(New BitEditorPositioning(Me))
		Header.ForeColor = Hexeditor.AddressColor1
	End Sub
End Class
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BitEditorLine
	Inherits UILine

	Public Overrides Function Clone() As UILine
		Return New BitEditorLine(ParentView)
	End Function


	''' <summary>
	''' Convert.ToString(b, 2) drops leading zeros, so each byte is left-padded to exactly 8 digits.
	''' For example, 5 gives "101", which becomes "00000101".
	''' </summary>
	Private Function ToBinaryString(ByVal data As Byte()) As String
		Dim result As String = String.Empty
		For Each b As Byte In data
			Dim dataset As String = Convert.ToString(b, 2)
			If dataset.Length < 8 Then
				dataset = New String("0"c, 8 - dataset.Length) & dataset
			End If
			result &= dataset
		Next
		Return result
	End Function

	''' <summary>
	''' Rebuilds the line from scratch. Each whole word becomes a binary string of BytesPerWord*8
	''' digits plus a trailing space, coloured by the settings at that word's offset. Trailing bytes
	''' that do not fill a whole word are not shown, because maxWordCount uses integer division.
	''' </summary>
	Public Overrides Sub Invalidate()
		Chars.Clear()
		Dim theOffset As Int64 = LineOffset
		Dim maxWordCount = Data.Length \ ParentView.Hexeditor.BytesPerWord
		Dim wordData(ParentView.Hexeditor.BytesPerWord - 1) As Byte
		For wordNbr As Integer = 0 To maxWordCount - 1
			Buffer.BlockCopy(Data, wordNbr * ParentView.Hexeditor.BytesPerWord, wordData, 0, wordData.Length)
			' Reversing puts the most significant byte first for little-endian data, the same
			' ordering that ProcessKeyDown relies on.
			If ParentView.Hexeditor.ByteOrder = [Shared].BxTypes.BxByteOrder.LittleEndian Then
				Array.Reverse(wordData)
			End If
			Dim dataset As String = ToBinaryString(wordData)
			dataset &= " "
			Dim coloring As Bridalio.Shared.BxDrawing.BxColorSetting = ParentView.Hexeditor.ColorSettings.GetCharacterColorSettingsAtOffset(ParentView, theOffset)
			Me.AddString(dataset, coloring.Forecolor, coloring.Backcolor)
			theOffset += ParentView.Hexeditor.BytesPerWord
		Next
	End Sub

	Public Sub New(ByVal owner As BxHexeditorUIColumn)
		MyBase.New(owner)
	End Sub
End Class
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BitEditorCaptionFactory
	Inherits UICaptionFactory

	Private myBitEditor As UIBitEditor

	''' <summary>
	''' Each word index is written in two hex digits and padded with spaces to CharsPerWord+1
	''' characters, so it sits above the first digit of its word. With 1-byte words, index 10
	''' becomes "0A" followed by 7 spaces.
	''' </summary>
	Public Overrides Function BuildCaption() As String
		Dim wordIndent As Integer = myBitEditor.CharsPerWord + 1
		Dim result As String = String.Empty
		Dim emptyData(myBitEditor.Hexeditor.BytesPerWord - 1) As Byte
		For i As Integer = 0 To myBitEditor.Hexeditor.WordsPerLine - 1
			Dim index As String = i.ToString("X2")
			index &= New String(" "c, wordIndent - index.Length)
			result &= index
		Next
		Return result
	End Function

	Public Sub New(ByVal aBitEditor As UIBitEditor)
		myBitEditor = aBitEditor
	End Sub
End Class

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BitEditorPositioning
	Inherits UIPositioningStrategy

	Private myBitEditor As UIBitEditor
	Public ReadOnly Property BitEditor() As UIBitEditor
		Get
			Return myBitEditor
		End Get
	End Property

	''' <summary>
	''' Pixels become a line and a column. The origin is the view's top-left, moved down past the
	''' headline and right by one character of margin. Coordinates above or left of that origin
	''' clamp to 0.
	''' </summary>
	Public Overrides Function ClientMouseCoordsToColumnLine(ByVal location As System.Drawing.Point) As Bridalio.Shared.BxTypes.BxPosition
		Dim columnsPerWord As Integer = CInt(GetColumnsPerWord())
		Dim textClientRect As Rectangle = BitEditor.Bounds
		Dim drawingStart As Point = textClientRect.Location
		drawingStart.Y = Hexeditor.HeadlineHeightInPixel
		drawingStart.X += Hexeditor.CharWidth

		Dim result As New Bridalio.Shared.BxTypes.BxPosition
		result.Line = Hexeditor.TopLine + Math.Max(location.Y - drawingStart.Y, 0) \ Hexeditor.LineHeight
		result.Column = Math.Max(location.X - drawingStart.X, 0) \ Hexeditor.CharWidth
		' Separator characters are removed. Every columnsPerWord+1 screen characters hold one
		' separator. Example with 8-bit words: screen character 9 gives 9-1 = 8, the first bit of
		' word 1, and the separator at 8 also maps to 8. The result is then capped at the last bit
		' column of the line.
		result.Column = result.Column - result.Column \ (columnsPerWord + 1)
		result.Column = Math.Min(result.Column, CLng(columnsPerWord * Hexeditor.WordsPerLine - 1))
		Return result
	End Function
	Public Overrides Function ColumnLineToClientMouseCoords(ByVal colLine As Bridalio.Shared.BxTypes.BxPosition) As System.Drawing.Point
		Dim lnNbr As Int64 = colLine.Line
		Dim textClientRect As Rectangle = BitEditor.Bounds
		Dim result As System.Drawing.Point = LineNumberToLineXYPos(lnNbr, textClientRect.Location)
		result.X += CType(colLine.Column * Hexeditor.CharWidth, Integer)
		' This is the inverse of the separator removal: one extra character width is added for
		' each complete word to the left of the column.
		result.X += CType(colLine.Column \ GetColumnsPerWord(), Integer) * Hexeditor.CharWidth
		Return result
	End Function
	Private Function GetColumnsPerWord() As Int64
		Return Hexeditor.BytesPerWord * 8
	End Function
	Public Overrides Function ColumnLineToOffset(ByVal colLine As Bridalio.Shared.BxTypes.BxPosition) As Int64
		Dim columnsPerWord As Int64 = GetColumnsPerWord()
		' All bit columns of a word resolve to the word's starting offset, because the bit within
		' the word is discarded by the integer division.
		Return LineNumberToOffset(colLine.Line) + ((colLine.Column \ columnsPerWord) * Hexeditor.BytesPerWord)
	End Function

	Public Overrides Function OffsetToColumnLine(ByVal offset As Long) As Bridalio.Shared.BxTypes.BxPosition
		Dim lineNbr As Int64 = OffsetToLineNumber(offset)
		Dim addr As Int64 = Hexeditor.OffsetToAddress(offset)
		Dim firstColAddress As Int64 = lineNbr * Hexeditor.WordsPerLine + Hexeditor.LineIndent
		Dim columnsPerWord As Int64 = GetColumnsPerWord()
		' The word distance from the line's first column address is scaled by bits per word, so
		' the result is always the column of the word's leftmost bit.
		Dim colNbr As Int64 = (addr - firstColAddress) * columnsPerWord
		Dim result As New Bridalio.Shared.BxTypes.BxPosition(lineNbr, colNbr)
		Return result
	End Function

	Public Sub New(ByVal aBitEditor As UIBitEditor)
		MyBase.New(aBitEditor.Hexeditor)
		myBitEditor = aBitEditor
	End Sub
End Class

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxHexeditorUIColumnHeader
	Inherits BxUIPlaceableElement

	Private myHexeditor As BxHexeditor
	Private myText As String
	Public Property Text() As String
		Get
			Return myText
		End Get
		Set(ByVal value As String)
			' The owner is repainted only over this header's bounds, and only when the text
			' actually changes.
			If Not myText = value Then
				myText = value
				myHexeditor.Invalidate(Me.Bounds)
			End If
		End Set
	End Property
	Public Sub New(ByVal owner As BxHexeditor)
		MyBase.New(Point.Empty)
		If owner Is Nothing Then
			Throw New ArgumentNullException("owner")
		Else
			myHexeditor = owner
			myText = String.Empty
		End If
	End Sub

	Public Sub PaintHeadlineBackground(ByVal e As PaintEventArgs)
	End Sub
	Friend Sub PaintHeadlineText(ByVal e As PaintEventArgs)
		Dim charWith As Integer = myHexeditor.CharSize.Width
		' Text is vertically centred in the headline and raised by one pixel. It starts one
		' character width inside the header bounds.
		Dim p As Point = New Point(Me.Bounds.X + charWith, Me.Bounds.Top + myHexeditor.HeadlineHeightInPixel \ 2 - myHexeditor.CharSize.Height \ 2)
		p.Y -= 1
		Using textBrush As New SolidBrush(Me.ForeColor)
			For Each c As Char In myText
				' Whitespace is skipped but still advances one character width. Each character
				' therefore stays aligned with the fixed-width columns drawn below it.
				If Not Char.IsWhiteSpace(c) Then
					e.Graphics.DrawString(CStr(c), myHexeditor.Font, textBrush, p, StringFormat.GenericTypographic)
				End If
				p.X += charWith
			Next
		End Using
	End Sub

	Protected Overrides Sub PaintUIElement(ByVal e As System.Windows.Forms.PaintEventArgs)
		PaintHeadlineBackground(e)
		PaintHeadlineText(e)
	End Sub
End Class
End Namespace
