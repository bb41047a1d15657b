Imports Bridalio.Shared
Imports Bridalio.Localizer

Namespace Windows.Forms

    ''' <summary>
    ''' provides functionalities to paste data from Clipboard.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class HexeditorPasteFromClipboard : Inherits HexeditorCommandAction


        ''' <summary>
        ''' True only for hex digits separated by optional whitespace with at least one digit, so
        ''' empty or blank text fails.
        ''' </summary>
        Private Function IsHexadecimalLetterSequence(ByVal aTestImput As String) As Boolean
            Return System.Text.RegularExpressions.Regex.IsMatch(aTestImput, "^\s*[0-9ABCDEF][0-9ABCDEF\s]*$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        End Function


#Region " Paste as Text Breaking adaptions "

        ''' <summary>
        ''' Parses a hex Sequence by trying to gain the minimum of last missing byte(s) by using BitConverter.GetBytes(..) 
        ''' Attention:
        ''' BitConverter.GetBytes() Returns the specified value as an array of bytes.
        ''' </summary>
        ''' <param name="aHexSequence">The Hexsequence which has to be parssed.</param>
        ''' <param name="aWordLength">Number of bytes out of Range 1-8. If a word has a range of 3 it is not handles because the eventually upper missed Byte compensation is not developed so far.</param>
        ''' <param name="aByteOrder">The <see cref="BxTypes.BxByteOrder">Byteorder that where used to Paste the data into the Hexeditor's document</see>.</param>
        ''' <param name="aFillBytePrototype">A byte used to pad missing bytes of the last word.</param>
        ''' <returns>An Array of bytes gained from Hex representation in a string</returns>
        ''' <remarks>
        ''' Each word is converted by <see cref="BitConverter.GetBytes(UInt64)"> BitConverter.GetBytes()</see> 
        ''' and written at its word index every 1st, 2nd, 4. And 8. Byte.
        ''' </remarks>
        Public Function ParseHexSequenceToByteArray(ByVal aHexSequence As String, ByVal aWordLength As Integer, ByVal aByteOrder As BxTypes.BxByteOrder _
                                                    , ByVal aFillBytePrototype As Byte) As Byte()
            'parameter validitation
            If Not Number.IsFirstOneOf(aWordLength, New Integer() {1, 2, 4, 8}) Then
                Throw New ArgumentOutOfRangeException("aWordLength", "allowed values are 1, 2, 4, 8")
            ElseIf Not System.Text.RegularExpressions.Regex.IsMatch(aHexSequence, "^\s*([0-9ABCDEF]+\s*)+$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New FormatException("aHexSequence contains an invalid format. allowed are Hexnumbers")
            End If


            'clean up string by removing inadequate spaces
            aHexSequence = System.Text.RegularExpressions.Regex.Replace(aHexSequence, "\s", "")


            'pad lacking bytes, but ask user every time according to init value, and throw an cancelexception if not accepted
            Dim missingBytes As Integer = (((aHexSequence.Length \ 2) Mod aWordLength))
            ' Bytes still needed to complete the last word; e.g. 10 hex digits at 4 bytes per word
            ' give 5 Mod 4 = 1, so 3 bytes are missing.
            If missingBytes <> 0 Then
                missingBytes = aWordLength - missingBytes
            End If

            If missingBytes > 0 Then

                'pad missing bytes by the fill byte prototype
                'and let the user cancel the operation instead

                Dim padnumber As String
                If missingBytes = 1 Then
                    padnumber = StringProvider.Strings.HexEditor.Messages.Missing1ByteToPasteWordsFromClipboard
                Else
                    padnumber = StringProvider.Strings.HexEditor.Messages.MissingXByteToPasteWordsFromClipboard
                End If
                padnumber = String.Format(padnumber, missingBytes, Hexeditor.Document.InitValue)
                ' OK pads the text; Cancel throws OperationCanceledException, which Execute
                ' catches and ends without changes.
                If MsgBox(padnumber, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Ok Then
                    For i As Integer = 1 To missingBytes
                        ' The fill byte is added as two hex digits at the end of the text; e.g.
                        ' "ABCDEF" with fill 00 and 4-byte words becomes "ABCDEF00".
                        aHexSequence += aFillBytePrototype.ToString("X2")
                    Next

                Else    'user canceled padding

                    Throw New OperationCanceledException("missing bytes to gain complete words")
                End If
            End If

            'merge sequences to bytes into array
            Dim resultWordCount As Integer = (aHexSequence.Length \ 2) \ aWordLength

            ' VB arrays are declared by upper bound, so this is the last index; zero words give an
            ' empty array.
            Dim resultAryLen As Integer = (resultWordCount * aWordLength) - 1
            Dim resultAry(resultAryLen) As Byte
            Dim hexElement() As Byte

            For i As Integer = 1 To resultWordCount

                ' Each word is parsed as UInt64, and GetBytes returns all 8 bytes in machine
                ' order.
                hexElement = BitConverter.GetBytes(UInt64.Parse(aHexSequence.Substring(((i - 1) * (2 * aWordLength)), (aWordLength * 2)), Globalization.NumberStyles.HexNumber))
                Dim aryIndex As Integer = (i - 1) * aWordLength

                ' On a little-endian machine the low bytes come first, so big-endian output
                ' reverses them; e.g. "1234" gives 12 34, and little-endian gives 34 12.
                If aByteOrder = BxTypes.BxByteOrder.BigEndian Then
                    Select Case aWordLength
                        Case 3
                        Case 1 : resultAry(aryIndex) = hexElement(0)
                        Case 2 : resultAry(aryIndex) = hexElement(1) : resultAry(aryIndex + 1) = hexElement(0)
                        Case 4 : resultAry(aryIndex) = hexElement(3) : resultAry(aryIndex + 1) = hexElement(2) : resultAry(aryIndex + 2) = hexElement(1) : resultAry(aryIndex + 3) = hexElement(0)
                        Case 8 : resultAry(aryIndex) = hexElement(7) : resultAry(aryIndex + 1) = hexElement(6) : resultAry(aryIndex + 2) = hexElement(5) : resultAry(aryIndex + 3) = hexElement(4)
                            resultAry(aryIndex + 4) = hexElement(3) : resultAry(aryIndex + 5) = hexElement(2) : resultAry(aryIndex + 6) = hexElement(1) : resultAry(aryIndex + 7) = hexElement(0)
                    End Select
                Else
                    Buffer.BlockCopy(hexElement, 0, resultAry, aryIndex, aWordLength)
                End If

            Next


            Return resultAry
        End Function


#End Region


        ''' <summary>
        ''' RawData is used first, then text; in the byte view non-hex text is pasted as encoded
        ''' bytes only after the user confirms.
        ''' </summary>
        Public Overrides Sub Execute()
            Dim clipboardData As IDataObject = Clipboard.GetDataObject()
            Dim formats() As String = clipboardData.GetFormats()

            ' With neither format present the array stays empty, so the paste only removes the
            ' selection.
            Dim pasteData() As Byte = New Byte() {}

            If clipboardData.GetDataPresent("RawData", False) Then
                pasteData = CType(clipboardData.GetData("RawData", False), Byte())
            ElseIf clipboardData.GetDataPresent(DataFormats.StringFormat, True) Then

                Dim data As String = CStr(clipboardData.GetData(DataFormats.StringFormat, True))

                'additinoal checks for the hexeditor

                If Hexeditor.FocusedEditor.ViewType = UIViewType.ByteEdit Then
                    If IsHexadecimalLetterSequence(data) Then
                        Try
                            pasteData = ParseHexSequenceToByteArray(data, Hexeditor.BytesPerWord, Hexeditor.ByteOrder, Hexeditor.Document.InitValue)
                        Catch exOpCancel As OperationCanceledException
                            'swallow
                            Exit Sub
                        Catch ex As Exception
                            ' After this message pasteData is still empty and execution goes on,
                            ' so only the selection is removed.
                            MsgBox("ParseHexSequenceToByteArray() throws an Exception.")
                        End Try
                    ElseIf MsgBox(String.Format(StringProvider.Strings.HexEditor.Messages.PasteFormatException, System.Text.Encoding.Default.EncodingName), MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, My.Application.Info.ProductName) = MsgBoxResult.Ok Then
                        pasteData = System.Text.Encoding.Default.GetBytes(data)
                    Else
                        Exit Sub
                    End If
                Else
                    'anywhere else just paste what it is and put it into the array
                    pasteData = System.Text.Encoding.Default.GetBytes(data)
                End If

            End If

            ' Caret, span and selected bytes are taken before the paste runs, so Undo can restore
            ' them.
            Dim undoable As IUndoableBxAction = New BxHexeditorPasteFromClipboard(Hexeditor, pasteData, _
                                                                                  Hexeditor.Caret.Position, _
                                                                                  Hexeditor.SelectionManager.SelectedSpanOffsetBased, _
                                                                                  Hexeditor.SelectionManager.SelectedBytes)
            Hexeditor.UndoRedoManager.AddAndExecute(undoable)

        End Sub

        Public Overrides Function Clone() As IBxAction
            Return New HexeditorPasteFromClipboard(Hexeditor)
        End Function

        Public Sub New(ByVal owner As BxHexeditor)
            MyBase.New(owner)
        End Sub

    End Class

End Namespace
