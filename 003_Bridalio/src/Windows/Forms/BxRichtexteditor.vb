' A rich-text editing control that wraps a rich text box with a formatting toolbar, an edit
' context menu, find and replace, and page printing, and exposes it through the IEditor and
' ISupportTextSearch interfaces. A snapshot of the text taken at each load or save is compared
' with the current text on every text change; the result drives the modified flag and its
' IsModifiedChanged event. Every load and save is bracketed by StartFileOperation and
' EndFileOperation on BxFileChangeObserver, with the end call in a Finally block. Searches run on
' a copy of the text inside a BxTextSearcher, and the result is mapped back onto the box's
' selection.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports Bridalio.Shared

Namespace Windows.Forms
    <ComVisible(True)> Public Class BxRichtexteditor
        Implements IEditor, ISupportTextSearch

        ''' <summary>
        ''' Fills the two toolbar combo boxes and wires their handlers. Both a list selection and
        ''' the Enter key apply the typed value, so entries not in the list still work.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()


            'optimierte Schriftgroessen fuer eingeben
            FontSizeCombobox.Combobox.BeginUpdate()
            FontSizeCombobox.Combobox.Items.Clear()
            ' Sizes are held as strings and parsed again when applied, so a size the user types,
            ' such as 13, is handled the same way as one picked from the list.
            FontSizeCombobox.Combobox.Items.AddRange(New String() {"8", "9", "10", "11", "12", "14", "18", "20", "22", "24", "28", "32", "48", "72"})
            FontSizeCombobox.Combobox.EndUpdate()
            AddHandler FontSizeCombobox.Combobox.SelectedIndexChanged, AddressOf SelectedFontSizeChanged
            AddHandler FontSizeCombobox.Combobox.KeyUp, AddressOf FontSizeComboboxKeyUp

            'scan all fonts
            Dim availableFonts As FontFamily()
            Using g = CreateGraphics()
                ' Clone gives this constructor its own copy of the installed families array to
                ' walk through.
                availableFonts = CType(FontFamily.Families.Clone(), FontFamily())
            End Using

            'add font which support all styles to the combobox
            FontCombobox.Combobox.BeginUpdate()
            For Each family In availableFonts
                ' A family is listed only if it offers all five styles, so toggling bold, italic,
                ' underline or strikeout on a listed font can't ask for a missing style.
                If family.IsStyleAvailable(FontStyle.Regular) _
                AndAlso family.IsStyleAvailable(FontStyle.Bold) _
                AndAlso family.IsStyleAvailable(FontStyle.Italic) _
                AndAlso family.IsStyleAvailable(FontStyle.Strikeout) _
                AndAlso family.IsStyleAvailable(FontStyle.Underline) Then
                    FontCombobox.Combobox.Items.Add(family.Name)
                End If
            Next
            FontCombobox.Combobox.EndUpdate()
            AddHandler FontCombobox.Combobox.SelectedIndexChanged, AddressOf SelectedFontFamilyChanged
            AddHandler FontCombobox.Combobox.KeyUp, AddressOf FontComboxKeyUp
        End Sub

#Region " Event "

        Public Event FileNameChanged As EventHandler
        ''' <summary>
        ''' Kept private and exposed only as IEditor.TextChanged, so callers receive it only through
        ''' the interface.
        ''' </summary>
        Private Event internTextChanged As EventHandler Implements IEditor.TextChanged
        Public Event IsModifiedChanged As EventHandler Implements IEditor.IsModifiedChanged
        Public Event CaretMoved As EventHandler

#End Region

#Region " Properties "

        ''' <summary>
        ''' Passes straight through to the format toolbar, letting the host give the toolbar the
        ''' same look as its other bars.
        ''' </summary>
        Public Property Renderer() As SOLNOZO.SandBar.IToolBarRenderer
            Get
                Return FormatToolBar.Renderer
            End Get
            Set(value As SOLNOZO.SandBar.IToolBarRenderer)
                FormatToolBar.Renderer = value
            End Set
        End Property

        Public ReadOnly Property TextLength() As Integer
            Get
                Return EditorTextBox.TextLength
            End Get
        End Property

        ''' <summary>
        ''' Setting the text raises the box's TextChanged, so the modified flag is then recomputed
        ''' against the last loaded or saved text.
        ''' </summary>
        Public Property Text() As String Implements IEditor.Text
            Get
                Return EditorTextBox.Text
            End Get
            Set(value As String)
                EditorTextBox.Text = value
            End Set
        End Property

        Public Property SelectedText() As String Implements IEditor.SelectedText
            Get
                Return EditorTextBox.SelectedText
            End Get
            Set(value As String)
                EditorTextBox.SelectedText = value
            End Set
        End Property

        Public Property SelectionFont() As Font
            Get
                Return EditorTextBox.SelectionFont
            End Get
            Set(value As Font)
                EditorTextBox.SelectionFont = value
            End Set
        End Property

        Public Property SelectionColor() As Color
            Get
                Return EditorTextBox.SelectionColor
            End Get
            Set(value As Color)
                EditorTextBox.SelectionColor = value
            End Set
        End Property

        ''' <summary>
        ''' Shared by every instance, so a color picked in one editor becomes the one-click color of
        ''' the color buttons in all editors.
        ''' </summary>
        Private Shared LastSelectedForecolor As Color = SystemColors.WindowText
        Private Shared LastSelectedBackcolor As Color = SystemColors.Window

        ''' <summary>
        ''' Zero-based column of the caret within its line. For the text "ab", a line break, then
        ''' "cd", with the caret at 4: the line is 1, that line starts at 3, so the column is 1.
        ''' </summary>
        Public ReadOnly Property Column() As Long
            Get
                Dim line As Integer = EditorTextBox.GetLineFromCharIndex(CInt(Me.Offset))
                Dim charIndex As Integer = EditorTextBox.GetFirstCharIndexFromLine(line)
                Return Me.Offset - charIndex
            End Get
        End Property


        ''' <summary>
        ''' Zero-based line index of the caret. CInt throws OverflowException if the offset ever
        ''' goes past Integer.MaxValue.
        ''' </summary>
        Public ReadOnly Property Line() As Long
            Get
                Return EditorTextBox.GetLineFromCharIndex(CInt(Me.Offset))
            End Get
        End Property

        ''' <summary>
        ''' The caret position is the start of the selection, so with text selected it marks the
        ''' selection's first character.
        ''' </summary>
        Public ReadOnly Property Offset() As Long
            Get
                Return EditorTextBox.SelectionStart
            End Get
        End Property

        Public ReadOnly Property IsModified() As Boolean Implements IEditor.IsModified
            Get
                Return mModified
            End Get
        End Property

        ''' <summary>
        ''' Text as last loaded or saved. TextChanged compares against it, so undoing edits back to
        ''' this text clears the modified flag again.
        ''' </summary>
        Private mOriginalText As String = ""
        Private mModified As Boolean
        ''' <summary>
        ''' Stays Nothing until a load or save succeeds. Reload checks for this and does nothing
        ''' without a name.
        ''' </summary>
        Private mFilename As String

        Public ReadOnly Property FileName() As String Implements IEditor.FileName
            Get
                Return mFilename
            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' A missing file only shows a message box and returns, leaving the content, file name and
        ''' flag unchanged. A null name throws before any check.
        ''' </summary>
        Public Sub Load(ByVal filename As String) Implements IEditor.Load

            If filename Is Nothing Then Throw New ArgumentNullException("filename")

            If Not IO.File.Exists(filename) Then
                MsgBox("unable to open """ & filename & """", MsgBoxStyle.Critical, My.Application.Info.ProductName)
                Exit Sub
            End If

            ' The matching EndFileOperation is in the Finally block, so it runs even when both
            ' load attempts throw.
            BxFileChangeObserver.StartFileOperation()
            Try

            Try
                ' This overload reads rich text and throws on content that is not valid RTF. The
                ' Catch then reads the same file again as plain text.
                EditorTextBox.LoadFile(filename)
            Catch ex As Exception
                EditorTextBox.LoadFile(filename, RichTextBoxStreamType.PlainText)
            End Try

            ' Loading has already raised TextChanged against the old snapshot, which may have set
            ' the flag. Taking the new snapshot first and then clearing the flag leaves a freshly
            ' loaded document unmodified.
            mOriginalText = EditorTextBox.Text
            mFilename = filename
            SetModifiedFlag(False)

            Finally
                BxFileChangeObserver.EndFileOperation(Me)
            End Try

        End Sub

        ''' <summary>
        ''' Unlike Load, there is no existence check and no plain-text fallback. Any failure
        ''' propagates to the caller after EndFileOperation has run.
        ''' </summary>
        Public Sub LoadFile(ByVal filename As String, ByVal format As RichTextBoxStreamType)

            BxFileChangeObserver.StartFileOperation()
            Try

            EditorTextBox.LoadFile(filename, format)

            mOriginalText = EditorTextBox.Text
            mFilename = filename
            SetModifiedFlag(False)

            Finally
                BxFileChangeObserver.EndFileOperation(Me)
            End Try

        End Sub


        ''' <summary>
        ''' Only after SaveFile succeeds are the snapshot, name and flag updated. If writing throws,
        ''' the document stays marked modified under its old name.
        ''' </summary>
        Public Sub Save(ByVal filename As String) Implements IEditor.Save

            BxFileChangeObserver.StartFileOperation()
            Try

            ' The one-argument SaveFile writes rich text format.
            EditorTextBox.SaveFile(filename)
            mOriginalText = EditorTextBox.Text
            mFilename = filename
            SetModifiedFlag(False)

            Finally
                BxFileChangeObserver.EndFileOperation(Me)
            End Try

        End Sub

#End Region


#Region " Implementation "

        ''' <summary>
        ''' SelectedIndexChanged fires only when an item is picked, so Enter is needed to apply a
        ''' size that was typed in.
        ''' </summary>
        Private Sub FontSizeComboboxKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                SelectedFontSizeChanged(sender, EventArgs.Empty)
            End If
        End Sub

        Private Sub SelectedFontSizeChanged(ByVal sender As Object, ByVal e As EventArgs)

            Dim fontsize As Integer

            ' Text that is not a whole number, such as 10.5 or an empty box, is ignored, and the
            ' selection keeps its font size.
            If Integer.TryParse(FontSizeCombobox.Combobox.Text, fontsize) Then
                EditorTextBox.SetSelectedFontSize(fontsize)
            End If

        End Sub

        Private Sub FontComboxKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                SelectedFontFamilyChanged(sender, EventArgs.Empty)
                EditorTextBox.Focus()
            End If
        End Sub

        Private Sub SelectedFontFamilyChanged(ByVal sender As Object, ByVal e As EventArgs)
            'fontfamily of the selected text
            Dim fontfamily As FontFamily

            'get fontfamily
            Try
                ' The FontFamily constructor throws ArgumentException for a name that is not
                ' installed. The handler then returns without touching the selection.
                fontfamily = New FontFamily(FontCombobox.Combobox.Text)
            Catch ex As ArgumentException
                Exit Sub
            End Try

            EditorTextBox.SetSelectedTextFamily(fontfamily)

        End Sub

        Private Sub EditorTextBox_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles EditorTextBox.SelectionChanged

            RaiseEvent CaretMoved(Me, e)

        End Sub

        ''' <summary>
        ''' Both branches go through SetModifiedFlag, which raises IsModifiedChanged only when the
        ''' state actually flips, so typing does not raise it on every keystroke.
        ''' </summary>
        Private Sub EditorTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles EditorTextBox.TextChanged

            If Not EditorTextBox.Text = mOriginalText Then
                Me.SetModifiedFlag(True)
            Else
                Me.SetModifiedFlag(False)
            End If

            ' Raised on every change, after the modified flag has been brought up to date, so
            ' listeners already see the new IsModified value.
            RaiseEvent internTextChanged(Me, e)

        End Sub


#Region " Suche und Ersetzen "

        Public Function Find(ByVal options As BxFindReplaceOptions) As BxFindReplaceResult Implements ISupportTextSearch.Find
            ' A downward search starts behind the current selection, so the match already selected
            ' isn't found again. With a selection at 10 and length 3, searching down starts at 13
            ' and searching up starts at 10.
            Return Find(options, CInt(IIf(options.SearchUp, EditorTextBox.SelectionStart, EditorTextBox.SelectionStart + EditorTextBox.SelectionLength)))
        End Function

        Public Function Find(ByVal options As BxFindReplaceOptions, ByVal offset As Long) As BxFindReplaceResult Implements ISupportTextSearch.Find

            ' The searcher gets a fresh copy of the current text on each call, so edits made since
            ' the last search are taken into account.
            genericTextSearcher.Text = EditorTextBox.Text

            Dim searchResult As BxFindReplaceResult = genericTextSearcher.Find(options, offset)

            If searchResult.Success Then

                If options.ChangeSelection Then

                    ' Select takes Integer positions while the searcher reports a Long, so the
                    ' offset is checked before it is narrowed.
                    If searchResult.Offset > Integer.MaxValue Then
                        Throw New Exception("searchResult.Offset > Integer.MaxValue")
                    End If

                    EditorTextBox.Select(CInt(searchResult.Offset), searchResult.Text.Length)

                End If

            End If

            Return searchResult

        End Function

        Public Function Replace(ByVal options As BxFindReplaceOptions, ByVal offset As Long) As BxFindReplaceResult

            'replace the current selection if it matches the regex
            Dim searchregex As System.Text.RegularExpressions.Regex = BxTextSearcher.GetRegEx(options)

            ' A match anywhere inside the selection is enough. Every match within the selected
            ' text is then replaced, not only the whole selection.
            If searchregex.IsMatch(EditorTextBox.SelectedText) Then

                Dim replacepattern As String = BxTextSearcher.GetRegExReplacePattern(options)

                'replace selection
                Dim replacedstring As String = searchregex.Replace(EditorTextBox.SelectedText, replacepattern)

                ' Assigning the selected text leaves the caret right after the inserted text. The
                ' next offset therefore steps back over the replacement when searching up, and
                ' starts behind it when searching down. For "foo" at 10 replaced by "barbaz", the
                ' caret is at 16, so up starts at 10 and down at 16.
                EditorTextBox.SelectedText = replacedstring

                'search new start= beginn of replacement
                offset = CInt(IIf(options.SearchUp, EditorTextBox.SelectionStart - replacedstring.Length, EditorTextBox.SelectionStart))
            End If

            Return Find(options, offset)

        End Function

        ''' <summary>
        ''' Adapts the interface's Integer offset to the public Long overload, so both routes share
        ''' one implementation.
        ''' </summary>
        Private Function Replace2(ByVal options As BxFindReplaceOptions, ByVal offset As Integer) As BxFindReplaceResult Implements ISupportTextSearch.Replace
            Return Replace(options, offset)
        End Function

        Public Function ReplaceAll(ByVal options As BxFindReplaceOptions) As Integer Implements ISupportTextSearch.ReplaceAll

            ' The searcher counts the matches on its own copy of the text, while the loop below
            ' finds them again in the box. Both work on the same text as it stands before the
            ' first replacement.
            genericTextSearcher.Text = EditorTextBox.Text

            ReplaceAll = genericTextSearcher.ReplaceAll(options)

            ' The searcher gives the count. The box itself replaces each match through the
            ' selection, the last one first so the offsets of the others stay valid, which keeps
            ' the formatting of the rest of the document. Each replacement raises TextChanged, so
            ' the modified flag is updated against the saved text.
            Dim replacepattern As String = BxTextSearcher.GetRegExReplacePattern(options)
            For Each m In BxTextSearcher.GetRegEx(options).Matches(EditorTextBox.Text).Cast(Of System.Text.RegularExpressions.Match)().OrderByDescending(Function(x) x.Index)
                EditorTextBox.Select(m.Index, m.Length)
                EditorTextBox.SelectedText = m.Result(replacepattern)
            Next

        End Function

        Public Function ReplaceNext(ByVal Options As BxFindReplaceOptions) As BxFindReplaceResult Implements ISupportTextSearch.ReplaceNext

            ' Uses the same start rule as Find without an offset. A selected match is first
            ' replaced, and then the search moves on to the next one.
            Dim offset As Integer = CInt(IIf(Options.SearchUp, EditorTextBox.SelectionStart, EditorTextBox.SelectionStart + EditorTextBox.SelectionLength))

            Return Replace(Options, offset)

        End Function

        Public ReadOnly Property SearchInterface() As ISupportTextSearch Implements IEditor.SearchInterface
            Get
                Return Me
            End Get
        End Property

#End Region

        Public Sub SelectText(ByVal offset As Long, ByVal length As Long) Implements IEditor.SelectText
            EditorTextBox.SelectionStart = CInt(offset)
            EditorTextBox.SelectionLength = CInt(length)
        End Sub

        ''' <summary>
        ''' Only the automatic format, or a value of 0, is supported, and it is saved as rich text.
        ''' Any other format throws NotImplementedException.
        ''' </summary>
        Public Sub Save(ByVal filename As String, ByVal format As HexFileFormat) Implements IEditor.Save

            If format = HexFileFormat.Auto OrElse format = 0 Then
                Me.Save(filename)
            Else
                Throw New NotImplementedException
            End If

        End Sub

        Private genericTextSearcher As New BxTextSearcher

        ''' <summary>
        ''' Guards the event, so listeners only hear real transitions between modified and
        ''' unmodified.
        ''' </summary>
        Private Sub SetModifiedFlag(ByVal value As Boolean)
            If mModified <> value Then
                mModified = value
                RaiseEvent IsModifiedChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Public Property [Readonly]() As Boolean Implements IEditor.ReadOnly
            Get
                Return EditorTextBox.ReadOnly
            End Get
            Set(value As Boolean)
                EditorTextBox.ReadOnly = value
            End Set
        End Property

        ''' <summary>
        ''' Toggles the button's checked state and sets its image again. Ctrl+B in the text box
        ''' takes the same path.
        ''' </summary>
        Private Sub BoldButtonActivate(ByVal sender As Object, ByVal e As EventArgs) Handles BoldButton.Activate
            BoldButton.Checked = Not BoldButton.Checked
            BoldButton.Image = My.Resources.text_bold
        End Sub

        Private Sub ItalicButtonActivate(ByVal sender As Object, ByVal e As EventArgs) Handles ItalicButton.Activate
            ItalicButton.Checked = Not ItalicButton.Checked
            ItalicButton.Image = My.Resources.text_italics
        End Sub

        Private Sub UnderlineActivate(ByVal sender As Object, ByVal e As EventArgs) Handles UnderlineButton.Activate
            UnderlineButton.Checked = Not UnderlineButton.Checked
            UnderlineButton.Image = My.Resources.text_underlined
        End Sub

        Private Sub StrikeoutButtonActivate(ByVal sender As Object, ByVal e As EventArgs) Handles StrikeoutButton.Activate
            StrikeoutButton.Checked = Not StrikeoutButton.Checked
            StrikeoutButton.Image = My.Resources.text_strikeout
        End Sub

        'SelectionAlignment
        Private Sub AlignLeftClicked(ByVal sender As Object, ByVal e As EventArgs) Handles LeftAlignmentButton.Activate
            EditorTextBox.SelectionAlignment = HorizontalAlignment.Left
        End Sub

        Private Sub AlignCenterClicked(ByVal sender As Object, ByVal e As EventArgs) Handles CenterAlignmentButton.Activate
            EditorTextBox.SelectionAlignment = HorizontalAlignment.Center
        End Sub

        Private Sub AlignRightClicked(ByVal sender As Object, ByVal e As EventArgs) Handles RightAlignmentButton.Activate
            EditorTextBox.SelectionAlignment = HorizontalAlignment.Right
        End Sub

        Private Sub BulletsButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles BulletsButton.Activate
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
            EditorTextBox.Focus()
        End Sub


        ''' <summary>
        ''' Picking a color applies it to the selection and keeps it as the color the button applies
        ''' when clicked later.
        ''' </summary>
        Private Sub ForecolorSelected(ByVal sender As Object, ByVal e As ColorChangedEventArgs) Handles ForecolorButton.ColorSelected
            EditorTextBox.SelectionColor = e.Color
            LastSelectedForecolor = e.Color
        End Sub

        Private Sub BackcolorSelected(ByVal sender As Object, ByVal e As ColorChangedEventArgs) Handles BackcolorButton.ColorSelected
            EditorTextBox.SelectionBackColor = e.Color
            LastSelectedBackcolor = e.Color
        End Sub

        ''' <summary>
        ''' A plain click reapplies the remembered color without opening a picker. Before any pick,
        ''' it is the system window text color.
        ''' </summary>
        Private Sub ForecolorButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles ForecolorButton.Activate
            EditorTextBox.SelectionColor = LastSelectedForecolor
        End Sub

        Private Sub BackcolorButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles BackcolorButton.Activate
            EditorTextBox.SelectionBackColor = LastSelectedBackcolor
        End Sub

        ''' <summary>
        ''' Handled on key release and only for Control with B or U. Other combinations pass through
        ''' untouched.
        ''' </summary>
        Private Sub EditorTextBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EditorTextBox.KeyUp
            If e.Control Then
                If e.KeyCode = Keys.B Then
                    BoldButtonActivate(Me, e)
                ElseIf e.KeyCode = Keys.U Then
                    UnderlineActivate(Me, e)
                End If
            End If

        End Sub

        ''' <summary>
        ''' The checked state is toggled first and then copied to the box, so button and wrapping
        ''' can't drift apart.
        ''' </summary>
        Private Sub WordWrapButton_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles WordWrapButton.Activate
            WordWrapButton.Checked = Not WordWrapButton.Checked
            EditorTextBox.WordWrap = WordWrapButton.Checked
        End Sub

        ''' <summary>
        ''' Goes through Load, so the plain-text fallback and the file-operation bracket apply. A
        ''' missing file or an unknown name makes it a silent no-op.
        ''' </summary>
        Public Sub Reload() Implements IEditor.Reload

            If Not String.IsNullOrEmpty(Me.FileName) AndAlso IO.File.Exists(Me.FileName) Then
                Load(Me.FileName)
            End If

        End Sub


        ''' <summary>
        ''' Cut, copy and delete are enabled only while text is selected, so they always have
        ''' something to act on.
        ''' </summary>
        Private Sub EditContextMenu_Opening(sender As Object, e As CancelEventArgs) Handles EditContextMenu.Opening

            If SelectedText.Length > 0 Then
                CutBtn.Enabled = True
                CopyBtn.Enabled = True
                DeleteBtn.Enabled = True
            Else
                CutBtn.Enabled = False
                CopyBtn.Enabled = False
                DeleteBtn.Enabled = False
            End If

            ' Paste is offered only when the clipboard holds non-empty text. Other clipboard
            ' formats leave it disabled.
            PasteBtn.Enabled = Clipboard.ContainsText AndAlso Clipboard.GetText.Length > 0
        End Sub

        Private Sub CutBtn_Click(sender As Object, e As EventArgs) Handles CutBtn.Click
            ' Only the plain text goes to the clipboard, so character formatting is lost on cut
            ' and copy.
            Clipboard.SetText(SelectedText)
            SelectedText = ""
        End Sub

        Private Sub CopyBtn_Click(sender As Object, e As EventArgs) Handles CopyBtn.Click
            Clipboard.SetText(SelectedText)
        End Sub

        Private Sub PasteBtn_Click(sender As Object, e As EventArgs) Handles PasteBtn.Click
            SelectedText = Clipboard.GetText()
        End Sub

        Private Sub DeleteBtn_Click(sender As Object, e As EventArgs) Handles DeleteBtn.Click
            SelectedText = ""
        End Sub

        Private Sub SelectAllBtn_Click(sender As Object, e As EventArgs) Handles SelectAllBtn.Click
            ' Selects from offset 0 over the full text length, so an empty document gives an empty
            ' selection.
            SelectText(0, Text.Length)
        End Sub


        ''' <summary>
        ''' Converts hundredths of an inch, the unit of the print page bounds, to twips, the unit
        ''' EM_FORMATRANGE expects: 1440 twips per inch divided by 100. A one-inch margin of 100
        ''' becomes 1440.
        ''' </summary>
        Private anInch As Double = 14.4

        ''' <summary>
        ''' EM_FORMATRANGE is the rich edit message at WM_USER plus 57.
        ''' </summary>
        Private WM_USER As Int32 = &H400
        Private EM_FORMATRANGE As Int32 = WM_USER + 57

        ''' <summary>
        ''' Renders the characters from charFrom up to charTo into the margin area of one printed
        ''' page. The return value is the first character that did not fit, so it can be passed as
        ''' charFrom for the next page.
        ''' </summary>
        Public Function Print(ByVal charFrom As Integer, ByVal charTo As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Integer

            Dim rectToPrint As New SafeNativeMethods.RECT()

            rectToPrint.top = CInt(e.MarginBounds.Top * anInch)
            rectToPrint.bottom = CInt(e.MarginBounds.Bottom * anInch)
            rectToPrint.left = CInt(e.MarginBounds.Left * anInch)
            rectToPrint.right = CInt(e.MarginBounds.Right * anInch)

            Dim rectPage As New SafeNativeMethods.RECT()

            rectPage.top = CInt(e.PageBounds.Top * anInch)
            rectPage.bottom = CInt(e.PageBounds.Bottom * anInch)
            rectPage.left = CInt(e.PageBounds.Left * anInch)
            rectPage.right = CInt(e.PageBounds.Right * anInch)

            ' The device context stays locked until ReleaseHdc, so the Graphics object must not be
            ' drawn on in between.
            Dim hdc As IntPtr = e.Graphics.GetHdc()


            Dim fmtRange As New SafeNativeMethods.FORMATRANGE()
            ' The same printer context is used for both drawing and measuring, so the text is laid
            ' out for the printer rather than the screen.
            fmtRange.chrg.cpMax = charTo
            fmtRange.chrg.cpMin = charFrom
            fmtRange.hdc = hdc
            fmtRange.hdcTarget = hdc
            fmtRange.rc = rectToPrint
            fmtRange.rcPage = rectPage

            ' Create point to unmanaged memory
            Dim lparam As IntPtr = IntPtr.Zero
            ' The nonzero value is passed in the wParam slot of SendMessage, which tells
            ' EM_FORMATRANGE to render the text instead of only measuring it.
            lparam = New IntPtr(1)

            Dim wpar As IntPtr = IntPtr.Zero

            ' The structure is copied into memory it doesn't own, so a pointer to that memory can
            ' go in lParam. StructureToPtr is told not to free old contents, since the block is
            ' freshly allocated.
            wpar = Marshal.AllocCoTaskMem(Marshal.SizeOf(fmtRange))

            ' Copy data from fmtRange to unmanaged memory
            Marshal.StructureToPtr(fmtRange, wpar, False)

            ' Send the message
            Dim res As IntPtr = SendMessage(EditorTextBox.Handle, EM_FORMATRANGE, lparam, wpar)

            ' The block is freed and the device context released only after SendMessage has
            ' returned, because the control reads the structure during the call.
            Marshal.FreeCoTaskMem(wpar)
            e.Graphics.ReleaseHdc(hdc)

            ' Narrowed to Integer, the type of a character position in the rich text box.
            Return res.ToInt32()

        End Function


        ''' <summary>
        ''' Raw SendMessage import from user32, used with pointer-sized wParam and lParam so the
        ''' structure pointer can be passed.
        ''' </summary>
        <DllImport("user32.dll")> Private Shared Function SendMessage( _
               ByVal hWnd As IntPtr, _
               ByVal msg As Int32, _
               ByVal wp As IntPtr, _
               ByVal lp As IntPtr) As IntPtr
        End Function


#End Region

    End Class

End Namespace
