' Keeps the hex data control's toolbar and menu commands in step with the active document, the
' current view mode, the product and any running programmer job. HexDataViewMode decides which
' commands are visible for the hex editor, 2D chart or 3D chart view. UpdateButtonProperties
' decides which commands are enabled and checked, and calls UpdateEditorTypeButtons to mark the
' left and right pane types. Most commands exist as a pair, one name with a "2" suffix and one
' without, and each pair is given the same state. SetChipVariant feeds the chip variant's bits per
' address into the active document's BytesPerBlock, then refreshes the buttons to match.
Imports System.IO
Imports Bridalio.Localizer
Imports Bridalio.Math
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Windows.Forms
Imports Bridalio.ProgProduction
Imports Bridalio.ProgProduction.HexFiles
Imports Bridalio.Windows.Forms.HexeditorKeyMap.Constants
Namespace Hardware
Partial Public Class BxHexDataControl
    Inherits System.Windows.Forms.UserControl

#Region " Private Methods "
    ''' <summary>
    ''' Stores the mode on the active document only when there is one, but always updates the
    ''' controls, so the toolbar follows the requested mode even with no document open. Visibility
    ''' depends on two separate inputs: the mode, and whether mBxSoftwareProduct is ProgTuner.
    ''' </summary>
    Private Sub HexDataViewMode(ByVal mode As BxTunerViewMode)
        If HasActiveDocument() Then
            ActiveHexDataDocument.HexDataViewMode = mode
        End If
        ' Editing, side, words-per-line and find/replace commands are shown only in the hex editor
        ' view and hidden in both chart views.
        Dim isHexEditorSelected As Boolean = (mode = BxTunerViewMode.HexEditor)

        EditMenu.Visible = isHexEditorSelected
        LeftSideButton2.Visible = isHexEditorSelected
        LeftSideButton.Visible = isHexEditorSelected
        RightSideButton2.Visible = isHexEditorSelected
        RightSideButton.Visible = isHexEditorSelected
        LesserWordsPerLineButton2.Visible = isHexEditorSelected
        WordsPerLineButton.Visible = isHexEditorSelected
        MoreWordsPerLineButton2.Visible = isHexeditorSelected
        WordsPerLineButton.Visible = isHexEditorSelected
        FindReplaceButton2.Visible = isHexEditorSelected


        ' These separators and the three view-mode button pairs depend only on the product, not
        ' the mode, so products other than ProgTuner cannot switch views from here.
        DefaultToolbarModeButtonSeparator.Visible = mBxSoftwareProduct = BxSoftwareProduct.ProgTuner
        ViewSeparator1.Visible = mBxSoftwareProduct = BxSoftwareProduct.ProgTuner
        DefaultToolbarSeparator1.Visible = mBxSoftwareProduct = BxSoftwareProduct.ProgTuner
        ' This separator is shown in the 3D chart view only, whereas DefaultToolbarSeparator4
        ' further down is shown in the 2D view only.
        DefaultToolbarSeparator5.Visible = mode = BxTunerViewMode.Chart3D
        ModeHexButton2.Visible = mBxSoftwareProduct = BxSoftwareProduct.ProgTuner
        ModeHexButton.Visible = mBxSoftwareProduct = BxSoftwareProduct.ProgTuner
        Mode2DButton2.Visible = mBxSoftwareProduct = BxSoftwareProduct.ProgTuner
        Mode2DButton.Visible = mBxSoftwareProduct = BxSoftwareProduct.ProgTuner
        Mode3DButton2.Visible = mBxSoftwareProduct = BxSoftwareProduct.ProgTuner
        Mode3DButton.Visible = mBxSoftwareProduct = BxSoftwareProduct.ProgTuner


        ' For each of the three mode values exactly one mode pair ends up checked. For the 2D and
        ' 3D pairs, the copy without the suffix reads its state from the "2" copy, so the "2" copy
        ' must be assigned first.
        ModeHexButton2.Checked = isHexEditorSelected
        ModeHexButton.Checked = isHexEditorSelected
        Mode2DButton2.Checked = mode = BxTunerViewMode.Chart2D
        Mode2DButton.Checked = Mode2DButton2.Checked
        Mode3DButton2.Checked = mode = BxTunerViewMode.Chart3D
        Mode3DButton.Checked = Mode3DButton2.Checked

        ' The delta and delta-percent side views are offered only for ProgTuner, whatever the
        ' mode.
        LeftDeltaButton2.Visible = mBxSoftwareProduct = BxSoftwareProduct.ProgTuner
        LeftDeltaButton.Visible = mBxSoftwareProduct = BxSoftwareProduct.ProgTuner
        LeftDeltaPercentButton2.Visible = mBxSoftwareProduct = BxSoftwareProduct.ProgTuner
        LeftDeltaPercentButton.Visible = mBxSoftwareProduct = BxSoftwareProduct.ProgTuner
        RightDeltaButton2.Visible = mBxSoftwareProduct = BxSoftwareProduct.ProgTuner
        RightDeltaButton.Visible = mBxSoftwareProduct = BxSoftwareProduct.ProgTuner
        RightDeltaPercentButton2.Visible = mBxSoftwareProduct = BxSoftwareProduct.ProgTuner
        RightDeltaPercentButton.Visible = mBxSoftwareProduct = BxSoftwareProduct.ProgTuner
        UndoButton2.Visible = isHexeditorSelected
        RedoButton2.Visible = isHexeditorSelected
        DefaultToolbarSeparator2.Visible = isHexeditorSelected
        DefaultToolbarSeparator3.Visible = isHexeditorSelected
        CutButton2.Visible = isHexeditorSelected
        CopyButton2.Visible = isHexeditorSelected
        PasteButton2.Visible = isHexeditorSelected
        DeleteButton2.Visible = isHexeditorSelected
        LesserIndentButton2.Visible = isHexeditorSelected
        MoreIndentButton2.Visible = isHexeditorSelected
        ' Takes its value from MoreIndentButton2, which was set on the line above, so these two
        ' lines must stay in this order.
        IndentButton.Visible = MoreIndentButton2.Visible

        DefaultToolbarSeparator4.Visible = mode = BxTunerViewMode.Chart2D
        ' Zoom in and out are shown in the hex editor and 2D chart views and hidden in 3D.
        ' ChartZoomButton is for the 2D chart alone.
        ZoomInButton2.Visible = mode = BxTunerViewMode.Chart2D OrElse mode = BxTunerViewMode.HexEditor
        ZoomOutButton2.Visible = mode = BxTunerViewMode.Chart2D OrElse mode = BxTunerViewMode.HexEditor
        ChartZoomButton.Visible = mode = BxTunerViewMode.Chart2D
        ' Or on two Booleans gives the same result as OrElse here, so auto-height shows in either
        ' chart view and never in the hex editor.
        ChartAutoHeightButton2.Visible = (mode = BxTunerViewMode.Chart2D Or mode = BxTunerViewMode.Chart3D)
        ChartAutoHeightButton.Visible = (mode = BxTunerViewMode.Chart2D Or mode = BxTunerViewMode.Chart3D)
        Chart3DXLabel.Visible = mode = BxTunerViewMode.Chart3D
        Chart3DYLabel.Visible = mode = BxTunerViewMode.Chart3D
        ViewSeparator3.Visible = (mode = BxTunerViewMode.Chart2D Or mode = BxTunerViewMode.Chart3D)
        ' The cursor-mode, value-layer, separator and dimension controls below appear only in the
        ' 3D chart view; their checked states are set by ChartCursorMode and the two
        ' ValuesViewMode methods.
        ChartModeMoveButton2.Visible = mode = BxTunerViewMode.Chart3D
        ChartModeMoveButton.Visible = mode = BxTunerViewMode.Chart3D
        ChartModeRotateButton2.Visible = mode = BxTunerViewMode.Chart3D
        ChartModeRotateButton.Visible = mode = BxTunerViewMode.Chart3D
        ChartModeZoomButton2.Visible = mode = BxTunerViewMode.Chart3D
        ChartModeZoomButton.Visible = mode = BxTunerViewMode.Chart3D
        ActualValuesButton2.Visible = mode = BxTunerViewMode.Chart3D
        ActualValuesButton.Visible = mode = BxTunerViewMode.Chart3D
        OriginalValuesButton2.Visible = mode = BxTunerViewMode.Chart3D
        OriginalValuesButton.Visible = mode = BxTunerViewMode.Chart3D
        ViewSeparator4.Visible = mode = BxTunerViewMode.Chart3D
        ViewSeparator5.Visible = mode = BxTunerViewMode.Chart3D
        Chart3DDimensionX.Visible = mode = BxTunerViewMode.Chart3D
        Chart3DDimensionY.Visible = mode = BxTunerViewMode.Chart3D

        If ActiveHexEditor Is Nothing Then Return
        Dim selectionStart As Int64 = ActiveHexEditor.SelectionManager.SelectionStart
        Dim selectionLength As Int64 = ActiveHexEditor.SelectionManager.SelectionLength
    End Sub

    ''' <summary>
    ''' Recomputes the enabled state of every editor-dependent command from one flag,
    ''' isActiveHexeditor. It also handles the document-count commands, the status bar selection
    ''' fields, the byte-order controls and the word-length checks. Call it after anything that
    ''' changes the active editor, its selection, its undo history, its word size or the set of open
    ''' documents.
    ''' </summary>
    Private Sub UpdateButtonProperties()
        Dim isActiveHexeditor As Boolean = ActiveHexEditor IsNot Nothing
        ' While programmer work data is shown after a job, the live-read target editor counts as
        ' inactive, so its editing commands are disabled even though ActiveHexEditor is not
        ' Nothing. And evaluates both operands here; both are plain Booleans, so nothing is
        ' skipped or dereferenced.
        If mShowProgrammerChipWorkDataAfterJobFinished And ActiveHexEditor Is mHexEditorLiveReadTarget Then
            isActiveHexeditor = False
        End If
        ' The position label and the selection start and end boxes show only when an editor counts
        ' as active and no job is running. ProcessInWork's setter does not call this method, so
        ' these update only on the next call here.
        StatusPositionLabel.Visible = isActiveHexeditor And ProcessInWork = BxProcessJob.None
        StatusToLabel.Visible = isActiveHexeditor And ProcessInWork = BxProcessJob.None
        StatusSelectionStartNumberbox.Visible = isActiveHexeditor And ProcessInWork = BxProcessJob.None
        StatusSelectionEndNumberbox.Visible = isActiveHexeditor And ProcessInWork = BxProcessJob.None
        ZoomInButton2.Enabled = isActiveHexeditor
        ZoomOutButton2.Enabled = isActiveHexeditor
        ' AndAlso stops ActiveHexEditor from being dereferenced when the flag is False. This also
        ' matters in the live-read case, where the editor exists but must not enable Undo.
        UndoButton2.Enabled = isActiveHexeditor AndAlso ActiveHexEditor.UndoRedoManager.CanUndo
        UndoButton.Enabled = UndoButton2.Enabled
        RedoButton2.Enabled = isActiveHexeditor AndAlso ActiveHexEditor.UndoRedoManager.CanRedo
        RedoButton.Enabled = RedoButton2.Enabled
        SaveButton3.Enabled = isActiveHexeditor
        SaveMenuButton.Enabled = isActiveHexeditor
        SaveAsButton2.Enabled = isActiveHexeditor
        SaveAsMenuButton.Enabled = isActiveHexeditor
        CompareFileButton2.Enabled = isActiveHexeditor
        CompareFileMenuButton.Enabled = isActiveHexeditor
        CutButton2.Enabled = isActiveHexeditor AndAlso ActiveHexEditor.CanCut
        CutButton.Enabled = CutButton2.Enabled
        CopyButton2.Enabled = isActiveHexeditor AndAlso ActiveHexEditor.CanCopy
        CopyButton.Enabled = CopyButton2.Enabled
        ' Formatted copy takes its enabled state from the plain Copy command, so it depends on
        ' CanCopy too.
        CopyFormatedButton.Enabled = CopyButton2.Enabled
        PasteButton2.Enabled = isActiveHexeditor AndAlso ActiveHexEditor.CanPaste
        PasteButton.Enabled = PasteButton2.Enabled
        DeleteButton2.Enabled = isActiveHexeditor AndAlso ActiveHexEditor.CanDelete
        DeleteButton.Enabled = DeleteButton2.Enabled
        FindReplaceButton2.Enabled = isActiveHexeditor
        FindReplaceButton.Enabled = isActiveHexeditor
        SelectAllButton.Enabled = isActiveHexeditor
        ManualSelectButton.Enabled = isActiveHexeditor
        CalculateChecksumButton.Enabled = isActiveHexeditor
        InsertIntoButton.Enabled = isActiveHexeditor
        FillSelectionButton.Enabled = isActiveHexeditor
        IncreaseDecreaseButton.Enabled = isActiveHexeditor
        CopySelectionButton.Enabled = isActiveHexeditor
        SwapDataButton.Enabled = isActiveHexeditor
        SwapBlocksButton.Enabled = isActiveHexeditor
        ' Close, Print and Close All depend on how many hex editor documents are open, not on
        ' isActiveHexeditor, so a live-read document can still be closed. With exactly one
        ' document open, Length is 1: Close is enabled and Close All Others is disabled, because
        ' it needs more than one.
        Dim OpenDocuments As BxHexDataDocument() = GetAllHexeditorDocuments()
        Dim noHexeditorsLeft As Boolean = OpenDocuments.Length <= 0
        CloseButton.Enabled = Not noHexeditorsLeft
        CloseButton2.Enabled = Not noHexeditorsLeft
        PrintBtn.Enabled = Not noHexeditorsLeft
        CloseAllDocumentsButton.Enabled = Not noHexeditorsLeft
        CloseAllDocumentsButton2.Enabled = Not noHexeditorsLeft
        CloseAllOtherDocumentsButton.Enabled = OpenDocuments.Length > 1
        CloseAllOtherDocumentsButton2.Enabled = OpenDocuments.Length > 1
        GotoFirstNotFFButton.Enabled = isActiveHexeditor
        GotoFirstNotFFButton2.Enabled = isActiveHexeditor
        GotoNextNotFFButton.Enabled = isActiveHexeditor
        GotoNextNotFFButton2.Enabled = isActiveHexeditor
        GotoLastNotFFButton.Enabled = isActiveHexeditor
        GotoLastNotFFButton2.Enabled = isActiveHexeditor
        LeftSideButton2.Enabled = isActiveHexeditor
        LeftSideButton.Enabled = isActiveHexeditor
        LeftHexNumbersButton2.Enabled = isActiveHexeditor
        LeftHexNumbersButton.Enabled = isActiveHexeditor
        LeftDecimalNumbersButton2.Enabled = isActiveHexeditor
        LeftDecimalNumbersButton.Enabled = isActiveHexeditor
        LeftTextButton2.Enabled = isActiveHexeditor
        LeftTextButton.Enabled = isActiveHexeditor
        LeftBitNumbersButton2.Enabled = isActiveHexeditor
        LeftBitNumbersButton.Enabled = isActiveHexeditor
        LeftBarsButton2.Enabled = isActiveHexeditor
        LeftBarsButton.Enabled = isActiveHexeditor
        LeftDeltaButton2.Enabled = isActiveHexeditor
        LeftDeltaButton.Enabled = isActiveHexeditor
        LeftDeltaPercentButton2.Enabled = isActiveHexeditor
        LeftDeltaPercentButton.Enabled = isActiveHexeditor
        LeftActualValuesButton2.Enabled = isActiveHexeditor
        LeftCurrentValuesButton.Enabled = isActiveHexeditor
        LeftOriginalValuesButton2.Enabled = isActiveHexeditor
        LeftOriginalValuesButton.Enabled = isActiveHexeditor
        RightSideButton2.Enabled = isActiveHexeditor
        RightSideButton.Enabled = isActiveHexeditor
        RightHexNumbersButton2.Enabled = isActiveHexeditor
        RightHexNumbersButton.Enabled = isActiveHexeditor
        RightDecimalNumbersButton2.Enabled = isActiveHexeditor
        RightDecimalNumbersButton.Enabled = isActiveHexeditor
        RightTextButton2.Enabled = isActiveHexeditor
        RightTextButton.Enabled = isActiveHexeditor
        RightBitNumbersButton2.Enabled = isActiveHexeditor
        RightBitNumbersButton.Enabled = isActiveHexeditor
        RightBarsButton2.Enabled = isActiveHexeditor
        RightBarsButton.Enabled = isActiveHexeditor
        RightDeltaButton2.Enabled = isActiveHexeditor
        RightDeltaButton.Enabled = isActiveHexeditor
        RightDeltaPercentButton2.Enabled = isActiveHexeditor
        RightDeltaPercentButton.Enabled = isActiveHexeditor
        RightActualValuesButton2.Enabled = isActiveHexeditor
        RightCurrentValuesButton.Enabled = isActiveHexeditor
        RightOriginalValuesButton2.Enabled = isActiveHexeditor
        RightOriginalValuesButton.Enabled = isActiveHexeditor
        ModeHexButton2.Enabled = isActiveHexeditor
        ModeHexButton.Enabled = isActiveHexeditor
        Mode2DButton2.Enabled = isActiveHexeditor
        Mode2DButton.Enabled = isActiveHexeditor
        Mode3DButton2.Enabled = isActiveHexeditor
        Mode3DButton.Enabled = isActiveHexeditor
        WordsPerLineButton.Enabled = isActiveHexeditor
        LesserWordsPerLineButton2.Enabled = isActiveHexeditor
        LesserWordsPerLineButton.Enabled = isActiveHexeditor
        MoreWordsPerLineButton2.Enabled = isActiveHexeditor
        MoreWordsPerLineButton.Enabled = isActiveHexeditor
        WordLenButton.Enabled = isActiveHexeditor
        WordLen8BitButton2.Enabled = isActiveHexeditor
        Wordlen8BitButton.Enabled = isActiveHexeditor
        WordLen16BitButton2.Enabled = isActiveHexeditor
        Wordlen16BitButton.Enabled = isActiveHexeditor
        WordLen24BitButton2.Enabled = isActiveHexeditor
        Wordlen24BitButton.Enabled = isActiveHexeditor
        WordLen32BitButton2.Enabled = isActiveHexeditor
        Wordlen32BitButton.Enabled = isActiveHexeditor
        WordLen64BitButton2.Enabled = isActiveHexeditor
        Wordlen64BitButton.Enabled = isActiveHexeditor
        LesserIndentButton2.Enabled = isActiveHexeditor
        LesserIndentButton.Enabled = isActiveHexeditor
        MoreIndentButton2.Enabled = isActiveHexeditor
        MoreIndentButton.Enabled = isActiveHexeditor
        IndentButton.Enabled = isActiveHexeditor
        SyncScrollbarsButton2.Enabled = isActiveHexeditor
        SyncScrollbarsButton.Enabled = isActiveHexeditor
        ' Runs regardless of isActiveHexeditor; that method checks ActiveHexDataDocument itself
        ' and returns when there is none.
        UpdateEditorTypeButtons()
        ' With words wider than one byte, the toggle shows the editor's current byte order. With
        ' 1-byte words byte order has no effect, so the toggle shows little endian and the whole
        ' byte-order group is disabled.
        If isActiveHexeditor Then
            If ActiveHexEditor.BytesPerWord > 1 Then
                If ActiveHexEditor.ByteOrder = BxByteOrder.LittleEndian Then
                    ToggleEndinessButton.Image = My.Resources.little_endian_16x16_32
                    ToggleEndinessButton.Text = StringProvider.Strings.Numbers.Endian.LittleEndianIntel
                Else
                    ToggleEndinessButton.Image = My.Resources.big_endian_16x16_32
                    ToggleEndinessButton.Text = StringProvider.Strings.Numbers.Endian.BigEndianMotorola
                End If
            Else
                ToggleEndinessButton.Image = My.Resources.little_endian_16x16_32
                ToggleEndinessButton.Text = StringProvider.Strings.Numbers.Endian.LittleEndianIntel
            End If
            ' These checks follow the editor's ByteOrder even when the group is disabled. With
            ' BytesPerWord = 1 and BigEndian, BigEndianButton is checked but greyed out.
            LittleEndianButton.Checked = ActiveHexEditor.ByteOrder = BxByteOrder.LittleEndian
            BigEndianButton.Checked = ActiveHexEditor.ByteOrder = BxByteOrder.BigEndian
            ToggleEndinessButton.Enabled = ActiveHexEditor.BytesPerWord > 1
            ByteOrderButton.Enabled = ToggleEndinessButton.Enabled
            BigEndianButton.Enabled = ByteOrderButton.Enabled
            LittleEndianButton.Enabled = ByteOrderButton.Enabled
            ' Word sizes map 1→8, 2→16, 3→24, 4→32 and 8→64 bits. Any other BytesPerWord, such as
            ' 5, leaves every word-length entry unchecked.
            WordLen8BitButton2.Checked = ActiveHexEditor.BytesPerWord = 1
            Wordlen8BitButton.Checked = WordLen8BitButton2.Checked
            WordLen16BitButton2.Checked = ActiveHexEditor.BytesPerWord = 2
            Wordlen16BitButton.Checked = WordLen16BitButton2.Checked
            WordLen24BitButton2.Checked = ActiveHexEditor.BytesPerWord = 3
            Wordlen24BitButton.Checked = WordLen24BitButton2.Checked
            WordLen32BitButton2.Checked = ActiveHexEditor.BytesPerWord = 4
            Wordlen32BitButton.Checked = WordLen32BitButton2.Checked
            WordLen64BitButton2.Checked = ActiveHexEditor.BytesPerWord = 8
            Wordlen64BitButton.Checked = WordLen64BitButton2.Checked
        Else
            ToggleEndinessButton.Image = My.Resources.little_endian_16x16_32
            ToggleEndinessButton.Text = StringProvider.Strings.Numbers.Endian.ByteOrder
            ToggleEndinessButton.Enabled = False
            ByteOrderButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Marks which view type each pane of the active document uses, one check per side for each
    ''' UIViewType compared. It reads ActiveHexDataDocument rather than ActiveHexEditor, so checks
    ''' still update in the live-read case where UpdateButtonProperties disables the buttons. With
    ''' no document it returns and the previous checks stay as they were.
    ''' </summary>
    Private Sub UpdateEditorTypeButtons()
        If ActiveHexDataDocument Is Nothing Then Return
        LeftHexNumbersButton2.Checked = (ActiveHexDataDocument.HexEditor.LeftEditorType = UIViewType.ByteEdit)
        LeftHexNumbersButton.Checked = LeftHexNumbersButton2.Checked
        LeftDecimalNumbersButton2.Checked = (ActiveHexDataDocument.HexEditor.LeftEditorType = UIViewType.DecimalEdit)
        LeftDecimalNumbersButton.Checked = LeftDecimalNumbersButton2.Checked
        LeftTextButton2.Checked = (ActiveHexDataDocument.HexEditor.LeftEditorType = UIViewType.TextByte)
        ' Text shown as words is tracked apart from text shown as bytes, so at most one of
        ' TextByte and TextWord is checked per side.
        LeftTextWordButton2.Checked = (ActiveHexDataDocument.HexEditor.LeftEditorType = UIViewType.TextWord)
        LeftTextWord2Button.Checked = LeftTextWordButton2.Checked
        LeftTextButton.Checked = LeftTextButton2.Checked
        LeftBitNumbersButton2.Checked = (ActiveHexDataDocument.HexEditor.LeftEditorType = UIViewType.Bit)
        LeftBitNumbersButton.Checked = LeftBitNumbersButton2.Checked
        LeftBarsButton2.Checked = (ActiveHexDataDocument.HexEditor.LeftEditorType = UIViewType.Bars)
        LeftBarsButton.Checked = LeftBarsButton2.Checked
        LeftDeltaButton2.Checked = (ActiveHexDataDocument.HexEditor.LeftEditorType = UIViewType.Delta)
        LeftDeltaButton.Checked = LeftDeltaButton2.Checked
        LeftDeltaPercentButton2.Checked = (ActiveHexDataDocument.HexEditor.LeftEditorType = UIViewType.Procent)
        LeftDeltaPercentButton.Checked = LeftDeltaPercentButton2.Checked

        RightHexNumbersButton2.Checked = (ActiveHexDataDocument.HexEditor.RightEditorType = UIViewType.ByteEdit)
        RightHexNumbersButton.Checked = RightHexNumbersButton2.Checked
        RightDecimalNumbersButton2.Checked = (ActiveHexDataDocument.HexEditor.RightEditorType = UIViewType.DecimalEdit)
        RightDecimalNumbersButton.Checked = RightDecimalNumbersButton2.Checked
        RightTextButton2.Checked = (ActiveHexDataDocument.HexEditor.RightEditorType = UIViewType.TextByte)
        RightTextWordButton2.Checked = (ActiveHexDataDocument.HexEditor.RightEditorType = UIViewType.TextWord)
        RightTextWord2Button.Checked = RightTextWordButton2.Checked
        RightTextButton.Checked = RightTextButton2.Checked
        RightBitNumbersButton2.Checked = (ActiveHexDataDocument.HexEditor.RightEditorType = UIViewType.Bit)
        RightBitNumbersButton.Checked = RightBitNumbersButton2.Checked
        RightBarsButton2.Checked = (ActiveHexDataDocument.HexEditor.RightEditorType = UIViewType.Bars)
        RightBarsButton.Checked = RightBarsButton2.Checked
        RightDeltaButton2.Checked = (ActiveHexDataDocument.HexEditor.RightEditorType = UIViewType.Delta)
        RightDeltaButton.Checked = RightDeltaButton2.Checked
        RightDeltaPercentButton2.Checked = (ActiveHexDataDocument.HexEditor.RightEditorType = UIViewType.Procent)
        RightDeltaPercentButton.Checked = RightDeltaPercentButton2.Checked
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' The setter copies the old job into LastProcessJob before storing the new one, so
    ''' LastProcessJob always holds the value just replaced. Assigning the same job twice makes both
    ''' fields equal. Each assignment refreshes the status text; assigning the field directly would
    ''' skip both steps.
    ''' </summary>
    Private Property ProcessInWork() As BxProcessJob
        Get
            Return mProcessInWork
        End Get
        Set(ByVal value As BxProcessJob)
            LastProcessJob = mProcessInWork
            mProcessInWork = value
            UpdateStatusText()
        End Set
    End Property

    ''' <summary>
    ''' Read-only view of the variant id last passed to SetChipVariant.
    ''' </summary>
    Private ReadOnly Property ChipVariantID() As Int32
        Get
            Return mChipVariantID
        End Get
    End Property

    ''' <summary>
    ''' Read-only view of the variant name last passed to SetChipVariant.
    ''' </summary>
    Private ReadOnly Property ChipVariantName() As String
        Get
            Return mChipVariantName
        End Get
    End Property
