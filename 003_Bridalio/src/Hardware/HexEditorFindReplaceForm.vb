' Implements one shared find-and-replace dialog for a hex editor control, searching as text or as
' a byte pattern within the whole document or the current selection. GetInstance creates the form
' once and points it at the current editor, and each option change calls NewSearchBegin so the
' next search reads fresh bounds. Find and Replace both build options from the controls, let
' InitFindReplace set the range and start offset on a lazily created ByteSearcher, and show hits
' as selections in the editor. Replace tests the current selection against the pattern, edits the
' document, then searches again, looping for replace-all until the results wrap past the first
' hit.
Imports Bridalio.Windows.Forms
Imports Bridalio.Shared

Imports Bridalio.Localizer

Namespace Hardware
Public Class HexEditorFindReplaceForm
    Implements ILanguageObserver

    ''' <summary>
    ''' The single dialog instance handed out by GetInstance; the constructor is private, so this is
    ''' the only way to obtain one.
    ''' </summary>
    Private Shared mHexEditorSearchAndReplace As HexEditorFindReplaceForm
    ''' <summary>
    ''' Editor the dialog currently works on; shared, and replaced on every GetInstance call.
    ''' </summary>
    Private Shared mHexEditor As BxHexeditor

    ''' <summary>
    ''' Created on first use by InitFindReplace; SetArray rebinds it to the current editor's
    ''' document before each search.
    ''' </summary>
    Private FindReplace As Bridalio.Hardware.ByteSearcher
    ''' <summary>
    ''' Counts replacements made by Replace; only ReplaceAll resets it to zero before use.
    ''' </summary>
    Private mReplaceCount As Int32

    ''' <summary>
    ''' A FirstFindPos of -1 marks a fresh search, which makes InitFindReplace take the selection
    ''' bounds again in selection mode.
    ''' </summary>
    Friend Sub NewSearchBegin()
        If Not FindReplace Is Nothing Then
            FindReplace.FirstFindPos = -1
        End If
    End Sub

    Private Sub New()


        Call Me.InitializeComponent()
        ' Registers the form so LanguageChanged updates its title when the language switches.
        StringProvider.AddLanguageObserver(Me)
   
    End Sub
    Public Shared Function GetInstance(ByVal HexEditorControl As BxHexeditor) As HexEditorFindReplaceForm
        If mHexEditorSearchAndReplace Is Nothing Then
            mHexEditorSearchAndReplace = New HexEditorFindReplaceForm
        End If
        ' Switching to a different editor discards the running search, because its positions
        ' belong to the old document.
        If Not mHexEditor Is HexEditorControl Then mHexEditorSearchAndReplace.NewSearchBegin()
        mHexEditor = HexEditorControl
        ' Replacing is offered only when there is an editor and it is writable; a Nothing editor
        ' disables both replace buttons.
        mHexEditorSearchAndReplace.btnReplace.Enabled = Not HexEditorControl Is Nothing AndAlso Not HexEditorControl.Readonly
        mHexEditorSearchAndReplace.btnReplaceAll.Enabled = mHexEditorSearchAndReplace.btnReplace.Enabled
        Return mHexEditorSearchAndReplace
    End Function

 
    Friend Property SearchText() As String
        Get
            Return txtSearch.Text
        End Get
        Set(ByVal value As String)
            txtSearch.Text = value
        End Set
    End Property

    Friend Property ReplaceText() As String
        Get
            Return txtReplaceWith.Text
        End Get
        Set(ByVal value As String)
            txtReplaceWith.Text = value
        End Set
    End Property

    Friend Sub HexeditorCaretMove()
        ' A bare caret move with nothing selected starts a new search, so the next Find begins
        ' from the caret instead of continuing the old range.
        If Not (FindReplace Is Nothing) AndAlso mHexEditor.SelectionManager.SelectionLengthOffsetBased = 0 Then
            NewSearchBegin()
        End If
    End Sub

    Private Sub R_SearchWithinAnsiCode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbnSearchWithinAnsiCode.CheckedChanged
        ' Case folding applies only to text searches; switching to binary clears the box so
        ' GetOptions reports a case-sensitive search.
        Me.chkIgnoreCase.Enabled = Me.rbnSearchWithinAnsiCode.Checked
        If Me.rbnSearchWithinBinaryCode.Checked Then
            Me.chkIgnoreCase.Checked = False
        End If
        NewSearchBegin()
    End Sub

    Private Sub B_Search_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Me.Find(True, True)
    End Sub

    Private Sub B_Close_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub T_Search_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.Find(True, True)
        End If
    End Sub

    Private Sub T_Search_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        NewSearchBegin()
    End Sub

    Private Sub C_IgnoreCase_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIgnoreCase.CheckedChanged
        NewSearchBegin()
    End Sub

    Private Sub T_ReplaceWith_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReplaceWith.TextChanged
        NewSearchBegin()
    End Sub

    ''' <summary>
    ''' Prepares the searcher and returns the offset where the next search starts, wrapping to the
    ''' other end of the range when the selection touches its edge.
    ''' </summary>
    Private Function InitFindReplace(ByVal opt As BxFindReplaceOptions) As Int64
        If FindReplace Is Nothing Then
            FindReplace = New Bridalio.Hardware.ByteSearcher(mHexEditor.Document)
        End If
        ' In selection mode the bounds are read only while FirstFindPos is -1, so later searches
        ' keep the original range even after the selection has moved onto a hit.
        If (opt.SearchLocation = SearchLocations.Selection) Then
            'search within selected text only
            If (FindReplace.FirstFindPos = -1) Then 'Search beginning with the first find
                FindReplace.ArrayBegin = mHexEditor.SelectionManager.SelectedSpanOffsetBased.First
                FindReplace.ArrayEnd = mHexEditor.SelectionManager.SelectedSpanOffsetBased.Last
            End If
        Else 'Search in whole document
            FindReplace.ArrayBegin = 0
            ' Example: a 100-byte document gives the range 0 to 99.
            FindReplace.ArrayEnd = mHexEditor.Document.ByteCount - 1
        End If

        FindReplace.SetArray(mHexEditor.Document)

        Dim WorkOffset As Int64
        If Not opt.SearchUp Then
            'Normal Search
            WorkOffset = mHexEditor.SelectionManager.SelectedSpanOffsetBased.Last + 1
            If WorkOffset < 0 Then
                WorkOffset = FindReplace.ArrayBegin
            End If
            If WorkOffset > FindReplace.ArrayEnd Then
                WorkOffset = FindReplace.ArrayBegin
            End If
        Else
            'Search Up
            WorkOffset = mHexEditor.SelectionManager.SelectedSpanOffsetBased.First - 1
            If WorkOffset < FindReplace.ArrayBegin Then
                WorkOffset = FindReplace.ArrayEnd
            End If
        End If
        Return WorkOffset
    End Function

    Private Function Find(ByVal UserMsg As Boolean, ByVal ChangeSelection As Boolean) As BxFindReplaceResult


        Dim Options = Me.GetOptions()
        ' Callers decide whether a hit is selected; GetOptions itself always returns True here.
        Options.ChangeSelection = ChangeSelection


        Dim WorkOffset = Me.InitFindReplace(Options)


        'Search
        If String.IsNullOrEmpty(Options.SearchPattern) Then
            ' An empty pattern returns Successless, not Nothing, so callers can tell it apart from
            ' a search that found nothing.
            Return BxFindReplaceResult.Successless
        Else
            If WorkOffset > Int32.MaxValue Then
                Throw New Exception("Find Offset > Integer.Maxvalue!")
            End If
            ' A Nothing result means no hit; messages appear only when UserMsg is set.
            Dim result = FindReplace.Find(Options, WorkOffset)
            If Not result Is Nothing Then
                If Options.ChangeSelection Then
                    Me.ShowResultInHexEditor(result, Options)
                End If
                If result.Rounded And UserMsg Then BxMsgBox.ShowDialog(StringProvider.Strings.SearchReplaceAndFilter.SearchRounded)
            Else
                If UserMsg Then BxMsgBox.ShowDialog(StringProvider.Strings.SearchReplaceAndFilter.SearchNotFound)
            End If
            Return result
        End If

    End Function

    ''' <summary>
    ''' Replaces the match in the current selection, if any, then searches for the next hit; with
    ''' ReplaceAll it repeats until no hit remains or the search has wrapped back to the first hit.
    ''' </summary>
    Private Function Replace(ByVal UserMsg As Boolean, ByVal ChangeSelection As Boolean, ByVal ReplaceAll As Boolean) As BxFindReplaceResult
        Dim isMatch = False
        mHexEditor.BeginUpdate()
        Dim Options = Me.GetOptions
        Options.ChangeSelection = ChangeSelection

        Me.InitFindReplace(Options)


        Dim replaceBytes() As Byte = ByteSearcher.GetByteArrayFromSearchPattern(Options.ReplacePattern, Options)
        ' Keeps the replacement in pattern order, because the little-endian path below writes it
        ' byte by byte and must not use the swapped copy.
        Dim repPatternOriginal(replaceBytes.Length - 1) As Byte
        Array.Copy(replaceBytes, repPatternOriginal, replaceBytes.Length)
        If Options.BytesPerWord > 1 AndAlso Options.ByteOrder = BxTypes.BxByteOrder.LittleEndian Then
            ArraySwap.Swap(replaceBytes, Options.BytesPerWord)
        End If

        'Search; a replace pattern that is no byte string replaces nothing
        If String.IsNullOrEmpty(Options.SearchPattern) OrElse (replaceBytes.Length = 0 AndAlso Options.ReplacePattern <> "") Then
            mHexEditor.EndUpdate()
            Return BxFindReplaceResult.Successless
        Else
            Dim result As BxFindReplaceResult
            Dim firstOffset As Long = -1
            Dim wrapped As Boolean = False
            Do

                Dim findBytes() As Byte = ByteSearcher.GetByteArrayFromSearchPattern(Options.SearchPattern, Options)
                Dim deltaIndex As Long

                'If found, then replace
                If mHexEditor.SelectionManager.SelectionLengthOffsetBased >= findBytes.Length Then
                    ' The selection is compared in pattern order, so for little-endian words it is
                    ' swapped the same way the pattern was.
                    Dim docExactBytes() As Byte = mHexEditor.SelectionManager.SelectedBytes
                    If Options.BytesPerWord > 1 AndAlso Options.ByteOrder = BxTypes.BxByteOrder.LittleEndian Then
                        ArraySwap.Swap(docExactBytes, Options.BytesPerWord)
                    End If
                    Dim notmatch As Boolean
                    Dim findBytesIdx As Integer = 0
                    Dim docidx As Int64 = 0

                    isMatch = True
                    ' Naive scan: on a mismatch docidx is moved back by the matched count so the
                    ' next attempt starts one byte after the previous start.
                    For docidx = 0 To docExactBytes.Length - 1
                        notmatch = False
                        If docExactBytes(docidx) <> findBytes(findBytesIdx) Then
                            If Not Options.SearchCaseSensitive Then 'Case insensitive??
                                ' Case folding only lets an uppercase pattern byte A to Z (65 to
                                ' 90) match the byte 32 higher; e.g. pattern 65 matches document
                                ' 97, but a lowercase pattern byte matches only itself.
                                If Not (findBytes(findBytesIdx) >= 65 And findBytes(findBytesIdx) <= 90 AndAlso _
                                    docExactBytes(docidx) = findBytes(findBytesIdx) + &H20S) Then
                                    notmatch = True
                                End If
                            Else
                                notmatch = True
                            End If
                        End If

                        If Not notmatch Then
                            findBytesIdx += 1
                            If findBytesIdx = findBytes.Length Then
                                Exit For
                            End If
                            Continue For
                        ElseIf docidx >= docExactBytes.Length - findBytes.Length Then
                            'Ende des Dokuments erreicht
                            isMatch = False
                            Exit For
                        Else
                            ' The next try starts one byte after where this one began.
                            docidx -= findBytesIdx
                            findBytesIdx = 0
                        End If
                    Next
                    ' Start of the match within the selection; e.g. a two-byte match at selection
                    ' bytes 1 and 2 exits with docidx 2 and findBytesIdx 2, giving 1.
                    deltaIndex = (docidx - findBytesIdx + 1)

                    'If all bytes to replace are in selection then replace
                End If


                If isMatch Then
                    If Options.BytesPerWord = 1 OrElse Options.ByteOrder = BxTypes.BxByteOrder.BigEndian Then
                        ' Swaps the found bytes for the full replacement, so the document length
                        ' changes when the two differ in length.
                        mHexEditor.Document.Edit(mHexEditor.SelectionManager.SelectionStartOffsetBased + deltaIndex, findBytes.Length, replaceBytes, 0, repPatternOriginal.Length)
                    Else
                        ' Writes the original pattern into the document's little-endian layout
                        ' from the last byte of a word downward; with two bytes per word and
                        ' deltaIndex 0 the bytes go to start+1, start+0, then start+3, start+2.
                        ' Each edit replaces one byte with one, so this path overwrites as many
                        ' bytes as the replacement has.
                        Dim byteofs As Integer = CInt((Options.BytesPerWord - 1 - deltaIndex) Mod Options.BytesPerWord)
                        Dim wordIndex As Long = mHexEditor.SelectionManager.SelectionStartOffsetBased
                        For j As Integer = 0 To repPatternOriginal.Length - 1
                            mHexEditor.Document.Edit(wordIndex + byteofs, 1, repPatternOriginal, j, 1)
                            If byteofs = 0 Then
                                wordIndex += Options.BytesPerWord
                                byteofs = Options.BytesPerWord - 1
                            Else
                                byteofs -= 1
                            End If
                        Next
                    End If

                    mReplaceCount += 1
                    ' Re-reads the document after the edit, since its length and the
                    ' whole-document end may have changed.
                    Me.InitFindReplace(Options)
                End If

                'Search for again; selection changed if one was replaced
                result = Me.Find(False, ChangeSelection)
                If Not result Is Nothing Then
                    ' Selecting the hit is what the next pass compares against the pattern, so
                    ' replace-all, which passes ChangeSelection False to Find, still moves the
                    ' selection here.
                    ShowResultInHexEditor(result, Options)
                    ' Example: hits at 40, 60, 80, then a wrapped hit at 10 sets wrapped; the loop
                    ' ends when a later hit reaches 40 or more.
                    If firstOffset = -1 Then
                        firstOffset = result.Offset
                    ElseIf result.Rounded Then
                        wrapped = True
                    End If
                End If


            Loop While ReplaceAll And Not result Is Nothing AndAlso Not (wrapped AndAlso result.Offset >= firstOffset)

            ' Balances the BeginUpdate at the top of Replace; the early return above balances it
            ' as well.
            mHexEditor.EndUpdate()
            If UserMsg Then
                mHexEditor.Invalidate()
                If result Is Nothing Then
                    BxMsgBox.ShowDialog(StringProvider.Strings.SearchReplaceAndFilter.SearchNotFound)
                End If
            End If
            Return result
        End If

    End Function

    Private Sub ReplaceAll()
        mReplaceCount = 0
        ' Runs without per-hit messages or selection by Find, and reports a single total
        ' afterwards.
        Replace(False, False, True)
        mHexEditor.Invalidate()
        If mReplaceCount = 0 Then
            BxMsgBox.ShowDialog(StringProvider.Strings.SearchReplaceAndFilter.SearchNotFound)
        Else
            BxMsgBox.ShowDialog(String.Format(StringProvider.Strings.SearchReplaceAndFilter.SearchReplacedXTimes, mReplaceCount.ToString()))
        End If
    End Sub


    Private Sub ShowResultInHexEditor(ByVal result As BxFindReplaceResult, ByVal options As BxFindReplaceOptions)
        ' Only successful results change the selection; other results are ignored.
        If result.Success Then
            mHexEditor.BeginUpdate()
            'Save caret position, length
            Dim canc = mHexEditor.Caret.ClientBounds
            Dim cp = mHexEditor.Caret.Position
            Dim cpo = mHexEditor.Caret.Offset
            Dim cpa = mHexEditor.Caret.Address

            Dim Address As Integer = mHexEditor.OffsetToAddress(result.Offset)

            'Calc insert tab offset
            Dim InsertTabOffset As Integer = 0
            ' One extra byte is counted when the hit starts off a big-endian word boundary, or on
            ' a little-endian one, so the rounded-up word count still covers the whole hit.
            Select Case options.ByteOrder
                Case BxTypes.BxByteOrder.BigEndian
                    If result.Offset Mod (mHexEditor.BytesPerWord) <> 0 Then
                        InsertTabOffset = 1
                    End If
                Case BxTypes.BxByteOrder.LittleEndian
                    If result.Offset Mod (mHexEditor.BytesPerWord) = 0 Then
                        InsertTabOffset = 1
                    End If
            End Select

            ' Example: two bytes per word, big-endian, offset 5 and a result text of length 3
            ' gives ceiling of 4 / 2, which is 2 words.
            Dim SelectionWordCount = CInt(Math.Ceiling((result.Text.Length + InsertTabOffset) / mHexEditor.BytesPerWord))
            mHexEditor.SelectionManager.Select(Address, SelectionWordCount)
            ' Re-applies the caret at its offset after the new selection, then scrolls it into
            ' view.
            mHexEditor.FocusedEditor.SetCaret(mHexEditor.Caret.Offset)
            mHexEditor.ForceCaretVisibility(BxVerticalAlignment.DontCare)

            Dim canc2 = mHexEditor.Caret.ClientBounds
            Dim cp2 = mHexEditor.Caret.Position
            Dim cpo2 = mHexEditor.Caret.Offset
            Dim cpa2 = mHexEditor.Caret.Address
            mHexEditor.EndUpdate()
        End If

    End Sub

    ''' <summary>
    ''' Closing by the user only hides the form, so the shared instance stays usable for the next
    ''' GetInstance call.
    ''' </summary>
    Private Sub HexEditorFindReplaceForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            Me.Hide()
            e.Cancel = True
        End If
    End Sub

    Private Sub C_SearchWithinSelection_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSearchWithinSelection.CheckedChanged
        Me.NewSearchBegin()
    End Sub

    Private Sub C_SearchUp_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSearchUp.CheckedChanged
        Me.NewSearchBegin()
    End Sub

    ''' <summary>
    ''' Builds a fresh options object from the dialog controls on every call, so each search
    ''' reflects the current settings.
    ''' </summary>
    Private Function GetOptions() As BxFindReplaceOptions
        Dim opt = New BxFindReplaceOptions
        If Me.rbnSearchWithinBinaryCode.Checked Then
            opt.FindReplaceMethod = SearchAlgorithm.Binary
        Else
            opt.FindReplaceMethod = SearchAlgorithm.FullText
        End If
        opt.SearchCaseSensitive = Not Me.chkIgnoreCase.Checked
        opt.SearchPattern = txtSearch.Text
        opt.ReplacePattern = txtReplaceWith.Text
        If Me.chkSearchWithinSelection.Checked Then
            opt.SearchLocation = SearchLocations.Selection
        Else
            opt.SearchLocation = SearchLocations.Normal
        End If


        opt.SearchUp = chkSearchUp.Checked

        opt.ChangeSelection = True


        ' Word size and byte order come from the editor, so pattern swapping and replacement match
        ' how the document is shown.
        opt.BytesPerWord = mHexEditor.BytesPerWord
        opt.ByteOrder = mHexEditor.ByteOrder

        Return opt
    End Function

#Region "Replace functions"

    Private Sub B_Replace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        ' A single replace with messages and with the hit selected, so the next click replaces
        ' that hit.
        Me.Replace(True, True, False)
    End Sub

    Private Sub B_ReplaceAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReplaceAll.Click
        Me.ReplaceAll()
    End Sub

#End Region

    Private Sub Label4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub

    Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
        ' Only the title is updated when the language changes.
        Me.Text = StringProvider.Strings.SearchReplaceAndFilter.SearchAndReplace
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
End Namespace
