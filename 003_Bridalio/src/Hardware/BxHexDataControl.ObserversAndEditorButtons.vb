' Localizes the control's menus and toolbars, reacts to programmer job-queue events, asks to save
' before a hex-editor tab closes, and routes menu and toolbar clicks to the active hex editor or
' document. Most commands exist twice, as a toolbar button and a menu item, and one handler serves
' both through its Handles clause. Job events and the cancel path share the fields
' mShowProgrammerChipWorkDataAfterJobFinished, mHexEditorLiveReadTarget and StopRepeatingJobs with
' JobFinished. A finished read flows from the programmer's ChipWorkData into a newly opened or
' activated editor tab. File commands use mSelectedFileFormat, which only the format buttons
' change, while Ctrl+S always uses automatic format detection.
#Region "IMPORTS"


Imports Bridalio.Hexdata
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.BXIO
Imports Bridalio.Windows.Forms

#End Region

Namespace Hardware
Partial Public Class BxHexDataControl
    Inherits System.Windows.Forms.UserControl
    Implements ILanguageObserver
    Implements IJobQueueEventObserver
    Implements iObserver


    ''' <summary>
    ''' Reassigns every visible caption from StringProvider for the current language. Many menu
    ''' items copy the tooltip of their toolbar twin, so each such pair shows the same text and each
    ''' string is looked up only once.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
        ' Both file dialogs get the same filter text, rebuilt for the new language.
        OpenFileDialog.Filter = FileDialogFilter.GetFileDialogFilterText()
        SaveFileDialog.Filter = FileDialogFilter.GetFileDialogFilterText()
        ChecksumMenu.ToolTipText = StringProvider.Strings.Other.ChecksumOfFileTooltip
        CloseButton.Text = StringProvider.Strings.Common.Close
        CloseButton2.Text = StringProvider.Strings.Common.Close
        SaveButton2.Text = StringProvider.Strings.Files.Save
        CloseAllDocumentsButton.Text = StringProvider.Strings.Documents.CloseAllDocuments
        CloseAllDocumentsButton2.Text = StringProvider.Strings.Documents.CloseAllDocuments
        CloseAllOtherDocumentsButton.Text = StringProvider.Strings.Documents.CloseAllOther
        CloseAllOtherDocumentsButton2.Text = StringProvider.Strings.Documents.CloseAllOther
        NewButton2.ToolTipText = StringProvider.Strings.Documents.NewDocument
        ' This line reads the tooltip set on the line above, so the two lines must stay in this
        ' order, or the menu item would show the previous language.
        NewMenuButton.Text = NewButton2.ToolTipText
        OpenButton2.ToolTipText = StringProvider.Strings.Files.OpenFile
        OpenMenuButton.Text = OpenButton2.ToolTipText
        ImportButton2.ToolTipText = StringProvider.Strings.Files.ImportFile
        ImportFileMenuButton.Text = ImportButton2.ToolTipText
        CompareFileButton2.ToolTipText = StringProvider.Strings.Files.CompareEditorWithFile
        CompareFileMenuButton.Text = CompareFileButton2.ToolTipText
        SaveButton3.ToolTipText = StringProvider.Strings.Files.SaveToFile
        SaveMenuButton.Text = SaveButton3.ToolTipText
        SaveAsButton2.ToolTipText = StringProvider.Strings.Files.SaveAs
        SaveAsMenuButton.Text = SaveAsButton2.ToolTipText
        RecentFilesMenuButton.Text = StringProvider.Strings.Files.RecentFiles
        CutButton2.ToolTipText = StringProvider.Strings.Edit.Cut
        CutButton.Text = CutButton2.ToolTipText
        CopyButton2.ToolTipText = StringProvider.Strings.Edit.Copy
        CopyButton.Text = CopyButton2.ToolTipText
        PasteButton2.ToolTipText = StringProvider.Strings.Edit.Paste
        PasteButton.Text = PasteButton2.ToolTipText
        DeleteButton2.ToolTipText = StringProvider.Strings.Edit.Delete
        DeleteButton.Text = DeleteButton2.ToolTipText
        UndoButton2.ToolTipText = StringProvider.Strings.Edit.Undo
        UndoButton.Text = UndoButton2.ToolTipText
        RedoButton2.ToolTipText = StringProvider.Strings.Edit.Redo
        RedoButton.Text = RedoButton2.ToolTipText
        LesserWordsPerLineButton2.ToolTipText = StringProvider.Strings.HexEditor.DecIndent
        LesserWordsPerLineButton.Text = LesserWordsPerLineButton2.ToolTipText
        MoreWordsPerLineButton2.ToolTipText = StringProvider.Strings.HexEditor.IncIndent
        MoreWordsPerLineButton.Text = MoreWordsPerLineButton2.ToolTipText
        WordLen8BitButton2.ToolTipText = StringProvider.Strings.Numbers.Format.WordLength1Byte
        Wordlen8BitButton.Text = WordLen8BitButton2.ToolTipText
        WordLen16BitButton2.ToolTipText = StringProvider.Strings.Numbers.Format.WordLength2Byte
        Wordlen16BitButton.Text = WordLen16BitButton2.ToolTipText
        WordLen32BitButton2.ToolTipText = StringProvider.Strings.Numbers.Format.WordLength4Byte
        Wordlen32BitButton.Text = WordLen32BitButton2.ToolTipText
        WordLen64BitButton2.ToolTipText = StringProvider.Strings.Numbers.Format.WordLength8Byte
        Wordlen64BitButton.Text = WordLen64BitButton2.ToolTipText
        WordLenButton.Text = StringProvider.Strings.Numbers.Format.WordLength
        ByteOrderButton.Text = StringProvider.Strings.Numbers.Endian.ByteOrder
        WordsPerLineButton.Text = StringProvider.Strings.HexEditor.WordsPerLine
        IndentButton.Text = StringProvider.Strings.HexEditor.Offset
        MoreIndentButton.Text = StringProvider.Strings.Common.Increase
        LesserIndentButton.Text = StringProvider.Strings.Common.Decrease
        DevicesButton.Text = StringProvider.Strings.Programmer.ConnectedProgrammers
        BlinkLEDButton.Text = StringProvider.Strings.Programmer.BlinkProgrammer

        ' The placeholder prompt is written only while no chip is selected, so the name of a
        ' chosen chip is not overwritten on a language change.
        If ChipVariantID = BxConst.InvalidChipVariantID Then
            DisplayChipName(StringProvider.Strings.Chip.Process.PleaseChooseAChip, False)
        End If

        RecentChipsButton.Text = StringProvider.Strings.Chip.Common.Last10UsedChips
        ChipOptionsButton.Text = StringProvider.Strings.Chip.Options.ChipOptions
        ChipOptionsButton.Text = StringProvider.Strings.Chip.Options.ChipOptions
        SerialNumbersButton2.Text = StringProvider.Strings.Chip.SerialNumbers.SerialNumbersOptionally
        SerialNumbersButton.Text = StringProvider.Strings.Chip.SerialNumbers.SerialNumbersOptionally
        SerialNumbersButton.Text = StringProvider.Strings.Chip.SerialNumbers.SerialNumbersOptionally
        ProgramProcessButton.ToolTipText = StringProvider.Strings.Chip.Methods.Program.ProgramChip
        ReadProcessButton.ToolTipText = StringProvider.Strings.Chip.Methods.Read.ReadChip
        ReadJobReadIntoActiveEditorButton.Text = StringProvider.Strings.Chip.Options.ReadIntoActiveHexEditor
        ReadJobReadAdditionallyButton.Text = StringProvider.Strings.Chip.Options.ReadAdditionallyToActiveHexEditor
        SyncScrollbarsButton2.ToolTipText = StringProvider.Strings.Edit.SynchronizeEditorScrolling
        SyncScrollbarsButton.Text = SyncScrollbarsButton2.ToolTipText
        ChecksumMenu.Text = StringProvider.Strings.Numbers.Checksum.Title
        ' These three tooltips copy the Text of their menu twins, which this method does not set,
        ' so they mirror whatever text those menu items already hold.
        ModeHexButton2.ToolTipText = ModeHexButton.Text
        Mode2DButton2.ToolTipText = Mode2DButton.Text
        Mode3DButton2.ToolTipText = Mode3DButton.Text
        ChartZoomButton.Text = StringProvider.Strings.Chart.ChartZoom
        ZoomInButton.Text = StringProvider.Strings.Chart.ZoomIn
        ZoomInButton2.ToolTipText = ZoomInButton.Text
        ZoomOutButton.Text = StringProvider.Strings.Chart.ZoomOut
        ZoomOutButton2.ToolTipText = ZoomOutButton.Text
        ChartAutoHeightButton.Text = StringProvider.Strings.Chart.ChartAutoSizeHeight
        ChartAutoHeightButton2.ToolTipText = ChartAutoHeightButton.Text
        ChartModeMoveButton.Text = StringProvider.Strings.Chart.MouseMovesChart
        ChartModeMoveButton2.ToolTipText = ChartModeMoveButton.Text
        ChartModeRotateButton.Text = StringProvider.Strings.Chart.MouseRotatesChart
        ChartModeRotateButton2.ToolTipText = ChartModeRotateButton.Text
        ChartModeZoomButton.Text = StringProvider.Strings.Chart.MouseZoomsChart
        ChartModeZoomButton2.ToolTipText = ChartModeZoomButton.Text
        ActualValuesButton.Text = StringProvider.Strings.Chart.Drawing.DrawCurrentValues
        ChartActualValueOffButton.Text = StringProvider.Strings.Common.Off
        ChartActualValueNormalButton.Text = StringProvider.Strings.Chart.Drawing.DrawStandard
        ChartActualValueTransparentButton.Text = StringProvider.Strings.Chart.Drawing.DrawTransparent
        ChartActualValueContourButton.Text = StringProvider.Strings.Chart.Drawing.DrawContour
        ChartActualValueWireframeButton.Text = StringProvider.Strings.Chart.Drawing.DrawWireframe
        ChartActualValueFlatButton.Text = StringProvider.Strings.Chart.Drawing.DrawFlat
        OriginalValuesButton.Text = StringProvider.Strings.Chart.Drawing.DrawOriginalValues
        ChartOriginalValueOffButton.Text = StringProvider.Strings.Common.Off
        ChartOriginalValueNormalButton.Text = StringProvider.Strings.Chart.Drawing.DrawStandard
        ChartOriginalValueTransparentButton.Text = StringProvider.Strings.Chart.Drawing.DrawTransparent
        ChartOriginalValueContourButton.Text = StringProvider.Strings.Chart.Drawing.DrawContour
        ChartOriginalValueWireframeButton.Text = StringProvider.Strings.Chart.Drawing.DrawWireframe
        ChartOriginalValueFlatButton.Text = StringProvider.Strings.Chart.Drawing.DrawFlat
        ActualValuesButton2.Text = StringProvider.Strings.Chart.Drawing.DrawCurrentValues
        ChartActualValueOffButton2.Text = StringProvider.Strings.Common.Off
        ChartActualValueNormalButton2.Text = StringProvider.Strings.Chart.Drawing.DrawStandard
        ChartActualValueTransparentButton2.Text = StringProvider.Strings.Chart.Drawing.DrawTransparent
        ChartActualValueContourButton2.Text = StringProvider.Strings.Chart.Drawing.DrawContour
        ChartActualValueWireframeButton2.Text = StringProvider.Strings.Chart.Drawing.DrawWireframe
        ChartActualValueFlatButton2.Text = StringProvider.Strings.Chart.Drawing.DrawFlat
        OriginalValuesButton2.Text = StringProvider.Strings.Chart.Drawing.DrawOriginalValues
        ChartOriginalValueOffButton2.Text = StringProvider.Strings.Common.Off
        ChartOriginalValueNormalButton2.Text = StringProvider.Strings.Chart.Drawing.DrawStandard
        ChartOriginalValueTransparentButton2.Text = StringProvider.Strings.Chart.Drawing.DrawTransparent
        ChartOriginalValueContourButton2.Text = StringProvider.Strings.Chart.Drawing.DrawContour
        ChartOriginalValueWireframeButton2.Text = StringProvider.Strings.Chart.Drawing.DrawWireframe
        ChartOriginalValueFlatButton2.Text = StringProvider.Strings.Chart.Drawing.DrawFlat

        ' Status text and the recent-chip list are refreshed only after all captions are in place.
        UpdateStatusText()
        FillComboBoxWithLastUsedChips()

        ' Removes every ampersand from the top-level menu captions, so no mnemonic letter is
        ' underlined; for example "&File" becomes "File". A doubled "&&" is removed as well.
        FileMenu.Text = FileMenu.Text.Replace("&", "")
        EditMenu.Text = EditMenu.Text.Replace("&", "")
        ViewMenu.Text = ViewMenu.Text.Replace("&", "")
        ProgrammerMenu.Text = ProgrammerMenu.Text.Replace("&", "")

        ' The status label is resized last, after the caption and status text changes above have
        ' been applied.
        ResizeStatusLabelReplacement()
    End Sub

    ''' <summary>
    ''' Stores the job that has just started. Unlike the other notifications, this one passes the
    ''' job itself rather than the queue.
    ''' </summary>
    Public Sub QueueJobStarted(ByVal sender As BxProcessJob) Implements IJobQueueEventObserver.QueueJobStarted
        ProcessInWork = sender
    End Sub

    ''' <summary>
    ''' Finishing a single job needs no handling here; cleanup happens in AllQueueJobsFinished,
    ''' AsyncProgrammerJobStopped or the cancel notifications.
    ''' </summary>
    Public Sub QueueJobFinished(ByVal sender As ProgrammerJobQueue) Implements IJobQueueEventObserver.QueueJobFinished
    End Sub

    ''' <summary>
    ''' When the whole queue is done, the same finish handling runs as for an asynchronous stop.
    ''' </summary>
    Public Sub AllQueueJobsFinished(ByVal sender As ProgrammerJobQueue) Implements IJobQueueEventObserver.AllQueueJobsFinished
        JobFinished()
    End Sub

    Public Sub AsyncProgrammerJobStopped(ByVal sender As ProgrammerJobQueue) Implements IJobQueueEventObserver.AsyncProgrammerJobStopped
        JobFinished()
    End Sub

    ''' <summary>
    ''' On a fault the queue is first cancelled (live-read editor released, StopRepeatingJobs set)
    ''' and then finished. The order matters, because JobCanceled clears
    ''' mShowProgrammerChipWorkDataAfterJobFinished before JobFinished runs.
    ''' </summary>
    Public Sub JobQueueCanceledByFault(ByVal sender As ProgrammerJobQueue, ByVal abortFurtherCopies As Boolean) Implements IJobQueueEventObserver.JobQueueCanceledByFault
        JobCanceled()
        JobFinished()
    End Sub

    ''' <summary>
    ''' Unlike the fault case, a stop only cancels and does not call JobFinished here.
    ''' abortFurtherCopies is not used by either cancel handler.
    ''' </summary>
    Public Sub JobQueueCanceledByStop(ByVal sender As ProgrammerJobQueue, ByVal abortFurtherCopies As Boolean) Implements IJobQueueEventObserver.JobQueueCanceledByStop
        JobCanceled()
    End Sub

    ''' <summary>
    ''' Shows the programmer's read buffer in an editor tab. The tab name is the buffer's file name
    ''' when that file exists and does not lie directly in the system temp folder. Otherwise the
    ''' chip variant name is used. For example, a buffer file at &lt;temp&gt;\dump.bin gives a tab
    ''' named after the chip variant, not dump.bin.
    ''' </summary>
    Public Sub ShowBufferInHexEditor(ByVal sender As ProgrammerJobQueue) Implements IJobQueueEventObserver.ShowBufferInHexEditor

        Dim binaryDocument As BxBinaryDocument = sender.BxProgrammer.ChipWorkData.ReadDataBinaryDocument
        Dim documentName As String = Nothing
        Dim directoryName As String
        Dim isTempFile As Boolean = False

        ' A buffer without a file name skips the file-system checks, so documentName stays Nothing
        ' and the chip variant name is used.
        If binaryDocument.FileName IsNot Nothing Then
            ' Any exception from the path or file checks is swallowed. documentName then keeps
            ' whatever it held when the exception occurred, and isTempFile stays False.
            Try
                If System.IO.File.Exists(binaryDocument.FileName) Then
                    documentName = System.IO.Path.GetFileName(binaryDocument.FileName)
                    directoryName = System.IO.Path.GetDirectoryName(binaryDocument.FileName)

                    ' The separator is appended so the directory can match GetTempPath, which ends
                    ' with one. For example, "...\Temp" becomes "...\Temp\". A file in a subfolder
                    ' of temp still does not match.
                    If System.IO.Directory.Exists(directoryName) Then
                        directoryName &= System.IO.Path.DirectorySeparatorChar
                    End If

                    ' The comparison is ordinal and ignores case, so differences only in letter
                    ' case still count as the temp folder.
                    If System.IO.Path.GetTempPath().Equals(directoryName, StringComparison.OrdinalIgnoreCase) Then
                        isTempFile = True
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        ' Covers three cases: the file name was null, the file was missing, or it sits in the temp
        ' folder.
        If documentName Is Nothing OrElse isTempFile Then
            documentName = sender.BxProgrammer.ChipVariantName
        End If

        ' Opens a tab with this name, or activates one that already has it. The result is checked
        ' through ActiveHexDataDocument below.
        OpenAndActivateHexeditorDocument(documentName, False)

        ' Further steps run only when a document became active. If none did, only the undo/redo
        ' buttons are refreshed.
        If ActiveHexDataDocument IsNot Nothing Then
            ' Programmer and chip selection are switched to the programmer that produced the
            ' buffer before its data is attached to the editor.
            Me.ChooseProgrammer(sender.BxProgrammer, Nothing)
            Me.ChooseChip(sender.BxProgrammer, Nothing)
            ' The editor now shows the programmer's read buffer as its binary document.
            ActiveHexEditor.Document.BinaryDocument = sender.BxProgrammer.ChipWorkData.ReadDataBinaryDocument

            ' Only a real, non-temporary file becomes the document's file name. The document is
            ' then marked unmodified and watched for changes on disk. A buffer from a temp file
            ' keeps no name and is not watched, so a later save has to ask for a target.
            If Not isTempFile Then
                ActiveHexEditor.Document.FileName = sender.BxProgrammer.ChipWorkData.ReadDataBinaryDocument.FileName
                ActiveHexEditor.Document.SetModified(False)
                ActiveHexEditor.Document.AddFileObversation()
            End If
        End If

        ' Runs whether or not a document was opened, so the undo/redo states match whichever
        ' editor is active now.
        UpdateUndoRedoButtons()
    End Sub