#End Region

#Region " Find/Replace stuff "
    ''' <summary>
    ''' Re-applies the current chip variant so values read from the production database are fetched
    ''' again. The id and name are saved first because the intermediate call with
    ''' BxConst.InvalidChipVariantID overwrites both fields. That call runs the whole of
    ''' SetChipVariant, including CheckValidOperations and the option settings rebuild.
    ''' </summary>
    Public Sub ProgProductionDataBaseChanged()
        Dim saveChipVariantID As Int32 = mChipVariantID
        Dim saveChipVariantName As String = mChipVariantName
        SetChipVariant(BxConst.InvalidChipVariantID, "Update")
        SetChipVariant(saveChipVariantID, saveChipVariantName)
    End Sub

    ''' <summary>
    ''' Fields are assigned before CheckValidOperations runs. Only the active document's block size
    ''' changes; other open documents keep their BytesPerBlock.
    ''' </summary>
    Private Sub SetChipVariant(ByVal chipVariantID As Int32, ByVal chipVariantName As String)
        mChipVariantID = chipVariantID
        mChipVariantName = chipVariantName
        CheckValidOperations()
        mDb.GetChipVariantBitsPerAddress(chipVariantID, 0)
        If ActiveHexDataDocument IsNot Nothing Then
            ' Bits per address are rounded up to whole bytes. The / operator gives a Double, so 12
            ' bits gives 1.5, which rounds up to 2 bytes; 8 bits gives 1 byte and 16 gives 2. The
            ' buttons are then refreshed so the word-size and byte-order controls match the new
            ' block size.
            ActiveHexDataDocument.BytesPerBlock = CInt(System.Math.Ceiling(mDb.GetChipVariantBitsPerAddress(chipVariantID, 0) / 8))
            UpdateButtonProperties()
        End If
        ' Runs even with no active document. The previous settings object is handed to the new
        ' instance along with the new id.
        mChipOptionSettings = New BxChipOptionSettings(chipVariantID, mChipOptionSettings)
    End Sub
