' Builds the per-line text of the hex byte view and paints, in views without focus, a marker at
' the caret of the focused view. UIByteViewLineSetup fills a line with formatted words read from
' the document, and the byte and decimal editor lines delegate their Invalidate to their owner's
' InternalLineHandler. The text editor's header reads either "Bars" or the active encoding's
' header name, and the Ctrl+B action flips between those two rendering modes.
Imports Bridalio.Windows.Forms
Imports System.ComponentModel

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class UIByteViewLineSetup
	Inherits LineSetup

	Private ByteEditor As UIByteEditor
	Private words(15) As System.UInt64

	''' <summary>
	''' Rewrites the line in place with SetChar rather than clearing it first. ChopLineAt at the end
	''' therefore drops any characters left over from a longer previous content.
	''' </summary>
	Public Overrides Sub SetupCharsAtLine(ByVal line As UILine)
		Dim theOffset As Int64 = line.LineOffset
		Dim charsPerWord = ByteEditor.CharsPerWord
		Dim hex As BxHexeditor = ByteEditor.Hexeditor
		Dim bytesPerWord = hex.BytesPerWord
		Dim cView As BxHexeditorUIColumn = line.ParentView
		' The shared word buffer is resized to WordsPerLine only when that setting changes. Lines
		' are drawn one after another, so the buffer is reused across them.
		If hex.WordsPerLine <> words.Length Then
			ReDim words(hex.WordsPerLine - 1)
		End If
		Dim charIndex As Integer
		' A line that starts before the document gets indent characters first. Reading then begins
		' at offset 0.
		If theOffset < 0 Then
			charIndex += InsertIndent(line, theOffset, charsPerWord)
			theOffset = 0
		End If
		Dim addrOffset As Int64
		If line.LineAddress < 0 Then
			addrOffset = Math.Abs(line.LineAddress)
		End If
		If line.LineOffset < hex.Document.ByteCount Then
			' A negative line address shrinks the read by its magnitude, and reading starts at
			' address 0.
			Dim wordsToRead As Integer = CInt(words.Length - addrOffset)
			Dim addr As Int64 = Math.Max(line.LineAddress, 0L)
			Dim realWordsRead = hex.Document.ReadWords(addr, words, 0, wordsToRead, cView.ShowOriginalData)
			Dim formatSpecifier As String
			If ByteEditor.Hexeditor.ShowLeadingZeros Then
				formatSpecifier = "X" & charsPerWord.ToString
			Else
				formatSpecifier = "X"
			End If

			For wordIndex As Integer = 0 To realWordsRead - 1
				' RSet right-aligns within charsPerWord characters. With 2-byte words (4
				' characters), value &H1A gives "001A " with leading zeros and "  1A " without.
				' Only realWordsRead words are drawn, so a short read at the document end leaves
				' the rest of the line empty.
				Dim dataSet As String = RSet(words(wordIndex).ToString(formatSpecifier), charsPerWord) & " "
				Dim settings As Bridalio.Shared.BxDrawing.BxColorSetting = hex.GetColorSettings(cView, theOffset)
				Dim fore As System.Drawing.Color = settings.Forecolor
				Dim back As System.Drawing.Color = settings.Backcolor
				For Each c As Char In dataSet
					line.SetChar(charIndex, c, fore, back)
					charIndex += 1
				Next c
				theOffset += bytesPerWord
			Next
		End If
		line.ChopLineAt(charIndex)
	End Sub

	Public Sub New(ByVal owner As UIByteEditor)
		If owner IsNot Nothing Then
			ByteEditor = owner
		End If
	End Sub
End Class

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class UIByteEditorLine
	Inherits UILine

	Private ByteEditor As UIByteEditor

	Public Overrides Sub Invalidate()
		ByteEditor.InternalLineHandler.SetupCharsAtLine(Me)
	End Sub
	Private Sub DoPaintCaretMarker(ByVal e As System.Windows.Forms.PaintEventArgs)
		' The marker is drawn only while this view is unfocused and the caret offset falls inside
		' this line. It mirrors the caret of the editor the user is typing in.
		If (Not ByteEditor.HasFocus) AndAlso ContainsOffset(Hexeditor.Caret.Offset) Then
			If (Not ByteEditor.HasFocus) Then
				If Me.Span.Intersects(Me.Hexeditor.Caret.Offset) Then
					Dim lineLocation = ByteEditor.OffsetToMouseCoords(Hexeditor.Caret.Offset)
					Dim offsetCaretlocation As Rectangle
					' When the other editor moves by offset, the marker covers one byte, which is
					' two hex characters. Otherwise it spans the whole word, starting at the
					' word's leftmost offset.
					If Me.ByteEditor.OtherEditor.CaretMovementIsBasedUpon = BxCaretMovementBaseUnit.Offset Then
						offsetCaretlocation = New Rectangle(lineLocation, New Size(Me.Hexeditor.CharSize.Width * 2, Me.Hexeditor.CharSize.Height))
						offsetCaretlocation.Height -= 1
					Else
						Dim wordOffset = Me.Hexeditor.OffsetToLeftOffsetOfWord(Me.Hexeditor.Caret.Offset)
						lineLocation = ByteEditor.OffsetToMouseCoords(wordOffset)
						offsetCaretlocation = New Rectangle(lineLocation, New Size(Me.Hexeditor.CharSize.Width * Me.ByteEditor.CharsPerWord, Me.Hexeditor.CharSize.Height))
						offsetCaretlocation.Height -= 1
					End If
					' On the first document line the marker is shifted down one pixel and
					' shortened by one.
					If LineOffset = 0 Then
						offsetCaretlocation.Y += 1
						offsetCaretlocation.Height -= 1
					End If


					' The marker is painted as a wide translucent white outline, then a
					' translucent fill, then a solid outline on top.
					Using pen As New Pen(Color.FromArgb(100, 255, 255, 255), 3)
						Bridalio.Shared.Drawing.BxDrawingTool.DrawRoundedRectangle(e.Graphics, offsetCaretlocation, pen, 4)
					End Using
					Bridalio.Shared.Drawing.BxDrawingTool.FillRoundedRectangle(e.Graphics, offsetCaretlocation, Color.FromArgb(100, 229, 195, 101), 4)
					Bridalio.Shared.Drawing.BxDrawingTool.DrawRoundedRectangle(e.Graphics, offsetCaretlocation, Color.FromArgb(229, 195, 101), 4)
				End If
			End If
		End If
	End Sub
	Public Overrides Sub Paint(ByVal e As System.Windows.Forms.PaintEventArgs)
		MyBase.Paint(e)
		' The marker is painted after the base line, so it overlays the text.
		DoPaintCaretMarker(e)
	End Sub
	Public ReadOnly Property Hexeditor() As BxHexeditor
		Get
			Return ByteEditor.Hexeditor
		End Get
	End Property

	Public Overrides Function Clone() As UILine
		Return New UIByteEditorLine(ByteEditor)
	End Function

	Public Sub New(ByVal editor As UIByteEditor)
		MyBase.New(editor)
		ByteEditor = editor
	End Sub