#Region "Private Methods"

    ''' <summary>
    ''' Cancels the post-job handling. It turns off showing the chip work data after the job, hands
    ''' the live-read editor back, and asks repeating jobs to stop.
    ''' </summary>
    Private Sub JobCanceled()
        mShowProgrammerChipWorkDataAfterJobFinished = False

        ' The editor's read-only flag is reset before its reference is dropped. Without this, the
        ' editor that was being filled live would stay locked after a cancel.
        If mHexEditorLiveReadTarget IsNot Nothing Then
            mHexEditorLiveReadTarget.Readonly = False
            mHexEditorLiveReadTarget = Nothing
        End If

        StopRepeatingJobs = True
    End Sub

    ''' <summary>
    ''' Returns True when closing must be cancelled. It returns False if there is no document or
    ''' editor, if the editor is unmodified, if the user answers No (changes are discarded), or if
    ''' the data was saved. It returns True only when the user wants to save an unnamed editor and
    ''' then cancels the save dialog.
    ''' </summary>
    Private Function Before_Closing_Hexeditor(ByVal theDocument As BxHexDataDocument) As Boolean

        Dim cancelClosing As Boolean = False

        If theDocument IsNot Nothing Then
            Dim editor As IEditor = theDocument.HexEditor

            If editor IsNot Nothing AndAlso editor.IsModified Then
                ' The editor's file name is inserted into the localized prompt. For an unnamed
                ' editor every double quote is removed, so a quoted file-name placeholder does not
                ' appear as an empty pair of quotes.
                Dim message As String = String.Format(StringProvider.Strings.Files.SaveModifications, editor.FileName)

                If String.IsNullOrEmpty(editor.FileName) Then
                    message = message.Replace("""", "")
                End If

                ' Button2, "No", is the default, so pressing Enter discards the changes rather
                ' than starting a save.
                If BxMsgBox.ShowDialog(message, MessageBoxButtons.YesNo, Nothing, MessageBoxDefaultButton.Button2, Nothing, Nothing, Nothing) = DialogResult.Yes Then
                    ' An unnamed editor needs a target first. A named one is saved in place
                    ' without a dialog.
                    If editor.FileName = "" Then
                        ' Clearing FileName keeps the dialog from proposing an earlier name.
                        ' DoEvents lets pending window messages from the closed message box run
                        ' before the save dialog opens.
                        SaveFileDialog.FileName = ""
                        Application.DoEvents()

                        If SaveFileDialog.ShowDialog() = DialogResult.OK Then
                            ' Saving from this prompt uses automatic format detection, not the
                            ' format selected in the toolbar.
                            SaveFile(SaveFileDialog.FileName, HexFileFormat.Auto)
                        Else
                            cancelClosing = True
                        End If
                    Else
                        editor.Save(editor.FileName)
                    End If
                End If
            End If
        End If

        Return cancelClosing
    End Function

    ''' <summary>
    ''' Runs before a tab closes and applies the save prompt to the active document. Setting
    ''' e.Cancel to True keeps the tab open.
    ''' </summary>
    Private Sub BeforeClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles myDocumentTabControl.BeforeClosingTab

        Dim theDocument As BxHexDataDocument
        theDocument = Me.ActiveHexDataDocument

        If theDocument IsNot Nothing Then
            e.Cancel = Me.Before_Closing_Hexeditor(theDocument)

            ' File-change observation is removed only when the close goes ahead. A cancelled close
            ' leaves the editor watched.
            If theDocument IsNot Nothing And e.Cancel = False Then
                Bridalio.Windows.Forms.BxFileChangeObserver.RemoveObservedItem(theDocument.HexEditor)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Collects the hex-data documents in tab order. Only the first control of each tab page is
    ''' checked, and pages that are empty or hold another control type are skipped. With no matching
    ''' tabs the result is an empty array, not Nothing.
    ''' </summary>
    Private Function GetAllHexeditorDocuments() As BxHexDataDocument()

        Dim listOfAllDocuments As New List(Of BxHexDataDocument)

        For Each tabpage As TabPage In myDocumentTabControl.TabPages

            If tabpage.Controls.Count > 0 Then

                Dim theDocument As BxHexDataDocument
                theDocument = TryCast(tabpage.Controls.Item(0), BxHexDataDocument)

                If theDocument IsNot Nothing Then
                    listOfAllDocuments.Add(theDocument)

                End If

            End If

        Next

        Return listOfAllDocuments.ToArray()
    End Function

#End Region


    ''' <summary>
    ''' Intercepts Ctrl+S before the focused control sees it. Returning True marks the key as
    ''' handled. Only the exact combination matches, so Ctrl+Shift+S and other keys fall through to
    ''' the base handling.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean

        If keyData = (Keys.Control Or Keys.S) Then
            'Control-S 
            SaveFileAs(False, HexFileFormat.Auto)
            Return True
        Else
            'Bring back usual behaviour like closing etc...
            Return MyBase.ProcessCmdKey(msg, keyData)

        End If

    End Function


#Region "Baustelle"

    ''' <summary>
    ''' The empty path leaves the choice of file to OpenFile. The file is read in the format
    ''' currently selected by the format buttons.
    ''' </summary>
    Private Sub OpenMenuButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenButton2.ButtonClick, OpenMenuButton.Click
        OpenFile("", mSelectedFileFormat)
    End Sub

    ''' <summary>
    ''' The new tab is named with the localized "new document" text and marked unmodified, so
    ''' closing it straight away raises no save prompt.
    ''' </summary>
    Private Sub NewMenuButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewButton2.Click, NewMenuButton.Click
        OpenAndActivateHexeditorDocument(StringProvider.Strings.Documents.NewDocument, False)
        ActiveHexEditor.Document.SetModified(False)
    End Sub

    ''' <summary>
    ''' False keeps the current file name when there is one. The Save As handler below passes True
    ''' to always ask for a target.
    ''' </summary>
    Private Sub SaveMenuButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton2.Click, SaveButton3.Click, SaveMenuButton.Click
        SaveFileAs(False, mSelectedFileFormat)
    End Sub

    Private Sub SaveAsMenuButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsButton2.Click, SaveAsMenuButton.Click
        SaveFileAs(True, mSelectedFileFormat)
    End Sub

    ''' <summary>
    ''' Import and the save/open handlers all read mSelectedFileFormat at the moment of the click,
    ''' so a format change affects only later commands.
    ''' </summary>
    Private Sub ImportFileMenuButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportButton2.Click, ImportFileMenuButton.Click
        ImportFile(mSelectedFileFormat)
    End Sub

    Private Sub CompareFileMenuButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompareFileButton2.Click, CompareFileMenuButton.Click
        CompareEditorWithFile()
    End Sub

    ''' <summary>
    ''' Each format button only stores the chosen format through SetSelectedFileFormat. Nothing is
    ''' converted until the next open, save or import.
    ''' </summary>
    Private Sub FileFormatJedecButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileFormatJedecButton2.Click, FileFormatJedecButton.Click
        SetSelectedFileFormat(HexFileFormat.Jedec)
    End Sub

    Private Sub FileFormatTektronixExtButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileFormatTektronixExtButton2.Click, FileFormatTektronixExtButton.Click
        SetSelectedFileFormat(HexFileFormat.TektronixExtended)
    End Sub

    Private Sub FileFormatTektronixButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileFormatTektronixButton2.Click, FileFormatTektronixButton.Click
        SetSelectedFileFormat(HexFileFormat.Tektronix)
    End Sub

    Private Sub FileFormatStraightHexButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileFormatStraightHexButton2.Click, FileFormatStraightHexButton.Click
        SetSelectedFileFormat(HexFileFormat.StraightHex)
    End Sub

    Private Sub FileFormatMotorolaSRecordButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileFormatMotorolaSRecordButton2.Click, FileFormatMotorolaSRecordButton.Click
        SetSelectedFileFormat(HexFileFormat.Motorola)
    End Sub

    Private Sub FileFormatIntelHexButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileFormatIntelHexButton2.Click, FileFormatIntelHexButton.Click
        SetSelectedFileFormat(HexFileFormat.Intel)
    End Sub

    Private Sub FileFormatBinaryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileFormatBinaryButton2.Click, FileFormatBinaryButton.Click
        SetSelectedFileFormat(HexFileFormat.Binary)
    End Sub

    ''' <summary>
    ''' Auto leaves the format decision to the file handling instead of fixing one format.
    ''' </summary>
    Private Sub FileFormatAutoIdentifyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileFormatAutoIdentifyButton2.Click, FileFormatAutoIdentifyButton.Click
        SetSelectedFileFormat(HexFileFormat.Auto)
    End Sub

    Private Sub FileFormatASCIISpaceButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileFormatASCIISpaceButton.Click, FileFormatAsciiSpaceButton2.Click
        SetSelectedFileFormat(HexFileFormat.AsciiSpace)
    End Sub

    Private Sub FileFormatASCIIHexButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileFormatASCIIHexButton.Click, FileFormatASCIIHexMenuButton.Click
        SetSelectedFileFormat(HexFileFormat.AsciiHex)
    End Sub

    Private Sub FindReplaceButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindReplaceButton2.Click, FindReplaceButton.Click
        SearchAndReplace()
    End Sub

    ''' <summary>
    ''' These dialog and fill commands call ActiveHexEditor directly with no null check, so they
    ''' need an active editor tab to exist.
    ''' </summary>
    Private Sub CopySelectionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopySelectionButton.Click
        ActiveHexEditor.OpenCopyToDialog()
    End Sub

    Private Sub SwapDataButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwapDataButton.Click
        ActiveHexEditor.OpenSwapContentDialog()
    End Sub

    Private Sub SwapBlocksButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwapBlocksButton.Click
        ActiveHexEditor.OpenSwapDataRangeDialog()
    End Sub

    Private Sub IncreaseDecreaseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncreaseDecreaseButton.Click
        ActiveHexEditor.OpenIncreaseDecreaseDialog()
    End Sub

    Private Sub FillSequenceButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FillSequenceButton.Click
        ActiveHexEditor.OpenFillSelectionSequentialDialog()
    End Sub

    Private Sub FillRandomButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FillRandomButton.Click
        ActiveHexEditor.FillselectionWithRandomValues()
    End Sub

    Private Sub FillConstantButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FillConstantButton.Click
        ActiveHexEditor.OpenFillSelectionDialog()
    End Sub

    Private Sub InsertIntoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertIntoButton.Click
        ActiveHexEditor.OpenFillIntoDialog()
    End Sub

    Private Sub CalculateChecksumButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalculateChecksumButton.Click
        ActiveHexEditor.OpenCalculateChecksumDialog()
    End Sub

    Private Sub ManualSelectButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManualSelectButton.Click
        ActiveHexEditor.OpenManualSelectionDialog()
    End Sub

    Private Sub SelectAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllButton.Click
        ActiveHexEditor.SelectAll()
    End Sub

    Private Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton2.Click, DeleteButton.Click
        ' Delete acts only when the editor or one of the two selection boxes in the status bar has
        ' focus, so the shared Delete command does nothing while focus is elsewhere. Or evaluates
        ' all three checks.
        If ActiveHexEditor.Focused Or StatusSelectionStartNumberbox.Focused Or StatusSelectionEndNumberbox.Focused Then
            ActiveHexEditor.Delete()
            UpdateUndoRedoButtons()
            TriggerChecksumCalc()
        End If
    End Sub

    ''' <summary>
    ''' Each data-changing command refreshes the undo/redo buttons and then triggers a checksum
    ''' recalculation, so the shown checksum follows the edited data. Copy uses the same sequence.
    ''' </summary>
    Private Sub PasteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteButton2.Click, PasteButton.Click
        ActiveHexEditor.Paste()
        UpdateUndoRedoButtons()
        TriggerChecksumCalc()
    End Sub

    Private Sub CopyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyButton2.Click, CopyButton.Click
        ActiveHexEditor.Copy()
        UpdateUndoRedoButtons()
        TriggerChecksumCalc()
    End Sub

    Private Sub CutButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutButton2.Click, CutButton.Click
        ActiveHexEditor.Cut()
        UpdateUndoRedoButtons()
        TriggerChecksumCalc()
    End Sub

    ''' <summary>
    ''' Redo and undo also refresh the general button states first, before the undo/redo buttons, so
    ''' both sets match the editor after the step.
    ''' </summary>
    Private Sub RedoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoButton2.Click, RedoButton.Click
        ActiveHexEditor.Redo()
        UpdateButtonProperties()
        UpdateUndoRedoButtons()
        TriggerChecksumCalc()
    End Sub

    Private Sub UndoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoButton2.Click, UndoButton.Click
        ActiveHexEditor.Undo()
        UpdateButtonProperties()
        UpdateUndoRedoButtons()
        TriggerChecksumCalc()
    End Sub

    Private Sub ModeHexButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModeHexButton2.Click, ModeHexButton.Click
        HexDataViewMode(BxTunerViewMode.HexEditor)
    End Sub

    Private Sub Mode2DButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mode2DButton2.Click, Mode2DButton.Click
        HexDataViewMode(BxTunerViewMode.Chart2D)
    End Sub

    Private Sub Mode3DButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mode3DButton2.Click, Mode3DButton.Click
        HexDataViewMode(BxTunerViewMode.Chart3D)
    End Sub

    ''' <summary>
    ''' BytesPerBlock counts bytes, so the 8-, 16-, 32- and 64-bit buttons set 1, 2, 4 and 8.
    ''' UpdateButtonProperties then updates which word-length buttons appear selected.
    ''' </summary>
    Private Sub Wordlen8BitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WordLen8BitButton2.Click, Wordlen8BitButton.Click
        ActiveHexDataDocument.BytesPerBlock = 1
        UpdateButtonProperties()
    End Sub

    Private Sub Wordlen16BitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WordLen16BitButton2.Click, Wordlen16BitButton.Click
        ActiveHexDataDocument.BytesPerBlock = 2
        UpdateButtonProperties()
    End Sub

    Private Sub Wordlen32BitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WordLen32BitButton2.Click, Wordlen32BitButton.Click
        ActiveHexDataDocument.BytesPerBlock = 4
        UpdateButtonProperties()
    End Sub

    Private Sub Wordlen64BitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WordLen64BitButton2.Click, Wordlen64BitButton.Click
        ActiveHexDataDocument.BytesPerBlock = 8
        UpdateButtonProperties()
    End Sub

    ''' <summary>
    ''' The byte order is set on the active document and not per editor pane. The button states are
    ''' refreshed afterwards.
    ''' </summary>
    Private Sub BigEndianButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BigEndianButton.Click
        ActiveHexDataDocument.Endian = BxTypes.BxByteOrder.BigEndian
        UpdateButtonProperties()
    End Sub

    Private Sub LittleEndianButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LittleEndianButton.Click
        ActiveHexDataDocument.Endian = BxTypes.BxByteOrder.LittleEndian
        UpdateButtonProperties()
    End Sub

    ''' <summary>
    ''' Words per line are changed through the editor's width. Unlike the word-length buttons, no
    ''' button refresh follows.
    ''' </summary>
    Private Sub LesserWordsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LesserWordsPerLineButton2.Click, LesserWordsPerLineButton.Click
        ActiveHexEditor.DecreaseWidth()
    End Sub

    Private Sub MoreWordsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoreWordsPerLineButton2.Click, MoreWordsPerLineButton.Click
        ActiveHexEditor.IncreaseWidth()
    End Sub

    ''' <summary>
    ''' False decreases the line offset and True increases it.
    ''' </summary>
    Private Sub LesserIndentButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LesserIndentButton2.Click, LesserIndentButton.Click
        ActiveHexEditor.ChangeLineIndent(False)
    End Sub

    Private Sub MoreIndentButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoreIndentButton2.Click, MoreIndentButton.Click
        ActiveHexEditor.ChangeLineIndent(True)
    End Sub

    ''' <summary>
    ''' Whichever twin raised the click, the helper always receives the toolbar control (…Button2),
    ''' so it has a single control to identify each display type for the left pane.
    ''' </summary>
    Private Sub LeftHexNumbersButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftHexNumbersButton2.Click, LeftHexNumbersButton.Click
        LeftEditorTypeButton(LeftHexNumbersButton2)
    End Sub

    Private Sub LeftDecimalNumbersButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftDecimalNumbersButton2.Click, LeftDecimalNumbersButton.Click
        LeftEditorTypeButton(LeftDecimalNumbersButton2)
    End Sub

    Private Sub LeftTextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftTextButton2.Click, LeftTextButton.Click
        LeftEditorTypeButton(LeftTextButton2)
    End Sub

    Private Sub LeftTextWordButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftTextWord2Button.Click, LeftTextWordButton2.Click
        LeftEditorTypeButton(LeftTextWordButton2)
    End Sub

    Private Sub LeftBitNumbersButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftBitNumbersButton2.Click, LeftBitNumbersButton.Click
        LeftEditorTypeButton(LeftBitNumbersButton2)
    End Sub

    Private Sub LeftBarsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftBarsButton2.Click, LeftBarsButton.Click
        LeftEditorTypeButton(LeftBarsButton2)
    End Sub

    Private Sub LeftDeltaButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftDeltaButton2.Click, LeftDeltaButton.Click
        LeftEditorTypeButton(LeftDeltaButton2)
    End Sub

    Private Sub LeftDeltaPercentButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftDeltaPercentButton2.Click, LeftDeltaPercentButton.Click
        LeftEditorTypeButton(LeftDeltaPercentButton2)
    End Sub

    ''' <summary>
    ''' Current and original value buttons for both panes share EditorShowButton, which is again
    ''' given the toolbar control of each pair.
    ''' </summary>
    Private Sub LeftActualValuesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftActualValuesButton2.Click, LeftCurrentValuesButton.Click
        EditorShowButton(LeftActualValuesButton2)
    End Sub

    Private Sub LeftOriginalValuesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LeftOriginalValuesButton2.Click, LeftOriginalValuesButton.Click
        EditorShowButton(LeftOriginalValuesButton2)
    End Sub

    ''' <summary>
    ''' Same scheme as the left pane, with the right pane's helper.
    ''' </summary>
    Private Sub RightHexNumbersButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightHexNumbersButton2.Click, RightHexNumbersButton.Click
        RightEditorTypeButton(RightHexNumbersButton2)
    End Sub

    Private Sub RightDecimalNumbersButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightDecimalNumbersButton2.Click, RightDecimalNumbersButton.Click
        RightEditorTypeButton(RightDecimalNumbersButton2)
    End Sub

    Private Sub RightTextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightTextButton2.Click, RightTextButton.Click
        RightEditorTypeButton(RightTextButton2)
    End Sub

    Private Sub RightTextWordButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightTextWord2Button.Click, RightTextWordButton2.Click
        RightEditorTypeButton(RightTextWordButton2)
    End Sub

    Private Sub RightBitNumbersButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightBitNumbersButton2.Click, RightBitNumbersButton.Click
        RightEditorTypeButton(RightBitNumbersButton2)
    End Sub

    Private Sub RightBarsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightBarsButton2.Click, RightBarsButton.Click
        RightEditorTypeButton(RightBarsButton2)
    End Sub

    Private Sub RightDeltaButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightDeltaButton2.Click, RightDeltaButton.Click
        RightEditorTypeButton(RightDeltaButton2)
    End Sub

    Private Sub RightDeltaPercentButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightDeltaPercentButton2.Click, RightDeltaPercentButton.Click
        RightEditorTypeButton(RightDeltaPercentButton2)
    End Sub

    Private Sub RightActualValuesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightActualValuesButton2.Click, RightCurrentValuesButton.Click
        EditorShowButton(RightActualValuesButton2)
    End Sub

    Private Sub RightOriginalValuesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RightOriginalValuesButton2.Click, RightOriginalValuesButton.Click
        EditorShowButton(RightOriginalValuesButton2)
    End Sub

    ''' <summary>
    ''' Zoom acts only in hex-editor view. In 2D or 3D chart view, or when no document is active,
    ''' the click does nothing here.
    ''' </summary>
    Private Sub ZoomInButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomInButton2.Click, ZoomInButton.Click
        Dim document As BxHexDataDocument
        document = Me.ActiveHexDataDocument

        If document IsNot Nothing Then
            Select Case document.HexDataViewMode
                Case BxTunerViewMode.HexEditor
                    document.HexEditor.Zoom.ZoomIn()
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Mirrors ZoomIn, with the same limit to hex-editor view.
    ''' </summary>
    Private Sub ZoomOutButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOutButton2.Click, ZoomOutButton.Click
        Dim document As BxHexDataDocument
        document = Me.ActiveHexDataDocument

        If document IsNot Nothing Then
            Select Case document.HexDataViewMode
                Case BxTunerViewMode.HexEditor
                    document.HexEditor.Zoom.ZoomOut()
            End Select
        End If

    End Sub

    ''' <summary>
    ''' The toolbar button is toggled first and its state copied to the menu twin, so both always
    ''' agree. For example, unchecked becomes checked on both, and AutoSizeHeight(True) is then
    ''' applied to the active document.
    ''' </summary>
    Private Sub ChartAutoHeightButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChartAutoHeightButton2.Click, ChartAutoHeightButton.Click
        ChartAutoHeightButton2.Checked = Not ChartAutoHeightButton2.Checked
        ChartAutoHeightButton.Checked = ChartAutoHeightButton2.Checked
        ActiveHexDataDocument.AutoSizeHeight(ChartAutoHeightButton2.Checked)
    End Sub

    ''' <summary>
    ''' All three mouse modes pass their toolbar control to ChartCursorMode, which receives one
    ''' canonical control per mode.
    ''' </summary>
    Private Sub ChartModeMoveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChartModeMoveButton2.Click, ChartModeMoveButton.Click
        ChartCursorMode(ChartModeMoveButton2)
    End Sub

    Private Sub ChartModeRotateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChartModeRotateButton2.Click, ChartModeRotateButton.Click
        ChartCursorMode(ChartModeRotateButton2)
    End Sub

    Private Sub ChartModeZoomButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChartModeZoomButton2.Click, ChartModeZoomButton.Click
        ChartCursorMode(ChartModeZoomButton2)
    End Sub

    ''' <summary>
    ''' Each of these buttons maps to one BxChart3DViewMode for drawing the current values. For
    ''' example, Off passes BxChart3DViewMode.Off to ChartCurrentValuesViewMode.
    ''' </summary>
    Private Sub ChartActualValueOffButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChartActualValueOffButton2.Click, ChartActualValueOffButton.Click
        ChartCurrentValuesViewMode(BxChart3DViewMode.Off)
    End Sub

    Private Sub ChartActualValueNormalButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChartActualValueNormalButton2.Click, ChartActualValueNormalButton.Click
        ChartCurrentValuesViewMode(BxChart3DViewMode.Standard)
    End Sub

    Private Sub ChartActualValueTransparentButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChartActualValueTransparentButton2.Click, ChartActualValueTransparentButton.Click
        ChartCurrentValuesViewMode(BxChart3DViewMode.Transparent)
    End Sub

    Private Sub ChartActualValueContourButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChartActualValueContourButton2.Click, ChartActualValueContourButton.Click
        ChartCurrentValuesViewMode(BxChart3DViewMode.Contour)
    End Sub

#End Region

End Class
End Namespace
