' Turns a typed character into document bytes for the text view of the hex editor. Execute filters
' the key, then takes one of three paths: it replaces an active selection with the encoded
' character, inserts a fresh word when the caret is in insert mode at a word start, or hands off
' to WriteChar. WriteChar either appends a word at the end of the document or overwrites the bytes
' under the caret as an undoable modification. Every path moves the caret one column right,
' wrapping to the next line after the last column. A small factory class registers Ctrl+B for the
' same editor.
Imports Bridalio.Shared.BxTypes
Imports System.Windows.Forms


Namespace Windows.Forms
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class AnsiEditorKeyPress
        Inherits UIEditViewCommand

        ''' <summary>
        ''' Key event this command replays; Clone hands the same object to the copy.
        ''' </summary>
        Private Data As KeyPressEventArgs
        ''' <summary>
        ''' Text editor the command was created for; it supplies the encoding, the fixed 8-bit flag
        ''' and the columns per line used on every path.
        ''' </summary>
        Dim myTexteditor As UITextEditor


        ''' <summary>
        ''' Builds a new command on the same editor and key event, so the copy types the same
        ''' character when executed.
        ''' </summary>
        Public Overrides Function Clone() As Bridalio.Shared.IBxAction
            Return New AnsiEditorKeyPress(myTexteditor, Data)
        End Function

        ''' <summary>
        ''' Decides which characters are typed as themselves. Surrogate halves and anything that is
        ''' not a letter, digit, punctuation, separator or symbol are replaced with '.' by the
        ''' callers.
        ''' </summary>
        Private Shared Function IsInputChar(ByVal ch As Char) As Boolean
            If Char.IsSurrogate(ch) Then
                Return False
            Else
                Return Char.IsLetterOrDigit(ch) OrElse Char.IsPunctuation(ch) OrElse Char.IsSeparator(ch) OrElse Char.IsSymbol(ch)
            End If
        End Function


        ''' <summary>
        ''' Encodes one character into a cell sized for the view: one byte for a fixed 8-bit
        ''' encoding, otherwise one word. The encoded bytes are right-aligned behind zero bytes, so
        ''' a character encoding to the single byte 41 in a 2-byte word gives 00 41. The cell is
        ''' then reversed on a little-endian host when the document order is not little-endian.
        ''' </summary>
        Private Function GetInsertData(ByVal ch As Char) As Byte()
            Dim insData() As Byte
            If Me.myTexteditor.Fixed8BitEncoding Then
                ReDim insData(0)
            Else
                ReDim insData(hed.BytesPerWord - 1)
            End If
            Dim charBytes As Byte() = Me.myTexteditor.UsedEncoding.GetBytes(ch)
            Buffer.BlockCopy(charBytes, 0, insData, insData.Length - charBytes.Length, charBytes.Length)
            If BitConverter.IsLittleEndian AndAlso hed.ByteOrder <> BxByteOrder.LittleEndian AndAlso insData.Length > 1 Then Array.Reverse(insData)
            Return insData
        End Function


        ''' <summary>
        ''' Types at the caret when there is no selection. At the very end of the document, on a
        ''' word boundary, it inserts a whole new word; anywhere else it overwrites the bytes under
        ''' the caret through a modification, padding the document first when the caret lies past
        ''' its end.
        ''' </summary>
        Private Sub WriteChar()
            Dim ch As Char = Data.KeyChar
            If Not IsInputChar(ch) Then
                ch = "."c
            End If
            Dim aoffset As Long = hed.Caret.Offset
            Dim aleftOffset As Long = hed.OffsetToLeftOffsetOfWord(aoffset)
            ' Append case: the caret offset equals ByteCount and is already the left offset of its
            ' word, so there is no existing word to overwrite.
            If hed.Caret.Offset = Document.ByteCount AndAlso aoffset = aleftOffset Then
                ' Inside this block, data is this local byte array and shadows the Data field.
                Dim data() As Byte = Document.CreateEmptyWord
                If Me.myTexteditor.Fixed8BitEncoding Then
                    Dim charBytes As Byte() = Me.myTexteditor.UsedEncoding.GetBytes(ch)
                    ' In 8-bit mode only the first encoded byte is stored, at index 0 of the new
                    ' word.
                    data(0) = charBytes(0)
                Else
                    Dim charBytes As Byte() = Me.myTexteditor.UsedEncoding.GetBytes(ch)
                    Buffer.BlockCopy(charBytes, 0, data, 0, charBytes.Length)
                End If

                ' Reverses the word for a big-endian document on a little-endian host; 8-bit mode
                ' skips this so its character byte stays at index 0.
                If Not myTexteditor.Fixed8BitEncoding AndAlso BitConverter.IsLittleEndian AndAlso hed.ByteOrder = BxByteOrder.BigEndian Then
                    Array.Reverse(data)
                End If
                Document.DocumentInsert(aleftOffset, data, 0, data.Length)
                ' Advances one column, wrapping to column 0 of the next line when the caret was on
                ' column ColumnsPerLine - 1.
                If hed.Caret.ColumnNumber = myTexteditor.ColumnsPerLine - 1 Then
                    hed.Caret.Position = New BxPosition(hed.Caret.LineNumber + 1, 0)
                Else
                    hed.Caret.Position = New BxPosition(hed.Caret.LineNumber, hed.Caret.ColumnNumber + 1)
                End If
            Else
                Dim oldData() As Byte
                If Me.myTexteditor.Fixed8BitEncoding Then
                    ReDim oldData(0)
                Else
                    ReDim oldData(hed.BytesPerWord - 1)
                End If
                ' Captures the bytes about to be overwritten so the modification can carry them;
                ' near the end of the document fewer bytes may be read.
                Dim read As Integer = Document.Read(car.Offset, oldData, 0, oldData.Length)
                If read < oldData.Length Then
                    ' Shrinks oldData to the bytes actually read; a read of 0 leaves an empty
                    ' array.
                    ReDim Preserve oldData(0 To read - 1)
                End If

                Dim orgposition As BxPosition = car.Position

                ' Grow? Muss auf die letzte Stelle geschrieben werden.
                Dim offset As Long = myTexteditor.PositionToOffset(hed.Caret.Position)
                ' A caret offset past the end is reached by first inserting InitValue bytes. For
                ' example, ByteCount 10 and offset 12 inserts 2 bytes, while an offset equal to
                ' ByteCount inserts none.
                If offset >= Document.ByteCount Then
                    Dim anz As Integer = CInt(offset - Document.ByteCount)
                    Document.DocumentInsert(Document.ByteCount, Document.InitValue, anz)
                End If


                Dim insData() As Byte = GetInsertData(ch)
                ' The old bytes, the new bytes and the caret position, passed as both the before
                ' and after position, form one modification that AddAndExecute applies.
                Dim amod As Bridalio.Shared.IUndoableBxAction = hed.CreateModification(oldData, insData, offset, "Typeing", BxHexeditorDocumentModificationType.Typeing, orgposition, orgposition)
                Document.AddAndExecute(amod)
                If hed.Caret.ColumnNumber = myTexteditor.ColumnsPerLine - 1 Then
                    hed.Caret.Position = New BxPosition(hed.Caret.LineNumber + 1, 0)
                Else
                    hed.Caret.Position = New BxPosition(hed.Caret.LineNumber, hed.Caret.ColumnNumber + 1)
                End If
                Dim p As BxPosition = car.Position
            End If

        End Sub

        ''' <summary>
        ''' Control characters are ignored entirely; other non-input characters are typed as '.'.
        ''' </summary>
        Public Overrides Sub Execute()
            If Char.IsControl(Data.KeyChar) Then Exit Sub
            Dim ch As Char = Data.KeyChar

            If Not IsInputChar(ch) Then
                ch = "."c
            End If
            ' A non-empty selection is replaced by the encoded character, written at the selection
            ' start.
            If sm.SelectionLength <> 0 Then
                Dim orgposition As BxPosition = car.Position
                Dim colline As BxPosition = ed.OffsetToColumnLine(sm.SelectedSpanOffsetBased.First)

                Dim amod As Bridalio.Shared.IUndoableBxAction
                ' Above &HA00000 bytes only the selection length is passed instead of the selected
                ' bytes; both calls also receive the caret position and the column/line of the
                ' selection start.
                If sm.SelectedSpanOffsetBased.AbsLength > &HA00000 Then
                    amod = hed.CreateModification(sm.SelectedSpanOffsetBased.AbsLength, GetInsertData(ch), sm.SelectedSpanOffsetBased.First, "Typeing", BxHexeditorDocumentModificationType.Typeing, orgposition, colline)
                Else
                    amod = hed.CreateModification(sm.SelectedBytes, GetInsertData(ch), sm.SelectedSpanOffsetBased.First, "Typeing", BxHexeditorDocumentModificationType.Typeing, orgposition, colline)
                End If
                Document.AddAndExecute(amod)

                ' Leaves an empty selection at FirstAddress + 1.
                sm.Select(sm.FirstAddress + 1, 0)
            ElseIf car.Mode = BxCaretMode.Insert AndAlso ed.IsCaretAtWordBeginning Then
                ' Insert mode at a word start: a new word is inserted directly with DocumentInsert
                ' rather than through a modification.
                Dim data() As Byte = Document.CreateEmptyWord
                Dim charBytes As Byte() = Me.myTexteditor.UsedEncoding.GetBytes(ch)
                Buffer.BlockCopy(charBytes, 0, data, 0, charBytes.Length)
                ' Unlike GetInsertData, the bytes are left-aligned and reversed whenever the
                ' document is little-endian, regardless of the host byte order.
                If hed.ByteOrder = BxByteOrder.LittleEndian Then
                    Array.Reverse(data)
                End If
                Dim aOffset As Long = hed.OffsetToFirstOffsetOfWord(car.Offset)
                Document.DocumentInsert(aOffset, data, 0, data.Length)

                If car.ColumnNumber = myTexteditor.ColumnsPerLine - 1 Then
                    car.Position = New BxPosition(car.LineNumber + 1, 0)
                Else
                    car.Position = New BxPosition(car.LineNumber, car.ColumnNumber + 1)
                End If
            Else
                ' Overwrite mode, or insert mode inside a word, goes through WriteChar.
                WriteChar()
            End If
        End Sub

        ''' <summary>
        ''' UIEditViewCommand checks the owner and caches its hex editor, caret, document and
        ''' selection manager.
        ''' </summary>
        Public Sub New(ByVal owner As UITextEditor, ByVal data As KeyPressEventArgs)
            MyBase.New(owner)
            Me.Data = data
            Me.myTexteditor = owner
        End Sub
    End Class

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class AnsiEditorKeyboardCommandFactory
        Inherits UIEditViewBaseCommandCollection

        Public Sub New(ByVal owner As UITextEditor)
            MyBase.New(owner)
            ' Adds a Ctrl+B entry, keyed on the combined Keys flags.
            m_LookupTable.Add(Keys.B Or Keys.Control, New AnsiEditorCtrlBDown(owner))

        End Sub

    End Class

End Namespace