End Class

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class UIDecimalEditorLine
	Inherits UILine

	Private DecimalEditor As UIDecimalEditor

	Public Overrides Function Clone() As UILine
		Return New UIDecimalEditorLine(DecimalEditor)
	End Function

	Public Overrides Sub Invalidate()
		DecimalEditor.InternalLineHandler.SetupCharsAtLine(Me)
	End Sub

	Public Sub New(ByVal owner As UIDecimalEditor)
		MyBase.New(owner)
		DecimalEditor = owner
	End Sub


	Public Sub DoPaintCaretMarker(ByVal e As PaintEventArgs)
		Dim hex As BxHexeditor = DecimalEditor.Hexeditor
		Dim selMgr As BxHexeditor.BxHexeditorSelectionManager = hex.SelectionManager

		Dim caretBounds As Rectangle = hex.Caret.ClientBounds
		If Not DecimalEditor.HasFocus Then
			' The caret is in this line when LineOffset <= offset < LineOffset+BytesPerLine. The
			' marker is one word of characters wide and one pixel shorter than the caret.
			If hex.Caret.Offset >= LineOffset AndAlso hex.Caret.Offset < LineOffset + hex.BytesPerLine Then
				Dim posCaretPosition = DecimalEditor.OffsetToColumnLine(hex.Caret.Offset)
				Dim pt As Point = DecimalEditor.PositionToClient(posCaretPosition)
				Dim markerBounds As New Rectangle( _
					pt.X, _
					pt.Y, _
					hex.CharSize.Width * DecimalEditor.CharsPerWord, _
					caretBounds.Height - 1 _
				)
				PaintCaretMarker(e, markerBounds)
			End If
		End If
	End Sub


	Public Overrides Sub Paint(ByVal e As PaintEventArgs)
		MyBase.Paint(e)
		DoPaintCaretMarker(e)
	End Sub
End Class

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class UITextEditorCaptionFactory
	Inherits UICaptionFactory
	Private AnsiEditor As UITextEditor

	Public Overrides Function BuildCaption() As String
		Dim hexeditor As BxHexeditor = AnsiEditor.Hexeditor
		Dim e As String = String.Empty

		If AnsiEditor.PaintCharsAsBars Then
			e &= "Bars"
		Else
			e &= AnsiEditor.UsedEncoding.HeaderName
		End If

		Return e
	End Function

	Public Sub New(ByVal owner As UITextEditor)
		If owner Is Nothing Then
			Throw New ArgumentNullException("owner")
		Else
			AnsiEditor = owner
		End If
	End Sub
End Class

<System.Runtime.InteropServices.ComVisible(True)> _
Public MustInherit Class UIAnsiEditorActionBase
	Inherits UIEditViewCommand

	Private m_AnsiEditor As UITextEditor

	Public ReadOnly Property AnsiEditor() As UITextEditor
		Get
			Return m_AnsiEditor
		End Get
	End Property

	Public Sub New(ByVal owner As UITextEditor)
		MyBase.New(owner)
		m_AnsiEditor = owner
	End Sub
End Class

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class AnsiEditorCtrlBDown
	Inherits UIAnsiEditorActionBase

	Public Overrides Function Clone() As Bridalio.Shared.IBxAction
		Return New AnsiEditorCtrlBDown(Me.AnsiEditor)
	End Function

	''' <summary>
	''' Each execution toggles between bar rendering and encoded text. The caption factory reads the
	''' same flag to label the header.
	''' </summary>
	Public Overrides Sub Execute()
		AnsiEditor.PaintCharsAsBars = Not AnsiEditor.PaintCharsAsBars
	End Sub

	Public Sub New(ByVal owner As UITextEditor)
		MyBase.New(owner)
	End Sub
End Class

End Namespace