#End Region

#Region "toolbar handlers"
    ''' <summary>
    ''' Two independent Select Case True blocks run in turn. In each, the first Case whose reference
    ''' comparison is True wins, and a sender that matches no Case does nothing. The first block
    ''' only opens menus. The second sends editing commands to ActiveHexEditor without a null check,
    ''' so these commands require an active editor; most of them are disabled by
    ''' UpdateButtonProperties when no editor counts as active.
    ''' </summary>
    Private Sub ToolbarHandlerButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim doc As BxHexDataDocument = ActiveHexDataDocument
        Select Case True
            Case sender Is FileMenu
                FileMenu.Visible = True
            Case sender Is EditMenu
                EditMenu.Visible = True
            Case sender Is ViewMenu
                ViewMenu.Visible = True
            Case sender Is ProgrammerMenu
                ProgrammerMenu.Visible = True
            Case sender Is ChecksumMenu
                ChecksumMenu.Visible = True
        End Select
        Select Case True
            Case sender Is SelectAllButton
                ActiveHexEditor.SelectionManager.SelectAll()
            Case sender Is ManualSelectButton
                ActiveHexEditor.OpenManualSelectionDialog()
            Case sender Is CalculateChecksumButton
                ActiveHexEditor.OpenCalculateChecksumDialog()
            Case sender Is InsertIntoButton
                ActiveHexEditor.OpenFillIntoDialog()
            Case sender Is FillConstantButton
                ActiveHexEditor.OpenFillSelectionDialog()
            Case sender Is FillRandomButton
                ActiveHexEditor.FillselectionWithRandomValues()
            Case sender Is FillSequenceButton
                ActiveHexEditor.OpenFillSelectionSequentialDialog()
            Case sender Is IncreaseDecreaseButton
                ActiveHexEditor.OpenIncreaseDecreaseDialog()
            Case sender Is CopySelectionButton
                ActiveHexEditor.OpenCopyToDialog()
            Case sender Is SwapDataButton
                ActiveHexEditor.OpenSwapContentDialog()
            Case sender Is SwapBlocksButton
                ActiveHexEditor.OpenSwapDataRangeDialog()
        End Select
    End Sub
#End Region

#Region "Const Helper Routines"
    ''' <summary>
    ''' Makes move, rotate and zoom act like radio buttons: the chosen pair is checked and the other
    ''' two pairs are cleared. Only the "2" copies are matched, so passing any other button changes
    ''' nothing.
    ''' </summary>
    Private Sub ChartCursorMode(ByVal button As BxToolStripButton)
        Select Case True
            Case button Is ChartModeMoveButton2
                ChartModeRotateButton2.Checked = False
                ChartModeRotateButton.Checked = False
                ChartModeZoomButton2.Checked = False
                ChartModeZoomButton.Checked = False
                ChartModeMoveButton.Checked = True
                ChartModeMoveButton2.Checked = True
            Case button Is ChartModeRotateButton2
                ChartModeMoveButton2.Checked = False
                ChartModeMoveButton.Checked = False
                ChartModeZoomButton2.Checked = False
                ChartModeZoomButton.Checked = False
                ChartModeRotateButton2.Checked = True
                ChartModeRotateButton.Checked = True
            Case button Is ChartModeZoomButton2
                ChartModeMoveButton2.Checked = False
                ChartModeMoveButton.Checked = False
                ChartModeRotateButton2.Checked = False
                ChartModeRotateButton.Checked = False
                ChartModeZoomButton2.Checked = True
                ChartModeZoomButton.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Checks the one pair of current-value layer buttons that matches Mode and clears the other
    ''' five pairs; a Mode outside these six values clears all of them.
    ''' </summary>
    Private Sub ChartCurrentValuesViewMode(ByVal Mode As BxChart3DViewMode)
        ChartActualValueNormalButton.Checked = Mode = BxChart3DViewMode.Standard
        ChartActualValueNormalButton2.Checked = Mode = BxChart3DViewMode.Standard
        ChartActualValueTransparentButton2.Checked = Mode = BxChart3DViewMode.Transparent
        ChartActualValueTransparentButton.Checked = Mode = BxChart3DViewMode.Transparent
        ChartActualValueContourButton2.Checked = Mode = BxChart3DViewMode.Contour
        ChartActualValueContourButton.Checked = Mode = BxChart3DViewMode.Contour
        ChartActualValueWireframeButton2.Checked = Mode = BxChart3DViewMode.WireFrame
        ChartActualValueWireframeButton.Checked = Mode = BxChart3DViewMode.WireFrame
        ChartActualValueFlatButton2.Checked = Mode = BxChart3DViewMode.Flat
        ChartActualValueFlatButton.Checked = Mode = BxChart3DViewMode.Flat
        ChartActualValueOffButton2.Checked = Mode = BxChart3DViewMode.Off
        ChartActualValueOffButton.Checked = Mode = BxChart3DViewMode.Off
    End Sub

    ''' <summary>
    ''' Same rule as ChartCurrentValuesViewMode, applied to the original-value layer buttons.
    ''' </summary>
    Private Sub ChartOriginalValuesViewMode(ByVal Mode As BxChart3DViewMode)
        ChartOriginalValueNormalButton2.Checked = Mode = BxChart3DViewMode.Standard
        ChartOriginalValueNormalButton.Checked = Mode = BxChart3DViewMode.Standard
        ChartOriginalValueTransparentButton2.Checked = Mode = BxChart3DViewMode.Transparent
        ChartOriginalValueTransparentButton.Checked = Mode = BxChart3DViewMode.Transparent
        ChartOriginalValueContourButton2.Checked = Mode = BxChart3DViewMode.Contour
        ChartOriginalValueContourButton.Checked = Mode = BxChart3DViewMode.Contour
        ChartOriginalValueWireframeButton2.Checked = Mode = BxChart3DViewMode.WireFrame
        ChartOriginalValueWireframeButton.Checked = Mode = BxChart3DViewMode.WireFrame
        ChartOriginalValueFlatButton2.Checked = Mode = BxChart3DViewMode.Flat
        ChartOriginalValueFlatButton.Checked = Mode = BxChart3DViewMode.Flat
        ChartOriginalValueOffButton2.Checked = Mode = BxChart3DViewMode.Off
        ChartOriginalValueOffButton.Checked = Mode = BxChart3DViewMode.Off
    End Sub
#End Region

    ''' <summary>
    ''' Raised when an editor's read-only state changes, and refreshes the tab text of the document
    ''' that owns the sender. TryCast gives Nothing for other senders, but the DirectCast in the
    ''' last line requires sender to be a BxHexeditor.
    ''' </summary>
    Private Sub ReadonlyChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim doc As BxHexDataDocument = GetHexDataDocumentFromHexEditor(TryCast(sender, BxHexeditor))
        If doc IsNot Nothing Then
            doc.UpdateDocumentTabText()
        End If
        HexEditorFindReplaceForm.GetInstance(DirectCast(sender, BxHexeditor))
    End Sub

    ''' <summary>
    ''' Builds a tab, lets NewHexEditor fill it, and sizes it to the tab control's client area
    ''' before adding it. The new tab is selected before ActiveHexEditor is focused and the buttons
    ''' are refreshed, so both steps run after the new document becomes the selected tab.
    ''' </summary>
    Public Sub OpenAndActivateHexeditorDocument(ByVal aTitle As String, ByVal isLiveReadingDocument As Boolean)
        Dim NewDocumentTabPage As New TabPage(aTitle)
        NewHexEditor(NewDocumentTabPage, isLiveReadingDocument)
        NewDocumentTabPage.Size = myDocumentTabControl.ClientSize
        myDocumentTabControl.TabPages.Add(NewDocumentTabPage)
        myDocumentTabControl.SelectedTab = NewDocumentTabPage
        ActiveHexEditor.Focus()
        UpdateButtonProperties()
    End Sub

    ''' <summary>
    ''' Keeps the pane-type checks in step when an editor changes its left or right view type
    ''' outside these menus.
    ''' </summary>
    Private Sub aHexeditorType_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEditorTypeButtons()
    End Sub

    ''' <summary>
    ''' Imports a file onto the current tab.
    ''' </summary>
    ''' <param name="FileFormat">File format to import</param>
    Friend Sub ImportFile(ByVal FileFormat As Bridalio.Shared.HexFileFormat)
        ' The dialog is modal, and the file is loaded only when ButtonImport is True after it
        ' closes; cancelling leaves the editor untouched. The dialog's offset is passed to
        ' LoadFileIntoEditor, the editor is invalidated so it repaints with the new data, and the
        ' dialog is disposed on both the import and cancel paths.
        Dim AImportFileDialog As New ImportFileDialog()
        AImportFileDialog.ShowDialog()
        If AImportFileDialog.ButtonImport Then
            LoadFileIntoEditor(True, AImportFileDialog.FilePath, FileFormat, AImportFileDialog.Offset, True)
            ActiveHexEditor.Invalidate()
        End If
        AImportFileDialog.Dispose()
    End Sub

End Class
End Namespace
