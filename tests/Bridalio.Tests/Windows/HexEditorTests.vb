Imports System.Windows.Forms
Imports Bridalio.Windows.Forms
Imports Bridalio.Shared

Namespace Windows
    ''' <summary>
    ''' The hex editor as BxHexDataControl hosts it: a BxHexeditor docked in a shown window, with a
    ''' file loaded. Dialogs are answered as a user would, through their own controls.
    ''' </summary>
    <Collection("Windows forms")>
    Public Class HexEditorTests
        Implements IDisposable

        ''' <summary>
        ''' The window that hosts the editor. xUnit builds a new instance of this class for each
        ''' test, so every test gets its own window, editor and temp file, and starts from the same
        ''' eight bytes.
        ''' </summary>
        Private ReadOnly mForm As New Form()
        Private ReadOnly mEditor As BxHexeditor
        ''' <summary>
        ''' GetTempFileName creates the file empty. The constructor fills it, several tests rewrite
        ''' it and load it again, and Dispose deletes it.
        ''' </summary>
        Private ReadOnly mPath As String = Path.GetTempFileName()

        Public Sub New()
            App.AppTestEnvironment.UseBuiltDatabases()
            ' FF sits at offsets 0, 1 and 6, which the non-FF navigation test relies on. The other
            ' bytes differ from each other, so any moved, swapped or copied byte shows in the
            ' asserted arrays.
            File.WriteAllBytes(mPath, New Byte() {&HFF, &HFF, 1, 2, 3, 4, &HFF, 5})
            mEditor = New BxHexeditor() With {.Dock = DockStyle.Fill}
            mForm.Controls.Add(mEditor)
            ' The window is shown before the file is loaded, so the editor is laid out in a
            ' visible window. WhenShown answers only visible forms, and the window-height test
            ' resizes this form.
            mForm.Show()
            mEditor.Load(mPath)
        End Sub

        ''' <summary>
        ''' xUnit calls this after each test. The form, and the editor docked in it, are disposed
        ''' before the temp file is deleted.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            mForm.Dispose()
            File.Delete(mPath)
        End Sub

        ''' <summary>
        ''' Reads through the document's indexer rather than the file, so the result includes edits
        ''' that have not been saved. The array size comes from ByteCount, so an empty document
        ''' gives a zero-length array, because the upper bound is -1.
        ''' </summary>
        Private Function Bytes() As Byte()
            Dim result(CInt(mEditor.Document.ByteCount) - 1) As Byte
            For i = 0 To result.Length - 1
                result(i) = mEditor.Document(i)
            Next
            Return result
        End Function

        ''' <summary>Answers the next dialog of type T that opens, once it is shown.</summary>
        Friend Shared Sub WhenShown(Of T As Form)(ByVal answer As Action(Of T), Optional ByVal title As String = Nothing)
            ' A Windows Forms timer ticks only while a message loop runs. A dialog opened modally
            ' by the call that follows is still found, because its own loop runs while that call
            ' is blocked. So WhenShown must be called before the action that opens the dialog, not
            ' after it.
            Dim timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    ' The title filter keeps the hosting window, which is itself a visible Form,
                    ' from being taken for a message box. Calls without a title and with T as Form
                    ' match that window too, unless it is hidden.
                    For Each f As Form In Application.OpenForms
                        Dim dlg = TryCast(f, T)
                        If dlg IsNot Nothing AndAlso dlg.Visible AndAlso (title Is Nothing OrElse dlg.Text = title) Then
                            ' The timer is disposed before the answer runs, so no later tick
                            ' answers a second form. Return then leaves the scan of OpenForms,
                            ' which the answer may change by closing the dialog. Each call answers
                            ' one form at most.
                            timer.Dispose()
                            answer(dlg)
                            Return
                        End If
                    Next
                End Sub
            timer.Start()
        End Sub

        ' Hex digits typed into the hex pane, as its KeyDown handler takes them.
        Private Sub Type(ByVal hexDigits As String)
            For Each c As Char In hexDigits
                ' Keys.D0 to Keys.D9 and Keys.A to Keys.F have the codes of the uppercase
                ' characters "0" to "9" and "A" to "F", so the cast turns each digit into its key.
                ' Lowercase letters would map to other keys.
                mEditor.SendCmdKey(CType(AscW(c), Keys))
            Next
        End Sub

        ''' <summary>
        ''' DoEvents pumps the message loop, so WhenShown timers, observer polling and posted work
        ''' can run. After 20 seconds the loop ends without failing, and the caller's next assertion
        ''' reports the result.
        ''' </summary>
        Friend Shared Sub WaitUntil(ByVal condition As Func(Of Boolean))
            Dim limit As Date = Now.AddSeconds(20)
            While Not condition() AndAlso Now < limit
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
        End Sub

        <Fact>
        Public Sub TypingOverwritesOrInsertsAndUndoRedoFollow()
            ' With length 0 the caret is placed at offset 2 with nothing selected. The first
            ' assertion shows the default mode overwrites: "AB" replaces 01, and the length stays
            ' 8.
            mEditor.SelectionManager.Select(2, 0)
            Type("AB")
            Assert.Equal(New Byte() {&HFF, &HFF, &HAB, 2, 3, 4, &HFF, 5}, Bytes())
            ' In insert mode, "12" at offset 0 adds a new byte 12 in front, so the document grows
            ' to 9 bytes.
            mEditor.CaretMode = BxCaretMode.Insert
            mEditor.SelectionManager.Select(0, 0)
            Type("12")
            Assert.Equal(New Byte() {&H12, &HFF, &HFF, &HAB, 2, 3, 4, &HFF, 5}, Bytes())
            ' Keeps the typed state, undoes every step back to the loaded bytes, and redoes every
            ' step. Equality with this snapshot shows each edit was recorded on both the undo and
            ' the redo side.
            Dim typed = Bytes()
            While mEditor.CanUndo
                mEditor.Undo()
            End While
            Assert.Equal(New Byte() {&HFF, &HFF, 1, 2, 3, 4, &HFF, 5}, Bytes())
            While mEditor.CanRedo
                mEditor.Redo()
            End While
            Assert.Equal(typed, Bytes())
        End Sub

        <Fact>
        Public Sub DecimalDigitTypedOverBigEndianWordsKeepsTheirOrder()
            mEditor.ToggleDecimalHexadecimalView()
            mEditor.SetBytesPerWordButSmart(2)
            mEditor.ByteOrder = BxTypes.BxByteOrder.BigEndian
            ' With two-byte words, Select(1, 1) changes offsets 2 and 3. So the selection counts
            ' words here, and word 1 holds 01 02 before the key.
            mEditor.SelectionManager.Select(1, 1)
            mEditor.SendCmdKey(Keys.D1)
            ' The word becomes 10000, &H2710, high byte first.
            Assert.Equal(New Byte() {&HFF, &HFF, &H27, &H10, 3, 4, &HFF, 5}, Bytes())
        End Sub

        <Fact>
        Public Sub ReadonlyEditorKeepsItsBytes()
            ' Copy runs first so the clipboard holds 01 02. Paste would then change the bytes if
            ' the editor were writable, and no attempt may leave an undo step either.
            mEditor.Readonly = True
            mEditor.SelectionManager.Select(2, 2)
            mEditor.Copy()
            Type("AB")
            mEditor.Paste()
            mEditor.Cut()
            Assert.Equal(New Byte() {&HFF, &HFF, 1, 2, 3, 4, &HFF, 5}, Bytes())
            Assert.False(mEditor.CanUndo)
        End Sub

        <Fact>
        Public Sub CutCopyPaste()
            ' Copies 01 02. Pasting over the one selected byte at offset 7 (05) puts both bytes in
            ' its place, for 9 bytes. Cutting offsets 0 and 1 then removes both FF, and undoing
            ' the cut brings the count back to 9.
            mEditor.SelectionManager.Select(2, 2)
            mEditor.Copy()
            mEditor.SelectionManager.Select(7, 1)
            mEditor.Paste()
            Assert.Equal(New Byte() {&HFF, &HFF, 1, 2, 3, 4, &HFF, 1, 2}, Bytes())
            mEditor.SelectionManager.Select(0, 2)
            mEditor.Cut()
            Assert.Equal(New Byte() {1, 2, 3, 4, &HFF, 1, 2}, Bytes())
            mEditor.Undo()
            Assert.Equal(9L, mEditor.Document.ByteCount)
        End Sub

        <Fact>
        Public Sub FindsAndReplacesText()
            ' Opens a file operation before the loaded file is rewritten behind the editor, so the
            ' rewrite is not taken as an outside change.
            BxFileChangeObserver.StartFileOperation()
            File.WriteAllBytes(mPath, System.Text.Encoding.ASCII.GetBytes("one two one"))
            mEditor.Load(mPath)
            mEditor.SelectionManager.Select(0, 0)
            Dim options As New BxFindReplaceOptions() With {.SearchPattern = "one", .ReplacePattern = "ONE", .ChangeSelection = True, .FindReplaceMethod = SearchAlgorithm.FullText}
            ' Searching from offset 1 passes the "one" at offset 0, so the hit is at 8.
            ' ChangeSelection moves the selection there, and the asserted text shows Replace with
            ' 0 replaces that selected hit, not the one at offset 0.
            Dim found = mEditor.Find(options, 1)
            Assert.Equal(8L, found.Offset)
            mEditor.Replace(options, 0)
            Assert.Equal("one two ONE", System.Text.Encoding.ASCII.GetString(Bytes()))
            ' An odd count of hex digits is no byte string: "6F6" finds nothing, not the "o" of 6F.
            Dim binary As New BxFindReplaceOptions() With {.SearchPattern = "6F6", .FindReplaceMethod = SearchAlgorithm.Binary, .SearchCaseSensitive = True, .BytesPerWord = 1}
            ' The searcher runs on the document itself, without the editor. A Nothing result and
            ' an unsuccessful one are both accepted as no match.
            Dim hit = New Bridalio.Hardware.ByteSearcher(mEditor.Document).Find(binary, 0)
            Assert.True(hit Is Nothing OrElse Not hit.Success)
        End Sub

        ' Ignoring case, a first letter that is only there in lowercase starts a match, also when the
        ' search goes around the document's end.
        <Fact>
        Public Sub FindsTextIgnoringCaseWhereItsFirstLetterIsLowercase()
            BxFileChangeObserver.StartFileOperation()
            File.WriteAllBytes(mPath, System.Text.Encoding.ASCII.GetBytes("xx abc"))
            mEditor.Load(mPath)
            ' ArrayEnd is set to the last index, 5, of "xx abc". From 0 the hit is at 3. From 4,
            ' which is inside the match, the search goes around the end and finds 3 again.
            ' Searching up from 1 also ends at 3.
            Dim searcher As New Bridalio.Hardware.ByteSearcher(mEditor.Document) With {.ArrayEnd = mEditor.Document.ByteCount - 1}
            Dim options As New BxFindReplaceOptions() With {.SearchPattern = "ABC", .FindReplaceMethod = SearchAlgorithm.FullText, .SearchCaseSensitive = False, .BytesPerWord = 1}
            Assert.Equal(3L, searcher.Find(options, 0).Offset)
            Assert.Equal(3L, searcher.Find(options, 4).Offset)
            options.SearchUp = True
            Assert.Equal(3L, searcher.Find(options, 1).Offset)
        End Sub

        <Fact>
        Public Sub FindReplaceDialogReplacesBytes()
            ' The dialog is shown modelessly, so the test sets its controls directly. Finally
            ' closes it even when an assertion fails.
            Dim dlg = Bridalio.Hardware.HexEditorFindReplaceForm.GetInstance(mEditor)
            dlg.Show()
            Try
                ' Each control lies where a click finds it, not under another one.
                For Each c As Control In dlg.Controls
                    ' GetChildAtPoint returns the topmost child at that point, so this fails for
                    ' any control whose centre is covered by another control.
                    Assert.Same(c, dlg.GetChildAtPoint(New System.Drawing.Point(c.Left + c.Width \ 2, c.Top + c.Height \ 2)))
                Next
                dlg.txtSearch.Text = "02 03"
                dlg.txtReplaceWith.Text = "AA BB"
                Dim message As String = Nothing
                ' Replace All's summary comes up in a BxForm titled with the product name. The
                ' message is read before the box is answered, and the assertion after the click
                ' shows the click did not return until then. "02 03" matches offsets 3 and 4.
                WhenShown(Of BxForm)(Sub(box)
                                         message = box.Controls.OfType(Of TextBox)().Single().Text
                                         box.AcceptButton.PerformClick()
                                     End Sub, Application.ProductName)
                dlg.btnReplaceAll.PerformClick()
                Assert.Equal(New Byte() {&HFF, &HFF, 1, &HAA, &HBB, 4, &HFF, 5}, Bytes())
                Assert.Equal("Search replaced 1 times", message)
                ' Text, case sensitive: the byte-wise scan of the searcher
                dlg.rbnSearchWithinAnsiCode.Checked = True
                dlg.chkIgnoreCase.Checked = False
                dlg.txtSearch.Text = ChrW(5)
                dlg.txtReplaceWith.Text = "A"
                WhenShown(Of BxForm)(Sub(box) box.AcceptButton.PerformClick(), Application.ProductName)
                dlg.btnReplaceAll.PerformClick()
                Assert.Equal(New Byte() {&HFF, &HFF, 1, &HAA, &HBB, 4, &HFF, &H41}, Bytes())
                ' Two-byte words: the found words FF FF 01 AA hold the match after a part match.
                mEditor.SetBytesPerWordButSmart(2)
                mEditor.ByteOrder = BxTypes.BxByteOrder.BigEndian
                ' The scan first meets FF FF at offsets 0 and 1, a part match, and then FF 01 at
                ' offsets 1 and 2. These cross the words at 0–1 and 2–3. The bytes of "CD", 43 44,
                ' are written at offsets 1 and 2.
                dlg.txtSearch.Text = ChrW(&HFF) & ChrW(1)
                dlg.txtReplaceWith.Text = "CD"
                WhenShown(Of BxForm)(Sub(box) box.AcceptButton.PerformClick(), Application.ProductName)
                dlg.btnReplaceAll.PerformClick()
                Assert.Equal(New Byte() {&HFF, &H43, &H44, &HAA, &HBB, 4, &HFF, &H41}, Bytes())
            Finally
                dlg.Close()
            End Try
        End Sub

        <Fact>
        Public Sub FindReplaceDialogReplacesLittleEndianWordsInPlace()
            mEditor.SetBytesPerWordButSmart(2)
            mEditor.ByteOrder = BxTypes.BxByteOrder.LittleEndian
            Dim dlg = Bridalio.Hardware.HexEditorFindReplaceForm.GetInstance(mEditor)
            dlg.Show()
            Try
                ' The binary option makes the search text hex word values. With two-byte
                ' little-endian words, value 0201 is found as the bytes 01 02 at offsets 2 and 3.
                dlg.rbnSearchWithinBinaryCode.Checked = True
                dlg.txtSearch.Text = "0201"
                dlg.txtReplaceWith.Text = "BBAA"
                WhenShown(Of BxForm)(Sub(box) box.AcceptButton.PerformClick(), Application.ProductName)
                dlg.btnReplaceAll.PerformClick()
                ' Word &H0201 is stored as 01 02 and becomes AA BB in its place.
                Assert.Equal(New Byte() {&HFF, &HFF, &HAA, &HBB, 3, 4, &HFF, 5}, Bytes())
                ' A replacement with an odd count of hex digits is no byte string: it replaces nothing.
                mEditor.SetBytesPerWordButSmart(1)
                ' After going back to one-byte words, "AABB" would match offsets 2 and 3. The
                ' replacement "BBA" has three digits, so the bytes stay unchanged. The summary box
                ' is still armed.
                dlg.txtSearch.Text = "AABB"
                dlg.txtReplaceWith.Text = "BBA"
                WhenShown(Of BxForm)(Sub(box) box.AcceptButton.PerformClick(), Application.ProductName)
                dlg.btnReplaceAll.PerformClick()
                Assert.Equal(New Byte() {&HFF, &HFF, &HAA, &HBB, 3, 4, &HFF, 5}, Bytes())
            Finally
                dlg.Close()
            End Try
        End Sub

        ' The text view shows one char per word, or one per byte in the hex view's byte order.
        <Fact>
        Public Sub TextViewDecodesLittleEndianWords()
            BxFileChangeObserver.StartFileOperation()
            ' UTF-16 little-endian "AB" gives 41 00 42 00. Read as two-byte little-endian words
            ' these are 0041 and 0042, the two chars "AB". One char per byte shows each word high
            ' byte first, 00 41 00 42, which gives ".A.B".
            File.WriteAllBytes(mPath, System.Text.Encoding.Unicode.GetBytes("AB"))
            mEditor.Load(mPath)
            mEditor.SetBytesPerWordButSmart(2)
            mEditor.ByteOrder = BxTypes.BxByteOrder.LittleEndian
            Dim textView = DirectCast(mEditor.RightEditor, UITextEditor)
            Dim line As UILine = textView.Lines(0)
            textView.Fixed8BitEncoding = False
            ' Each line's chars are rebuilt only after Invalidate, so it follows every change of
            ' Fixed8BitEncoding.
            line.Invalidate()
            Assert.Equal("AB", New String(line.Chars.Select(Function(c) c.Ch).ToArray()))
            textView.Fixed8BitEncoding = True
            line.Invalidate()
            Assert.Equal(".A.B", New String(line.Chars.Select(Function(c) c.Ch).ToArray()))
        End Sub

        <Fact>
        Public Sub GoesToFirstAndNextNonFFByte()
            ' Offsets 0 and 1 hold FF, so the first other byte is at 2. From offset 5 the next
            ' such byte is at 7, past the FF at 6, so the search starts after the caret.
            mEditor.SetCaretToFirstNotFFPos()
            Assert.Equal(2L, mEditor.Caret.Offset)
            mEditor.SelectionManager.Select(5, 0)
            mEditor.SetCaretToNextNotFFPos()
            Assert.Equal(7L, mEditor.Caret.Offset)
        End Sub

        <Fact>
        Public Sub WidensAndNarrowsTheLines()
            ' One step of IncreaseWidth and one of DecreaseWidth change WordsPerLine by one word
            ' each, so the two calls round-trip.
            Dim width As Integer = mEditor.WordsPerLine
            mEditor.IncreaseWidth()
            Assert.Equal(width + 1, mEditor.WordsPerLine)
            mEditor.DecreaseWidth()
            Assert.Equal(width, mEditor.WordsPerLine)
        End Sub

        <Fact>
        Public Sub EnlargingTheWindowKeepsTheLastPageFull()
            BxFileChangeObserver.StartFileOperation()
            ' 4096 zero bytes give enough lines to scroll. TopLine is set to the line count, past
            ' the last full page. After the window grows, TopLine must equal Maximum − LargeChange
            ' + 1, the largest value a user can scroll a WinForms ScrollBar to.
            File.WriteAllBytes(mPath, New Byte(4095) {})
            mEditor.Load(mPath)
            mEditor.TopLine = mEditor.Document.LineCount
            mForm.Height += 200
            Dim bar = mEditor.VerticalScrollBar
            Assert.Equal(bar.Maximum - bar.LargeChange + 1, mEditor.TopLine)
        End Sub

        <Fact>
        Public Sub SelectsRangeByAddress()
            WhenShown(Of BxHexeditorSelectDialog)(
                Sub(dlg)
                    ' The start comes after the end. The expected bytes 2, 3, 4 are those at
                    ' offsets 3, 4 and 5, so the range is put in order and its end is included.
                    dlg.StartValueNumberBox.LongValue = 5
                    dlg.EndValueNumberBox.LongValue = 3
                    dlg.AcceptButton.PerformClick()
                End Sub)
            ' This call returns only after the dialog is closed, which is why the answer was armed
            ' before it.
            mEditor.OpenManualSelectionDialog()
            Assert.Equal(New Byte() {2, 3, 4}, mEditor.SelectionManager.SelectedBytes)
        End Sub

        ' Shift+PageUp undoes Shift+PageDown as Shift+Up undoes Shift+Down: the caret's word stays selected.
        <Fact>
        Public Sub ShiftPageUpFlipsAPageLongSelection()
            BxFileChangeObserver.StartFileOperation()
            File.WriteAllBytes(mPath, New Byte(4095) {})
            mEditor.Load(mPath)
            mEditor.SelectionManager.Select(0, 0)
            mEditor.SendCmdKey(Keys.Shift Or Keys.PageDown)
            mEditor.SendCmdKey(Keys.Shift Or Keys.PageUp)
            ' The negative length marks a selection that runs backwards from the caret. It covers
            ' one byte, the caret's own.
            Assert.Equal(-1L, mEditor.SelectionManager.SelectionLength)
            Assert.Equal(New Byte() {0}, mEditor.SelectionManager.SelectedBytes)
        End Sub

        <Fact>
        Public Sub FillsSelectionWithValue()
            mEditor.SelectionManager.Select(1, 3)
            WhenShown(Of SetSelectionDialog)(
                Sub(dlg)
                    dlg.BxNumberBox1.Value = &H7E
                    dlg.BxRibbonButton1.PerformClick()
                End Sub)
            mEditor.OpenFillSelectionDialog()
            Assert.Equal(New Byte() {&HFF, &H7E, &H7E, &H7E, 3, 4, &HFF, 5}, Bytes())
        End Sub

        <Fact>
        Public Sub FillValueIsClampedToTheWordSize()
            mEditor.SelectionManager.Select(0, 1)
            WhenShown(Of SetSelectionDialog)(
                Sub(dlg)
                    ' "1FE" is 510, more than one byte holds. The expected FF shows the value is
                    ' limited to the word's largest value, where dropping the high digit would
                    ' give FE.
                    dlg.BxNumberBox1.NumberText = "1FE"
                    dlg.BxRibbonButton1.PerformClick()
                End Sub)
            mEditor.OpenFillSelectionDialog()
            Assert.Equal(&HFF, mEditor.Document(0))
        End Sub

        ' Over 10 MiB the fill is written in blocks; each block goes on with the 3-byte pattern.
        <Fact>
        Public Sub FillsALargeSelectionWithWholeWords()
            ' As a save does, so the file observer does not ask to reload the rewritten file while it loads.
            BxFileChangeObserver.StartFileOperation()
            ' New Byte(10485761) holds 10485762 bytes, two more than 10 MiB (10485760). That is
            ' exactly 3495254 three-byte words, which is what the selection length counts.
            File.WriteAllBytes(mPath, New Byte(10485761) {})
            mEditor.Load(mPath)
            mEditor.SetBytesPerWordButSmart(3)
            mEditor.SelectionManager.Select(0, 10485762 \ 3)
            WhenShown(Of SetSelectionDialog)(
                Sub(dlg)
                    dlg.BxNumberBox1.Value = &HAB
                    dlg.BxRibbonButton1.PerformClick()
                End Sub)
            ' This second timer runs alongside the first. It answers a product-titled form with
            ' Yes once the fill dialog has been answered.
            WhenShown(Of Form)(Sub(box) box.DialogResult = DialogResult.Yes, Application.ProductName)
            mEditor.OpenFillSelectionDialog()
            ' Offsets 65532 to 65540 cover nine bytes. The expected pattern puts AB at every
            ' offset that is a multiple of 3 (65532 mod 3 = 0) and 0 at the two bytes after it.
            For offset = 65532 To 65540
                Assert.Equal({&HAB, 0, 0}(offset Mod 3), mEditor.Document(offset))
            Next
        End Sub

        <Fact>
        Public Sub FillsSelectionWithSequence()
            mEditor.SelectionManager.Select(0, 4)
            WhenShown(Of FillSequentialDialog)(
                Sub(dlg)
                    dlg.BxNumberBox1.Value = 10
                    dlg.BxNumberBox2.Value = 2
                    dlg.BxRibbonButton1.PerformClick()
                End Sub)
            mEditor.OpenFillSelectionSequentialDialog()
            ' Start 10 with end 2 fills four bytes before any wrap could occur, so the selected
            ' bytes count up from 10 to 13.
            Assert.Equal(New Byte() {10, 11, 12, 13, 3, 4, &HFF, 5}, Bytes())
        End Sub

        ' Counting down below the step with overflow allowed wraps within the word, not aborting the fill.
        <Fact>
        Public Sub FillsSelectionCountingDownPastZero()
            mEditor.SelectionManager.Select(0, 4)
            WhenShown(Of FillSequentialDialog)(
                Sub(dlg)
                    dlg.BxNumberBox1.Value = 2
                    dlg.BxNumberBox2.Value = 4
                    dlg.BxCheckBox1.Checked = True
                    dlg.BxNumberBox3.Value = 3
                    dlg.BxRibbonButton1.PerformClick()
                End Sub)
            mEditor.OpenFillSelectionSequentialDialog()
            ' Only offsets 0 to 3 change. Offsets 4 to 7 keep 3, 4, FF, 5.
            Assert.Equal(New Byte() {2, &HFE, &HFB, &HF8, 3, 4, &HFF, 5}, Bytes())
        End Sub

        ' An end below the start wraps over the top of the word and starts again after the end.
        <Fact>
        Public Sub FillsSelectionWrappingOverTheTopOfTheWord()
            mEditor.SelectionManager.Select(0, 6)
            WhenShown(Of FillSequentialDialog)(
                Sub(dlg)
                    dlg.BxNumberBox1.Value = &HFE
                    dlg.BxNumberBox2.Value = 1
                    dlg.BxRibbonButton1.PerformClick()
                End Sub)
            mEditor.OpenFillSelectionSequentialDialog()
            ' Start FE with end 1 runs FE, FF, 0, 1 and then starts again at FE. The six selected
            ' bytes end in FE FF, and offset 6 keeps its FF.
            Assert.Equal(New Byte() {&HFE, &HFF, 0, 1, &HFE, &HFF, &HFF, 5}, Bytes())
        End Sub

        ' With 3 bytes per word a value past the end wraps within the word, not to 0.
        <Fact>
        Public Sub FillsThreeByteWordsWrappingPastTheEnd()
            ' Armed before the word size is set. The expected result has 9 bytes, one more than
            ' the 8 loaded, and 8 is no multiple of 3. The selection of 3 words then covers all 9
            ' bytes.
            WhenShown(Of Form)(Sub(box) box.DialogResult = DialogResult.Yes, Application.ProductName)
            mEditor.SetBytesPerWordButSmart(3)
            mEditor.SelectionManager.Select(0, 3)
            WhenShown(Of FillSequentialDialog)(
                Sub(dlg)
                    dlg.BxNumberBox2.Value = 2
                    dlg.BxNumberBox3.Value = 2
                    dlg.BxRibbonButton1.PerformClick()
                End Sub)
            mEditor.OpenFillSelectionSequentialDialog()
            Assert.Equal(New Byte() {0, 0, 0, 2, 0, 0, 1, 0, 0}, Bytes())
        End Sub

        ' Over 10 MiB the sequence is written in blocks; each goes on where the last ended, as in a small
        ' selection, also with the end equal to or below the start.
        <Fact>
        Public Sub FillsALargeSelectionWithTheSequenceGoingOn()
            BxFileChangeObserver.StartFileOperation()
            File.WriteAllBytes(mPath, New Byte(10485767) {})
            mEditor.Load(mPath)
            ' Each tuple holds the start, the end and the expected byte at offset k. Start 0 with
            ' end 10 repeats 0 to 10, so offset 65520 holds 65520 mod 11 = 4. Start 5 with end 5
            ' gives 5, then 0 to 5 again and again. Start FE with end 1 repeats FE FF 00 01.
            For Each fill In {Tuple.Create(0UL, 10UL, New Func(Of Integer, Integer)(Function(k) k Mod 11)),
                              Tuple.Create(5UL, 5UL, New Func(Of Integer, Integer)(Function(k) If(k = 0, 5, (k - 1) Mod 6))),
                              Tuple.Create(&HFEUL, 1UL, New Func(Of Integer, Integer)(Function(k) {&HFE, &HFF, 0, 1}(k Mod 4)))}
                mEditor.SelectionManager.SelectAll()
                WhenShown(Of FillSequentialDialog)(
                    Sub(dlg)
                        dlg.BxNumberBox1.Value = fill.Item1
                        dlg.BxNumberBox2.Value = fill.Item2
                        dlg.BxRibbonButton1.PerformClick()
                    End Sub)
                WhenShown(Of Form)(Sub(box) box.DialogResult = DialogResult.Yes, Application.ProductName)
                mEditor.OpenFillSelectionSequentialDialog()
                ' The file has 10485768 bytes, so the second range covers the last 18 offsets,
                ' 10485750 to 10485767. The first range covers 65520 to 65559.
                For Each offset In Enumerable.Range(65520, 40).Concat(Enumerable.Range(10485750, 18))
                    Assert.Equal(CByte(fill.Item3(offset)), mEditor.Document(offset))
                Next
            Next
        End Sub

        <Fact>
        Public Sub FillsSelectionWithRandomBytes()
            Dim before = Bytes()
            mEditor.SelectionManager.Select(0, 8)
            ' Afterwards a single Undo must bring back all eight bytes, so the fill counts as one
            ' undo step.
            mEditor.FillselectionWithRandomValues()
            Assert.NotEqual(before, Bytes())
            mEditor.Undo()
            Assert.Equal(before, Bytes())
        End Sub

        <Fact>
        Public Sub InsertsBytes()
            ' Three AA bytes are inserted at offset 2, in front of 01, and the document grows to
            ' 11 bytes.
            mEditor.SelectionManager.Select(2, 0)
            WhenShown(Of BxHexeditorInsertBytesDialog)(
                Sub(dlg)
                    dlg.ValueNumber.Value = &HAA
                    dlg.QuantityNumber.Value = 3
                    dlg.OkayButton.PerformClick()
                End Sub)
            mEditor.OpenFillIntoDialog()
            Assert.Equal(New Byte() {&HFF, &HFF, &HAA, &HAA, &HAA, 1, 2, 3, 4, &HFF, 5}, Bytes())
        End Sub

        <Fact>
        Public Sub IncreasesValues()
            ' Adding 5 turns 01 02 at offsets 2 and 3 into 06 07.
            mEditor.SelectionManager.Select(2, 2)
            WhenShown(Of IncreaseDecreaseDialog)(
                Sub(dlg)
                    dlg.RadioValue.Checked = True
                    dlg.BxNumberBox1.Value = 5
                    dlg.BxRibbonButton1.PerformClick()
                End Sub)
            mEditor.OpenIncreaseDecreaseDialog()
            Assert.Equal(New Byte() {&HFF, &HFF, 6, 7, 3, 4, &HFF, 5}, Bytes())
        End Sub

        ' A percent change stops at the word's limits: 255 + 100% stays 255, and -200% gives 0.
        <Fact>
        Public Sub PercentChangeStaysWithinTheWord()
            ' Offsets 1 and 2 hold FF and 01. Adding 100% gives FF (510 stops at 255) and 02. Then
            ' −200% takes 02 to −2 and FF to −255, and both stop at 0.
            mEditor.SelectionManager.Select(1, 2)
            For Each percent As Long In {100, -200}
                WhenShown(Of IncreaseDecreaseDialog)(
                    Sub(dlg)
                        dlg.RadioPercent.Checked = True
                        dlg.BxNumberBox1.LongValue = percent
                        dlg.BxRibbonButton1.PerformClick()
                    End Sub)
                mEditor.OpenIncreaseDecreaseDialog()
                If percent > 0 Then Assert.Equal(New Byte() {&HFF, &HFF, 2, 2, 3, 4, &HFF, 5}, Bytes())
            Next
            Assert.Equal(New Byte() {&HFF, 0, 0, 2, 3, 4, &HFF, 5}, Bytes())
        End Sub

        <Fact>
        Public Sub ScrollingStepsANegativeValueAndKeepsItsSign()
            Using dlg As New IncreaseDecreaseDialog()
                ' OnMouseWheel is protected, so it is called through reflection. A delta of 120 is
                ' one notch up: −5 becomes −4. Two notches down then give −6, with the minus sign
                ' kept.
                Dim wheel = GetType(BxNumberBox).GetMethod("OnMouseWheel", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                dlg.BxNumberBox1.LongValue = -5
                wheel.Invoke(dlg.BxNumberBox1, {New MouseEventArgs(MouseButtons.None, 0, 0, 0, 120)})
                Assert.Equal(-4L, dlg.BxNumberBox1.LongValue)
                wheel.Invoke(dlg.BxNumberBox1, {New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120)})
                wheel.Invoke(dlg.BxNumberBox1, {New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120)})
                Assert.Equal(-6L, dlg.BxNumberBox1.LongValue)
            End Using
        End Sub

        <Fact>
        Public Sub SwapsBytesOfWords()
            mEditor.SelectionManager.Select(2, 4)
            WhenShown(Of SwapSelectionContentDialog)(Sub(dlg) dlg.BxRibbonButton1.PerformClick())
            mEditor.OpenSwapContentDialog()
            ' The four selected bytes 01 02 03 04 come back as pairs swapped: 02 01 04 03.
            Assert.Equal(New Byte() {&HFF, &HFF, 2, 1, 4, 3, &HFF, 5}, Bytes())
        End Sub

        <Fact>
        Public Sub CopiesBlockToAddress()
            mEditor.SelectionManager.Select(2, 2)
            WhenShown(Of CopySelectionDialog)(
                Sub(dlg)
                    ' The override option writes 01 02 over FF 05 at offsets 6 and 7, and the
                    ' length stays 8.
                    dlg.RadioOverride.Checked = True
                    dlg.BxNumberBox1.Value = 6
                    dlg.BxRibbonButton1.PerformClick()
                End Sub)
            mEditor.OpenCopyToDialog()
            Assert.Equal(New Byte() {&HFF, &HFF, 1, 2, 3, 4, 1, 2}, Bytes())
        End Sub

        <Fact>
        Public Sub SwapsBlockWithTheBytesAfterIt()
            mEditor.SelectionManager.Select(2, 2)
            ' The selected 01 02 trade places with the two bytes after them, 03 04. Undoing every
            ' step must restore the loaded bytes.
            WhenShown(Of ExchangeBlockDialog)(Sub(dlg) dlg.BxRibbonButton1.PerformClick())
            mEditor.OpenSwapDataRangeDialog()
            Assert.Equal(New Byte() {&HFF, &HFF, 3, 4, 1, 2, &HFF, 5}, Bytes())
            While mEditor.CanUndo
                mEditor.Undo()
            End While
            Assert.Equal(New Byte() {&HFF, &HFF, 1, 2, 3, 4, &HFF, 5}, Bytes())
        End Sub

        <Fact>
        Public Sub ComputesChecksumOfSelection()
            mEditor.SelectionManager.Select(2, 4)
            Dim shown As String = Nothing
            WhenShown(Of CalculateChecksumDialog)(
                Sub(dlg)
                    dlg.CalculateButton.PerformClick()
                    shown = dlg.ChecksumTextBox.Text
                    ' The dialog is closed inside the answer, so OpenCalculateChecksumDialog can
                    ' return.
                    dlg.Close()
                End Sub)
            mEditor.OpenCalculateChecksumDialog()
            ' The expected 000A equals 1 + 2 + 3 + 4 = 10, in four hex digits.
            Assert.Equal("000A", shown)
        End Sub

        <Fact>
        Public Sub ReloadsAFileChangedOutsideWhenTheUserAgrees()
            File.WriteAllBytes(mPath, New Byte() {9, 9})
            ' The write time is moved a minute ahead, so the file reads as changed after it was
            ' loaded. The observer's prompt is a BxForm, and accepting it reloads the file.
            ' WaitUntil pumps messages so the polling and the prompt can run.
            File.SetLastWriteTime(mPath, Now.AddMinutes(1))
            WhenShown(Of BxForm)(Sub(box) box.AcceptButton.PerformClick())
            WaitUntil(Function() mEditor.Document.ByteCount = 2)
            Assert.Equal(New Byte() {9, 9}, Bytes())
        End Sub

        ' Polling goes on after a file operation of an editor without a file, and after the
        ' observer is switched off and on again.
        <Fact>
        Public Sub KeepsWatchingAfterAnUnsavedEditorsFileOperation()
            Using unsaved As New BxHexeditor()
                ' Starts and ends a file operation for an editor that has no file. The reload
                ' check that follows must still see an outside change.
                BxFileChangeObserver.StartFileOperation()
                BxFileChangeObserver.EndFileOperation(unsaved)
            End Using
            ReloadsAFileChangedOutsideWhenTheUserAgrees()
        End Sub

        <Fact>
        Public Sub KeepsWatchingWhenSwitchedOnAgain()
            BxFileChangeObserver.GlobalEnabled = False
            ' Messages are pumped for 1.5 seconds while the observer is off, then it is switched
            ' on again, and the reload check must still pass.
            Dim ticked As Date = Now.AddSeconds(1.5)
            WaitUntil(Function() Now > ticked)
            BxFileChangeObserver.GlobalEnabled = True
            ReloadsAFileChangedOutsideWhenTheUserAgrees()
        End Sub

        ' Hex digits ended by a letter that is no hex digit are told from hex text at once: the paste
        ' asks whether to take them as text, and Cancel leaves the bytes.
        <Fact>
        Public Sub PastingHexDigitsEndedByAnotherLetterAsksAtOnce()
            ' Twenty-six hex digits ended by "G". The stopwatch bounds how long the paste may take
            ' before the question is asked and cancelled.
            Clipboard.SetText(New String("A"c, 26) & "G")
            mEditor.SelectionManager.Select(0, 0)
            WhenShown(Of Form)(Sub(box) box.DialogResult = DialogResult.Cancel, Application.ProductName)
            Dim watch = Stopwatch.StartNew()
            mEditor.Paste()
            Assert.InRange(watch.ElapsedMilliseconds, 0L, 2000L)
            Assert.Equal(New Byte() {&HFF, &HFF, 1, 2, 3, 4, &HFF, 5}, Bytes())
        End Sub

        ' At the document end the typed char is appended as a new word.
        <Fact>
        Public Sub TypingIntoTheTextColumnAtTheEndAppendsTheChar()
            ' Offset 8 is the end of the eight-byte document. The key press goes to the text
            ' column, and the "A" becomes 41 added at the end.
            mEditor.SelectionManager.Select(8, 0)
            mEditor.RightEditor.ProcessKeyPress(New KeyPressEventArgs("A"c))
            Assert.Equal(New Byte() {&HFF, &HFF, 1, 2, 3, 4, &HFF, 5, &H41}, Bytes())
        End Sub

        <Fact>
        Public Sub UndoOfAReplacementPutsBackTheReplacedBytes()
            Dim dlg = Bridalio.Hardware.HexEditorFindReplaceForm.GetInstance(mEditor)
            dlg.Show()
            Try
                dlg.txtSearch.Text = "02 03"
                dlg.txtReplaceWith.Text = "AA BB"
                WhenShown(Of BxForm)(Sub(box) box.AcceptButton.PerformClick(), Application.ProductName)
                dlg.btnReplaceAll.PerformClick()
            Finally
                dlg.Close()
            End Try
            Assert.Equal(New Byte() {&HFF, &HFF, 1, &HAA, &HBB, 4, &HFF, 5}, Bytes())
            ' A single Undo must undo the whole Replace All, so 02 03 come back at offsets 3 and
            ' 4.
            mEditor.Undo()
            Assert.Equal(New Byte() {&HFF, &HFF, 1, 2, 3, 4, &HFF, 5}, Bytes())
        End Sub

        ' Over 10 MiB the deleted bytes are not kept: the user is told so, and no undo is offered.
        <Fact>
        Public Sub DeletingALargeSelectionAsksAndOffersNoUndo()
            BxFileChangeObserver.StartFileOperation()
            File.WriteAllBytes(mPath, New Byte(10485761) {})
            mEditor.Load(mPath)
            ' Selects every one of the 10485762 bytes, two over 10 MiB. After Delete is answered
            ' Yes, the document is empty and nothing can be undone.
            mEditor.SelectionManager.Select(0, 10485762)
            Dim asked As Boolean = False
            WhenShown(Of Form)(Sub(box)
                                   asked = True
                                   box.DialogResult = DialogResult.Yes
                               End Sub, Application.ProductName)
            mEditor.SendCmdKey(Keys.Delete)
            Assert.True(asked)
            Assert.Equal(0L, mEditor.Document.ByteCount)
            Assert.False(mEditor.CanUndo)
        End Sub

        <Fact>
        Public Sub LoadingAMissingBinaryFileSaysSo()
            ' Hidden, so the message box is the one shown window that is answered.
            mForm.Hide()
            Dim shown As Boolean = False
            WhenShown(Of Form)(Sub(box)
                                   shown = True
                                   box.DialogResult = DialogResult.OK
                               End Sub)
            ' Opening a file that does not exist must bring up a box, which shown records.
            mEditor.Open(mPath & ".missing", HexFileFormat.Binary)
            Assert.True(shown)
        End Sub

        ' Saved as S-records, the file is loaded again in that format, and its bytes become the
        ' original ones in place of those of the binary file loaded before.
        <Fact>
        Public Sub SavingAsSRecordsMakesTheSavedBytesTheOriginal()
            mEditor.SelectionManager.Select(2, 0)
            ' Overwrites 01 at offset 2 with AA before saving.
            Type("AA")
            Dim target As String = mPath & ".s19"
            mEditor.Save(target)
            ' Messages are pumped until the editor is enabled again, which the test takes as the
            ' end of the save.
            WaitUntil(Function() mEditor.Enabled)
            Dim original(7) As Byte
            ' Reads eight bytes of the original data. They must now be the saved bytes, with AA,
            ' not the 01 of the binary file loaded before.
            mEditor.Document.ReadFromOriginal(original, 0, 0, original.Length)
            Assert.Equal(New Byte() {&HFF, &HFF, &HAA, 2, 3, 4, &HFF, 5}, original)
            File.Delete(target)
        End Sub

        <Fact>
        Public Sub CopiesFormattedTextAndSaves()
            mEditor.SelectionManager.Select(2, 2)
            ' The clipboard text must hold the two selected bytes as "01 02".
            mEditor.CopyFormated()
            Assert.Contains("01 02", Clipboard.GetText())
            mEditor.SelectionManager.Select(0, 1)
            ' Overwrites the FF at offset 0 with 00. The saved file must hold the edited bytes.
            Type("00")
            Dim target As String = mPath & ".bin"
            mEditor.Save(target)
            WaitUntil(Function() mEditor.Enabled)
            Assert.Equal(New Byte() {0, &HFF, 1, 2, 3, 4, &HFF, 5}, File.ReadAllBytes(target))
            File.Delete(target)
        End Sub
    End Class
End Namespace
