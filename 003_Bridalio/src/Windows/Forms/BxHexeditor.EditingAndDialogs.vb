' Connects the hex editor control's edit commands, text search, dialogs and background work to its
' document, caret, selection manager and undo/redo manager. Most operations either create a
' command object and call Execute, or build an undoable modification with CreateModification and
' pass it to Document.AddAndExecute. Text-oriented members convert between bytes and strings with
' System.Text.Encoding.Default, both when reading the whole document as a string and when turning
' strings back into bytes. The Can* properties combine selection length, document byte count and
' Readonly, and both GetEditState and the context menu's Opening handler derive enablement from
' them. Long-running work goes through StartCancelableHeavyLoadProgress, which disables the
' control and shows a progress overlay until the worker's completed handler restores both.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Math
Imports Bridalio.Shared

Namespace Windows.Forms

Partial Public Class BxHexeditor
    Inherits System.Windows.Forms.UserControl
    Implements ISupportsEdit
    Implements IEditor
    Implements ISupportTextSearch

    Implements Localizer.ILanguageObserver

    Public Event TopLineChanged As EventHandler
    Public Event CaretMoved As EventHandler


    Public ReadOnly Property Zoom As BxHexeditorZoomFeature
        Get
            Return myZoom
        End Get
    End Property


    Public ReadOnly Property Scrolling As BxHexeditorScollFeature
        Get
            Return myScrolling
        End Get
    End Property


    ''' <summary>
    ''' Bundles the callback and its argument into one object, because RunWorkerAsync accepts a
    ''' single Object; DoWork unpacks it again on the worker thread.
    ''' </summary>
    Class HeavyLoadArgument
        Public Callback As HeavyLoadProgress
        Public argument As Object
    End Class

    ''' <summary>
    ''' Refreshes the address column caption and repaints. The ContextMenuStripChanged handler at
    ''' the end of this file also calls it.
    ''' </summary>
    Public Sub LanguageChanged(sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        AddressColumn.UpdateCaption()
        Invalidate()
    End Sub

    ''' <summary>
    ''' The command object receives the absolute indent value and does all the work; this method
    ''' only creates and runs it.
    ''' </summary>
    Sub SetLineIndentByValue(newLineIndent As Integer)
        Dim command As New BxHexeditorChangeLineIndentAbsolut(Me, newLineIndent)
        command.Execute()
    End Sub

    ''' <summary>
    ''' Column, Line and Offset are read-only mirrors of the caret's current position and hold no
    ''' state of their own.
    ''' </summary>
    Public ReadOnly Property Column As Long
        Get
            Return Caret.ColumnNumber
        End Get
    End Property

    Public ReadOnly Property FileName As String Implements IEditor.FileName
        Get
            Return Document.FileName
        End Get
    End Property

    Private Event FileNameChanged As EventHandler


    Public ReadOnly Property IsModified As Boolean Implements IEditor.IsModified
        Get
            Return Document.IsModified
        End Get
    End Property

    Public ReadOnly Property Line As Long
        Get
            Return Caret.LineNumber
        End Get
    End Property

    ''' <summary>
    ''' Passes HexFileFormat.Auto rather than a fixed format; Open lets callers choose the format
    ''' explicitly.
    ''' </summary>
    Public Sub Load(aFilePath As String) Implements IEditor.Load
        Open(aFilePath, HexFileFormat.Auto)
    End Sub

    Public Sub Open(filename As String, aFileFormat As HexFileFormat)
        Document.LoadFile(filename, aFileFormat, 0, False)
    End Sub

    Public ReadOnly Property Offset As Long
        Get
            Return Caret.Offset
        End Get
    End Property

    Public Sub Save(filename As String) Implements IEditor.Save
        Save(filename, HexFileFormat.Auto)
    End Sub

    Public Sub Save(filename As String, format As HexFileFormat) Implements IEditor.Save
        Document.SaveFile(filename, format)
    End Sub

    ''' <summary>
    ''' The IEditor.TextChanged event is implemented by a private event, so outside code can reach
    ''' it only through the IEditor interface.
    ''' </summary>
    Private Event InternTextChanged As EventHandler Implements IEditor.TextChanged

    ''' <summary>
    ''' The control implements ISupportTextSearch itself, so the search interface is simply this
    ''' instance.
    ''' </summary>
    Public ReadOnly Property SearchInterface As ISupportTextSearch Implements IEditor.SearchInterface
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Turns on the wait overlay and hides the caret while it is up. RemoveProgressMessage turns
    ''' off the animation, hides the overlay and shows the caret again.
    ''' </summary>
    Public Sub ShowProgressMessage(message As String)
        ProgressDisplay.WaitAnimationON = True
        ProgressDisplay.Description = message
        ProgressDisplay.Visible = True
        Caret.Hide()
    End Sub

    Public Sub RemoveProgressMessage()
        ProgressDisplay.WaitAnimationON = False
        ProgressDisplay.Visible = False
        Caret.Show()
    End Sub

    <Description("Modus des Carets. Überschreiben oder Einfügen."), DefaultValue(GetType(Bridalio.Windows.Forms.BxCaretMode), "Overwrite")>
    Public Property CaretMode As BxCaretMode
        Get
            Return Caret.Mode
        End Get
        Set(value As BxCaretMode)
            Caret.Mode = value
        End Set
    End Property
    ''' <summary>
    ''' The getter decodes the selected bytes with the system default encoding. The setter
    ''' re-encodes the string and overwrites the selection with it, so the byte length depends on
    ''' that encoding rather than on the character count.
    ''' </summary>
    <Browsable(False)>
    Public Property SelectedText As String Implements IEditor.SelectedText
        Get
            Return System.Text.Encoding.Default.GetString(SelectionManager.SelectedBytes)
        End Get
        Set(value As String)
            SelectionManager.SelectedBytes = System.Text.Encoding.Default.GetBytes(value)
        End Set
    End Property

    ''' <summary>
    ''' The offset is converted with OffsetToAddress, while the length is integer-divided by
    ''' BytesPerWord. For example, length 6 with BytesPerWord 2 selects 3 address units.
    ''' </summary>
    Public Sub SelectText(offset As Long, length As Long) Implements IEditor.SelectText
        Dim addressOffset As Long = OffsetToAddress(offset)
        Dim addresslength As Long = length \ BytesPerWord
        SelectionManager.Select(addressOffset, addresslength)
    End Sub


    ''' <summary>
    ''' The getter decodes the whole document as one string. The setter replaces everything from
    ''' position 0 with a single ReplaceAll modification. It passes the current caret position and
    ''' the selection start, converted to column and line, along with the new bytes.
    ''' </summary>
    Public Property Text As String Implements IEditor.Text
        Get
            Return Me.Document.GetString(System.Text.Encoding.Default, 0, CInt(Document.ByteCount))
        End Get
        Set(value As String)
            Dim oldCaretPosition As BxTypes.BxPosition = Caret.Position
            Dim oldSelectionPosition As BxTypes.BxPosition = FocusedEditor.OffsetToColumnLine(SelectionManager.SelectedSpanOffsetBased.First)
            Dim action As IUndoableBxAction
            ' For documents above AvailableRAMForASingleModification, only the old byte count is
            ' handed over, and the old content is not copied into memory. Otherwise the full old
            ' content is read into a buffer first.
            If Document.ByteCount > AvailableRAMForASingleModification Then
                action = CreateModification(Document.ByteCount, System.Text.Encoding.Default.GetBytes(value), 0, "Text Replacement", BxHexeditorDocumentModificationType.ReplaceAll, oldCaretPosition, oldSelectionPosition)
            Else
                ' The upper bound is ByteCount - 1, so an empty document yields an empty array (0
                ' To -1).
                Dim buffer(0 To CInt(Document.ByteCount - 1)) As Byte
                Document.Read(0, buffer, buffer.Length)
                action = CreateModification(buffer, System.Text.Encoding.Default.GetBytes(value), 0, "Text Replacement", BxHexeditorDocumentModificationType.ReplaceAll, oldCaretPosition, oldSelectionPosition)
            End If
            ' The document both records the action and executes it, so the text replacement goes
            ' through the same path as other edits.
            Document.AddAndExecute(action)
        End Set
    End Property

    ''' <summary>
    ''' Copying needs only a non-empty selection; it is allowed even when the control is Readonly.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property CanCopy() As Boolean Implements ISupportsEdit.CanCopy
        Get
            Return Me.SelectionManager.SelectionLength <> 0
        End Get
    End Property


    <Browsable(False)>
    Public ReadOnly Property CanCut() As Boolean Implements ISupportsEdit.CanCut
        Get
            Return Me.SelectionManager.SelectionLength <> 0 AndAlso Not Me.Readonly
        End Get
    End Property


    ''' <summary>
    ''' Delete is allowed without a selection as long as the document has bytes, because Delete
    ''' simulates a Delete key press rather than requiring a selection.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property CanDelete() As Boolean Implements ISupportsEdit.CanDelete
        Get
            Return (Me.SelectionManager.SelectionLength <> 0 OrElse Document.ByteCount > 0) AndAlso Not Me.Readonly
        End Get
    End Property

    ''' <summary>
    ''' Only Readonly is checked; the clipboard content is not examined here.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property CanPaste() As Boolean Implements ISupportsEdit.CanPaste
        Get
            Return Not Me.Readonly
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property CanRedo() As Boolean Implements ISupportsEdit.CanRedo
        Get
            Return Me.UndoRedoManager.CanRedo AndAlso Not Me.Readonly
        End Get
    End Property

    ''' <summary>
    ''' Select-all depends only on the document having at least one byte.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property CanSelectAll() As Boolean Implements ISupportsEdit.CanSelectAll
        Get
            Return Document.ByteCount > 0
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property CanUndo() As Boolean Implements ISupportsEdit.CanUndo
        Get
            Return Me.UndoRedoManager.CanUndo AndAlso Not Me.Readonly
        End Get
    End Property

    Public Sub Copy() Implements ISupportsEdit.Copy
        Dim command As New BxHexeditorCopyToClipboard(Me)
        command.Execute()
    End Sub

    Public Sub CopyFormated()
        Dim command As New BxHexeditorCopyFormatedToClipboard(Me)
        command.Execute()
    End Sub

    ''' <summary>
    ''' Cut and Paste check Readonly themselves, so calls that bypass CanCut or CanPaste still do
    ''' nothing on a read-only control.
    ''' </summary>
    Public Sub Cut() Implements ISupportsEdit.Cut
        If Not Me.Readonly Then
            Dim command As New BxHexeditorCutToClipboard(Me)
            command.Execute()
        End If
    End Sub

    ''' <summary>
    ''' Sends a synthetic Delete key to the focused editor, so this command behaves like pressing
    ''' Delete in that view.
    ''' </summary>
    Public Sub Delete() Implements ISupportsEdit.Delete
        If Not Me.Readonly Then
            FocusedEditor.ProcessKeyDown(New KeyEventArgs(Keys.Delete))
        End If
    End Sub

    ''' <summary>
    ''' Starts from None and ORs in one flag per Can* property. For example, with a selection in a
    ''' writable document and empty undo/redo history, the result is Copy, Cut, Delete, Paste and
    ''' SelectAll.
    ''' </summary>
    Public Function GetEditState() As EditState
        Dim EditState As EditState = EditState.None
        If CanCopy Then
            EditState = EditState Or EditState.CopyEnabled
        End If
        If CanCut Then
            EditState = EditState Or EditState.CutEnabled
        End If
        If CanDelete Then
            EditState = EditState Or EditState.DeleteEnabled
        End If
        If CanPaste Then
            EditState = EditState Or EditState.PasteEnabled
        End If
        If CanRedo Then
            EditState = EditState Or EditState.RedoEnabled
        End If
        If CanUndo Then
            EditState = EditState Or EditState.UndoEnabled
        End If
        If CanSelectAll Then
            EditState = EditState Or EditState.SelectAllEnabled
        End If

        Return EditState
    End Function

    Public Sub Paste() Implements ISupportsEdit.Paste
        If Not Me.Readonly Then
            Dim command As New HexeditorPasteFromClipboard(Me)
            command.Execute()
        End If
    End Sub

    Public Sub Redo() Implements ISupportsEdit.Redo
        Me.UndoRedoManager.Redo()
    End Sub

    ''' <summary>
    ''' Goes through the same ProcessCmdKey path as the Ctrl+A shortcut, with no message supplied.
    ''' </summary>
    Public Sub SelectAll() Implements ISupportsEdit.SelectAll
        ProcessCmdKey(Nothing, Keys.Control Or Keys.A)

    End Sub

    Public Sub Undo() Implements ISupportsEdit.Undo
        Me.UndoRedoManager.Undo()
    End Sub

    ''' <summary>
    ''' The start position depends on direction. Searching up starts at the selection's first
    ''' offset. Searching down starts one past its last offset, so the current match is not found
    ''' again: a selection of 10..13 continues at 14.
    ''' </summary>
    Public Function Find(Options As BxFindReplaceOptions) As BxFindReplaceResult Implements ISupportTextSearch.Find
        Dim offset As Integer = IIf(Options.SearchUp, Me.SelectionManager.SelectedSpanOffsetBased.First, Me.SelectionManager.SelectedSpanOffsetBased.Last + 1)
        Return Find(Options, offset)
    End Function

    ''' <summary>
    ''' Decodes the entire document into a string on every call and gives it to the text searcher. A
    ''' match's offset goes through OffsetToAddress, and its length is divided by BytesPerWord, as
    ''' in SelectText. When nothing is found, the selection is left as it is and Nothing is
    ''' returned.
    ''' </summary>
    Public Function Find(options As BxFindReplaceOptions, offset As Long) As BxFindReplaceResult Implements ISupportTextSearch.Find
        Dim text As String = Document.GetString(System.Text.Encoding.Default, 0, CInt(Document.ByteCount))
        Me.m_TextSearcher.Text = text
        Dim result As Bridalio.Shared.BxFindReplaceResult = Me.m_TextSearcher.Find(options, offset)
        If result IsNot Nothing Then
            If options.ChangeSelection Then
                Dim addressOffset As Long = OffsetToAddress(result.Offset)
                Dim addresslength As Long = result.Text.Length \ BytesPerWord
                SelectionManager.Select(addressOffset, addresslength)
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Replaces the selection only if it matches the regular expression built from the options. The
    ''' result is written back through SelectedBytes, and the search then continues from an adjusted
    ''' offset. Going up, that offset is the selection's first offset minus the replacement's byte
    ''' length; going down, it is the selection's last offset. Without a match, Find simply runs
    ''' from the given offset.
    ''' </summary>
    Public Function Replace(options As BxFindReplaceOptions, offset As Long) As BxFindReplaceResult
        Dim selectedText As String = System.Text.Encoding.Default.GetString(SelectionManager.SelectedBytes)
        Dim rgx As Regex = BxTextSearcher.GetRegEx(options)
        If rgx.Match(selectedText).Success Then
            Dim replacePattern As String = BxTextSearcher.GetRegExReplacePattern(options)
            Dim replacedText As String = rgx.Replace(selectedText, replacePattern)
            Dim replaceBytes As Byte() = System.Text.Encoding.Default.GetBytes(replacedText)
            SelectionManager.SelectedBytes = replaceBytes
            offset = CInt(IIf(options.SearchUp, SelectionManager.SelectedSpanOffsetBased.First - replaceBytes.Length, SelectionManager.SelectedSpanOffsetBased.Last))
        End If
        Return Find(options, offset)
    End Function

    ''' <summary>
    ''' The interface passes an Integer offset, which is widened to Long for the public overload.
    ''' </summary>
    Private Function ISupportTextSearch_Replace(options As BxFindReplaceOptions, offset As Integer) As BxFindReplaceResult Implements ISupportTextSearch.Replace
        Return Replace(options, offset)
    End Function

    Function ReplaceAll(options As BxFindReplaceOptions) As Integer Implements ISupportTextSearch.ReplaceAll
    End Function

    ''' <summary>
    ''' Uses the same direction-dependent start offset as Find, then hands off to Replace.
    ''' </summary>
    Public Function ReplaceNext(Options As BxFindReplaceOptions) As BxFindReplaceResult Implements ISupportTextSearch.ReplaceNext
        Dim offset As Integer = IIf(Options.SearchUp, Me.SelectionManager.SelectedSpanOffsetBased.First, Me.SelectionManager.SelectedSpanOffsetBased.Last + 1)
        Return Replace(Options, offset)
    End Function

    ''' <summary>
    ''' Each dialog opener below creates an action object bound to this control and calls Execute on
    ''' it.
    ''' </summary>
    Public Sub OpenFillSelectionDialog()
        Dim fillAction As IBxAction = New OpenFillSelectionWithValue(Me)
        fillAction.Execute()
    End Sub


    Public Sub OpenFillSelectionSequentialDialog()
        Dim action As New BxHexeditorOpenFillSequencialDialog(Me)
        action.Execute()

    End Sub

    ''' <summary>
    ''' Pre-fills the dialog with the current selection's first and last offsets; a negative last
    ''' offset is shown as 0.
    ''' </summary>
    Public Sub OpenManualSelectionDialog()
        Dim startAddress As Long = Me.SelectionManager.SelectedSpanOffsetBased.First
        Dim endAddress As Long = Me.SelectionManager.SelectedSpanOffsetBased.Last
        ' The Using block disposes the dialog whether or not the user confirms it.
        Using manualSelectDialog As New BxHexeditorSelectDialog


            manualSelectDialog.LblRange.Text = Me.SelectionManager.GetRangeString()
            manualSelectDialog.StartValueNumberBox.LongValue = startAddress
            manualSelectDialog.EndValueNumberBox.LongValue = Math.Max(endAddress, 0)
            If manualSelectDialog.ShowDialog() = DialogResult.OK Then
                ' Taking the minimum and maximum lets the user enter the bounds in either order.
                ' Both are converted with OffsetToAddress, and the length is inclusive: with one
                ' byte per word, entering 7 and 4 selects 4..7 with length 4.
                startAddress = OffsetToAddress(Min(manualSelectDialog.StartValueNumberBox.LongValue, manualSelectDialog.EndValueNumberBox.LongValue))
                endAddress = OffsetToAddress(Max(manualSelectDialog.StartValueNumberBox.LongValue, manualSelectDialog.EndValueNumberBox.LongValue))

                Me.SelectionManager.Select(startAddress, endAddress - startAddress + 1)
            End If
        End Using
    End Sub


    Public Event CharSizeChanged As EventHandler
    Public Event VisibleLineCountChanged As EventHandler

#Region "Heavy Load Progress"
    ''' <summary>
    ''' Runs on the worker thread. The worker itself is passed to the callback, and the
    ''' ProgressChanged handler below listens on that worker.
    ''' </summary>
    Private Sub HeavyLoadProgressBackgroundWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles HeavyLoadProgressBackgroundWorker.DoWork
        Dim lArgument As HeavyLoadArgument = DirectCast(e.Argument, HeavyLoadArgument)
        Dim lWorker As BxBackgroundWorker = DirectCast(sender, BxBackgroundWorker)
        lArgument.Callback.Invoke(lWorker, lArgument.argument)
    End Sub

    ''' <summary>
    ''' Each progress report's UserState text becomes the overlay description; calling
    ''' ShowProgressMessage again just keeps the overlay visible.
    ''' </summary>
    Private Sub HeavyLoadProgressBackgroundWorker_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles HeavyLoadProgressBackgroundWorker.ProgressChanged
        ShowProgressMessage(CStr(e.UserState))
    End Sub

    ''' <summary>
    ''' The overlay is removed, the view repainted and the control re-enabled before any worker
    ''' error is rethrown, so a failure still leaves the control usable.
    ''' </summary>
    Private Sub HeavyLoadProgressBackgroundWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles HeavyLoadProgressBackgroundWorker.RunWorkerCompleted
        RemoveProgressMessage()
        Invalidate()
        Enabled = True
        If e.Error IsNot Nothing Then
            Throw New System.Reflection.TargetInvocationException(e.Error)
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the empty overlay is shown and the control disabled before the worker starts,
    ''' and the completed handler undoes both.
    ''' </summary>
    Sub StartCancelableHeavyLoadProgress(ByVal callback As HeavyLoadProgress, Optional argument As Object = Nothing)
        Dim param As New HeavyLoadArgument()
        param.Callback = callback
        param.argument = argument
        ShowProgressMessage("")
        Enabled = False
        HeavyLoadProgressBackgroundWorker.RunWorkerAsync(param)
    End Sub

#End Region

    Public Sub OpenIncreaseDecreaseDialog()
        Dim command As New OpenIncreaseDecreaseDialog(Me)
        command.Execute()
    End Sub

    Public Sub OpenSwapContentDialog()
        Dim command As IBxAction = New OpenSwapBytesDialog(Me)
        command.Execute()
    End Sub

    Public Sub OpenCopyToDialog()
        Dim copyAction As New OpenCopySelectionToDialog(Me)
        copyAction.Execute()
    End Sub

    Public Sub OpenFillIntoDialog()
        Dim command As New FillIntoCommand(Me)
        command.Execute()
    End Sub

    ''' <summary>
    ''' Exchanges the selection with an equal-length block at a target offset chosen in the dialog.
    ''' </summary>
    Public Sub OpenSwapDataRangeDialog()
        Using dlg As New ExchangeBlockDialog
        Dim range As String = Me.SelectionManager.GetRangeString()
        Dim startAddress As Long = Me.SelectionManager.SelectedSpanOffsetBased.First
        Dim endAddress As Long = Me.SelectionManager.SelectedSpanOffsetBased.Last

        dlg.LblRange.Text = range
        ' Pre-fills the target with the offset just past the end of the current selection.
        dlg.BxNumberBox1.Value = CULng(endAddress + 1) 'Automatische Auswahl des zu tauchenden Bereichs

        If dlg.ShowDialog = DialogResult.OK Then

            ' Holds the bytes currently selected; they are written to the target. A buffer of the
            ' same length receives the target's old bytes.
            Dim newSelectionBuffer As Byte() = Me.SelectionManager.SelectedBytes
            Dim oldDocumentBuffer(0 To newSelectionBuffer.Length - 1) As Byte
            Dim docposition As Long = dlg.BxNumberBox1.LongValue
            ' Proceeds only when the full block could be read at the target, meaning the target
            ' block lies entirely inside the document.
            If Me.Document.Read(docposition, oldDocumentBuffer, oldDocumentBuffer.Length) = newSelectionBuffer.Length Then

                ' Example: with selection 0..3 and target 8, bytes 8..11 are read first. The
                ' selection's bytes are then written at 8, and the old 8..11 bytes are written at
                ' 0. The two modifications are added and executed one after the other as separate
                ' actions.
                Dim DocumentSelectionReplacement As IUndoableBxAction = Me.CreateModification(oldDocumentBuffer, newSelectionBuffer, CInt(dlg.BxNumberBox1.Value), "", BxHexeditorDocumentModificationType.Replace, Caret.Position, Caret.Position)
                Dim selectionDocumentReplacement As IUndoableBxAction = Me.CreateModification(newSelectionBuffer, oldDocumentBuffer, Me.SelectionManager.SelectedSpanOffsetBased.First, "", BxHexeditorDocumentModificationType.Replace, Caret.Position, Caret.Position)

                Document.AddAndExecute(DocumentSelectionReplacement)
                Document.AddAndExecute(selectionDocumentReplacement)
            End If
        End If
        End Using

    End Sub

    Public Sub OpenCalculateChecksumDialog()
        Dim command As New BxHexeditorOpenChecksumDialog(Me)
        command.Execute()
    End Sub

    Public Sub FillselectionWithRandomValues()
        Dim command As New FillselectionWithRandomValues(Me)
        command.Execute()
    End Sub

#Region "Context Menu"

    ''' <summary>
    ''' When the menu was opened from the keyboard, it is shown again just below the caret. The flag
    ''' is cleared first so that the Opening event raised by that Show does not reposition the menu
    ''' a second time.
    ''' </summary>
    Private Sub EditorContextMenu_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles EditorContextMenu.Opening
        If ContextMenuOpenedByKeyboard Then
            ContextMenuOpenedByKeyboard = False
            Dim lCaretPosition As New System.Drawing.Point
            lCaretPosition = Caret.ClientBounds.Location
            lCaretPosition.Y += Caret.ClientBounds.Height 'oberen Rand entfernen
            EditorContextMenu.Show(PointToScreen(lCaretPosition))
        End If

        Dim button As MouseButtons = Control.MouseButtons
        Dim modifiers As Keys = Control.ModifierKeys
        'Neue Kommandos!!!!
        Me.BtnUndo.Enabled = CanUndo()
        Me.BtnRedo.Enabled = CanRedo()
        Me.BtnCut.Enabled = CanCut()
        Me.BtnCopy.Enabled = CanCopy()
        Me.BtnPaste.Enabled = CanPaste()
        Me.BtnDelete.Enabled = CanDelete()
        Me.BtnSelectAll.Enabled = Me.CanSelectAll()
        Me.BtnManualSelect.Enabled = Me.CanSelectAll()
        Me.BtnCalculateChecksum.Enabled = Me.CanCopy()
        Me.BtnFillSelection.Enabled = Me.CanCut()
        Me.BtnSetToValue.Enabled = Me.CanCut()
        Me.BtnCreateRandomValues.Enabled = Me.CanCut()
        Me.BtnSequenceGenerator.Enabled = Me.CanCut()
        Me.BtnIncreaseDecrease.Enabled = Me.CanCut()
        Me.BtnSwapData.Enabled = Me.CanCut()
        Me.BtnSwapDataBlocks.Enabled = Me.CanCut()
        Me.BtnCopySelection.Enabled = Me.CanCut()
        Me.BtnFillInto.Enabled = Not Me.Readonly()
        Me.BtnCopyFormated.Enabled = Me.CanCopy
    End Sub

    Private Sub BtnManualSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnManualSelect.Click
        OpenManualSelectionDialog()
    End Sub

    ''' <summary>
    ''' The checksum and random-value buttons build their commands directly, the same way
    ''' OpenCalculateChecksumDialog and FillselectionWithRandomValues do.
    ''' </summary>
    Private Sub BtnCalculateChecksum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCalculateChecksum.Click
        Dim command As New BxHexeditorOpenChecksumDialog(Me)
        command.Execute()
    End Sub

    Private Sub BtnSetToValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetToValue.Click
        OpenFillSelectionDialog()
    End Sub

    Private Sub BtnCreateRandomValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCreateRandomValues.Click
        Dim command As New FillselectionWithRandomValues(Me)
        command.Execute()
    End Sub

    Private Sub BtnSequenceGenerator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSequenceGenerator.Click
        OpenFillSelectionSequentialDialog()
    End Sub

    Private Sub BtnIncreaseDecrease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnIncreaseDecrease.Click
        OpenIncreaseDecreaseDialog()
    End Sub

    Private Sub BtnCopySelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCopySelection.Click
        OpenCopyToDialog()
    End Sub

    Private Sub BtnSwapData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSwapData.Click
        OpenSwapContentDialog()
    End Sub

    Private Sub BtnSwapDataBlocks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSwapDataBlocks.Click
        OpenSwapDataRangeDialog()
    End Sub

#End Region


#Region "Document Events"

    ''' <summary>
    ''' Relays the document's modified-flag change as IsModifiedChanged, with the control as sender,
    ''' so IEditor listeners see the editor rather than the document.
    ''' </summary>
    Private Sub DocumentModifiedFlagChanged(sender As System.Object, e As System.EventArgs)
        RaiseEvent IsModifiedChanged(Me, e)
    End Sub

    Public Event IsModifiedChanged As EventHandler Implements IEditor.IsModifiedChanged

#End Region

    ''' <summary>
    ''' Attaching a different context menu triggers the same caption refresh and repaint as a
    ''' language change.
    ''' </summary>
    Private Sub BxHexeditor_ContextMenuStripChanged(sender As Object, e As EventArgs) Handles Me.ContextMenuStripChanged
        Me.LanguageChanged(Me)
    End Sub


    Public Event BytesPerWordChanged As EventHandler

End Class


End Namespace
