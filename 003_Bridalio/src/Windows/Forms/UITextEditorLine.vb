' Builds and paints one line of the text view. Invalidate reads the line's bytes, and
' Buffer2EndinessBuffer pads a partial last word and reorders bytes within each word.
' BufferToString then decodes them with the editor's encoding and masks unprintable chars.
' InsertString writes the chars with colours per document offset, and RemoveTailingChars trims
' what is left from earlier content. Painting adds a caret marker when the other editor has focus,
' and the line rebuilds itself when the editor's bars flag changes.
Imports System.Text
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Namespace Windows.Forms
    <ComVisible(True)> _
    Public Class UITextEditorLine : Inherits UILine

        Private myTextEditor As UITextEditor

        Public ReadOnly Property Hexeditor() As BxHexeditor
            Get
                Return Me.myTextEditor.Hexeditor
            End Get
        End Property

        ''' <summary>
        ''' Creates a new line bound to the same text editor.
        ''' </summary>
        Public Overrides Function Clone() As UILine
            Return New UITextEditorLine(myTextEditor)
        End Function

        ''' <summary>
        ''' Copies length bytes from offset, pads a partial last word up to the word size and
        ''' reorders bytes within each word. An empty input gives an empty array with nothing to
        ''' reorder.
        ''' </summary>
        Private Function Buffer2EndinessBuffer(ByVal aBuffer() As Byte, ByVal offset As Integer, ByVal length As Integer) As Byte()
            Dim bytesPerChar As Integer = myTextEditor.Hexeditor.BytesPerWord
            Dim trailingBytes As Integer = length Mod bytesPerChar
            Dim missingBytes As Integer = bytesPerChar - trailingBytes
            Dim pad As Byte = myTextEditor.Hexeditor.Document.InitValue
            Dim item As Byte() = New Byte(length - 1) {}
            ' With length 5 and 4 bytes per word, trailingBytes is 1 and missingBytes is 3. That gives an
            ' 8-byte buffer whose bytes 5 to 7 are &HFF.
            If trailingBytes <> 0 Then
                item = New Byte(item.Length + missingBytes - 1) {}
            End If
            pad = &HFF
            Buffer.BlockCopy(aBuffer, offset, item, 0, length)
            If trailingBytes > 0 AndAlso pad <> 0 Then
                Dim padStart As Integer = item.Length - missingBytes
                For i As Integer = padStart To item.Length - 1
                    item(i) = pad
                Next
            End If
            ' Word encodings decode little-endian words, so big-endian words are reversed; 8-bit chars
            ' follow the display, which shows little-endian words from their highest byte.
            If (myTextEditor.Hexeditor.ByteOrder = [Shared].BxTypes.BxByteOrder.BigEndian) Xor myTextEditor.Fixed8BitEncoding Then
                'endianess reversing has to be done word-wise.
                Dim lastIndex As Integer = item.Length - 1
                ' Padding makes the length a multiple of bytesPerChar, so each reversal covers a
                ' full word. With 8 bytes and 4-byte words, ranges 0-3 and 4-7 are reversed
                ' separately.
                For wordStart As Integer = 0 To lastIndex Step bytesPerChar
                    Array.Reverse(item, wordStart, bytesPerChar)
                Next
            End If
            Return item
        End Function

        ''' <summary>
        ''' Control chars become '.' and other white space becomes a space. Tab and line feed count
        ''' as control chars, so they show as '.'.
        ''' </summary>
        Private Function BufferToString(ByVal buf() As Byte) As String
            Dim newBuf As Byte() = Buffer2EndinessBuffer(buf, 0, buf.Length)
            'Decode
            Dim chars As Char() = myTextEditor.UsedEncoding.GetString(newBuf).ToCharArray
            For index As Integer = 0 To chars.Length - 1
                If Char.IsControl(chars(index)) Then
                    chars(index) = "."c
                ElseIf Char.IsWhiteSpace(chars(index)) Then
                    chars(index) = " "c
                End If
            Next
            Return New String(chars)
        End Function

        Private Sub InsertIndent(ByRef offset As Long, ByRef chIndex As Integer)
            offset = Me.LineOffset
            Do While offset < 0
                SetChar(chIndex, " "c, Color.Transparent, Color.Transparent)
                chIndex += 1
                offset += myTextEditor.Hexeditor.BytesPerWord
            Loop
        End Sub

        ''' <summary>
        ''' Writes chars from aBuffer, starting at aBufferOffset, into the line and colours each one
        ''' by the hexeditor settings for its document offset. It stops after length chars, at
        ''' ColumnsPerLine or at the string end. chIndex and offset are ByRef and end one past the
        ''' last char written, and offset advances by NextOffsetOfOffset rather than a fixed step.
        ''' </summary>
        Private Sub InsertString(ByVal aBuffer As String, ByVal aBufferOffset As Integer, ByVal length As Integer, ByRef chIndex As Integer, ByRef offset As Long)
            Dim columns As Integer = Me.myTextEditor.ColumnsPerLine

            Dim charsConsumed As Integer = aBufferOffset + length - 1

            Do While chIndex < columns AndAlso aBufferOffset <= charsConsumed
                Dim setting As [Shared].BxDrawing.BxColorSetting = myTextEditor.Hexeditor.GetColorSettings(Me.myTextEditor, offset)
                If aBufferOffset >= aBuffer.Length Then Exit Do
                Dim rightBound As Long = Me.Hexeditor.OffsetToAddress(offset)
                SetChar(chIndex, aBuffer(aBufferOffset), setting.Forecolor, setting.Backcolor)
                ' Each char slot must be a UIBarChar for this cast, and each one takes the
                ' editor's current bars flag.
                CType(Me.Chars(chIndex), UIBarChar).PaintBar = Me.myTextEditor.PaintCharsAsBars
                aBufferOffset += 1
                chIndex += 1
                offset = Hexeditor.NextOffsetOfOffset(offset)
            Loop
        End Sub

        ''' <summary>
        ''' Removes chars from the end until exactly chIndex remain, so a chIndex of 0 empties the
        ''' line.
        ''' </summary>
        Private Sub RemoveTailingChars(ByVal chIndex As Integer)
            If chIndex < Me.Chars.Count Then
                'remove tailing chars
                Do While Me.Chars.Count > chIndex
                    Me.Chars.RemoveAt(Me.Chars.Count - 1)
                Loop
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds the line: it decodes the bytes, starts colouring at the word-aligned offset of
        ''' LineOffset, writes from char index 0 and trims leftovers from longer earlier content.
        ''' </summary>
        Public Overrides Sub Invalidate()
            Dim lineData As Byte() = Me.Data
            Dim dataStr As String = BufferToString(lineData)
            Dim offset As Long = Me.Hexeditor.OffsetToLeftOffsetOfWord(Me.LineOffset)
            Dim charIndex As Integer
            ' A line starting at or past ByteCount gets no chars. charIndex stays 0 and the line is
            ' cleared.
            If dataStr IsNot Nothing AndAlso Me.LineOffset < Me.ParentView.Hexeditor.Document.ByteCount Then
                InsertString(dataStr, 0, dataStr.Length, charIndex, offset)
            End If
            RemoveTailingChars(charIndex)
        End Sub

        ''' <summary>
        ''' Handles the owner's PaintCharsAsBarsChanged event; rebuilding applies the new flag to
        ''' every char.
        ''' </summary>
        Private Sub OnPaintBarsChanged(ByVal sender As Object, ByVal e As EventArgs)
            Me.Invalidate()
        End Sub

        Private Sub DoPaintCaretMarker(ByVal e As PaintEventArgs)
            If Not Me.myTextEditor.HasFocus AndAlso Me.Span.Intersects(Hexeditor.Caret.Offset) Then
                'Draw Caret Marker for Other editor if there should be
                Dim clientPos As Point = myTextEditor.OffsetToMouseCoords(Hexeditor.Caret.Offset)
                If Hexeditor.Caret.LineNumber = 0 Then
                    clientPos.Y += 1
                End If
                If myTextEditor.OtherEditor.CaretMovementIsBasedUpon = BxCaretMovementBaseUnit.Offset Then
                    Dim rect As Rectangle = New Rectangle(clientPos, Hexeditor.CharSize)
                    rect.Height -= 1
                    Me.PaintCaretMarker(e, rect)
                Else
                    Dim offsetOfWordUnderCaret As Long = Hexeditor.OffsetToLeftOffsetOfWord(Hexeditor.Caret.Offset)
                    clientPos = myTextEditor.OffsetToMouseCoords(offsetOfWordUnderCaret)
                    Dim wordSelect As Rectangle = New Rectangle(clientPos, New Size(Hexeditor.CharSize.Width * myTextEditor.CharsPerWord, Hexeditor.CharSize.Height))
                    If Hexeditor.Caret.LineNumber = 0 Then
                        wordSelect.Y += 1
                        wordSelect.Height -= 1
                    End If
                    wordSelect.Height -= 1
                    Me.PaintCaretMarker(e, wordSelect)
                End If
            End If
        End Sub
        ''' <summary>
        ''' The base paint runs first, so the caret marker is drawn over the chars.
        ''' </summary>
        Public Overrides Sub Paint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.Paint(e)
            DoPaintCaretMarker(e)
        End Sub

        ''' <summary>
        ''' Keeps the owning editor and subscribes to its PaintCharsAsBarsChanged event.
        ''' </summary>
        Public Sub New(ByVal theOwner As UITextEditor)
            MyBase.New(theOwner)
            myTextEditor = theOwner
            AddHandler myTextEditor.PaintCharsAsBarsChanged, AddressOf OnPaintBarsChanged
        End Sub

    End Class

End Namespace
