' Handles the toolbar, menu and status-bar actions of the hex data control: chart view modes, chip
' selection, programmer jobs, closing document tabs, the checksum menu and saving and restoring
' the mode settings. Most actions have two copies of their button (a name and the same name with
' "2"), and each pair is bound to one handler. Process buttons clear the shared ProcessJobList,
' fill it with BxProcessJob values in a fixed order, reset StopRepeatingJobs and pass the list to
' DoProcessJob; the Stop button cancels the programmer's job queue and sets StopRepeatingJobs. A
' chosen chip always goes through SetChipVariant and DisplayChipName, then the socket image is
' refreshed. GetModeSettings and SetModeSettings round-trip the open files, chip variant, chip
' options and serial numbers through a BxHexEditorSettings object.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports Bridalio.FileFormats
Imports Bridalio.FileFormats.Checksums
Imports Bridalio.Localizer
Imports Bridalio.Shared
Imports Bridalio.Shared.Management
Imports Bridalio.Windows.Forms


Namespace Hardware
Partial Public Class BxHexDataControl
    Inherits System.Windows.Forms.UserControl
    Implements ILanguageObserver, IJobQueueEventObserver, iObserver

    ''' <summary>
    ''' Signature of the ProcessFinished event, which ProgramProcessStart raises when a programming
    ''' run cannot be started or when DoProcessJob returns False.
    ''' </summary>
    Public Delegate Sub ProcessFinishedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Signature for socket-change handlers; the new socket details travel in
    ''' SocketChangedEventArgs.
    ''' </summary>
    Public Delegate Sub SocketChangedEventHandler(ByVal sender As Object, ByVal e As SocketChangedEventArgs)

#Region "Toolbuttons"

    ''' <summary>
    ''' The first two chart handlers set the view mode of the current-values surface. The five after
    ''' them set the original-values surface, which can also be switched Off entirely.
    ''' </summary>
    Private Sub ChartActualValueWireframeButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ChartActualValueWireframeButton2.Click, ChartActualValueWireframeButton.Click
        ChartCurrentValuesViewMode(BxChart3DViewMode.WireFrame)
    End Sub

    Private Sub ChartActualValueFlatButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ChartActualValueFlatButton2.Click, ChartActualValueFlatButton.Click
        ChartCurrentValuesViewMode(BxChart3DViewMode.Flat)
    End Sub

    Private Sub ChartOriginalValueOffButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChartOriginalValueOffButton2.Click, ChartOriginalValueOffButton.Click
        ChartOriginalValuesViewMode(BxChart3DViewMode.Off)
    End Sub

    Private Sub ChartOriginalValueNormalButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChartOriginalValueNormalButton2.Click, ChartOriginalValueNormalButton.Click
        ChartOriginalValuesViewMode(BxChart3DViewMode.Standard)
    End Sub

    Private Sub ChartOriginalValueTransparentButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChartOriginalValueTransparentButton2.Click, ChartOriginalValueTransparentButton.Click
        ChartOriginalValuesViewMode(BxChart3DViewMode.Transparent)
    End Sub

    Private Sub ChartOriginalValueContourButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChartOriginalValueContourButton2.Click, ChartOriginalValueContourButton.Click
        ChartOriginalValuesViewMode(BxChart3DViewMode.Contour)
    End Sub

    Private Sub ChartOriginalValueWireframeButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChartOriginalValueWireframeButton2.Click, ChartOriginalValueWireframeButton.Click
        ChartOriginalValuesViewMode(BxChart3DViewMode.WireFrame)
    End Sub

    Private Sub ChartOriginalValueFlatButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChartOriginalValueFlatButton2.Click, ChartOriginalValueFlatButton.Click
        ChartOriginalValuesViewMode(BxChart3DViewMode.Flat)
    End Sub

    ''' <summary>
    ''' Asks the programmer to make itself visible, but only when TestAndRefreshProgrammerSelection
    ''' confirms a usable selection; otherwise the click does nothing.
    ''' </summary>
    Private Sub BlinkLEDButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlinkLEDButton.Click
        If TestAndRefreshProgrammerSelection() Then
            SelectedProgrammer.ShowProgrammer()
        End If
    End Sub

    ''' <summary>
    ''' ButtonClick fires for the main part of the split ChooseChipButton, not its arrow, so both
    ''' that and the plain browser button open the chip browser.
    ''' </summary>
    Private Sub OpenChipBrowserButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChooseChipButton.ButtonClick, OpenChipBrowserButton.Click
        OpenChipBrowser()
    End Sub

    ''' <summary>
    ''' Filters the chip browser to the selected programmer's ID and hardware version, or to -1 and
    ''' "01.00" when none is usable. On OK the recent-chips list is refilled, then the chosen
    ''' variant is applied, its name shown and the socket image redrawn.
    ''' </summary>
    Private Sub OpenChipBrowser()
        ' GetInstance hands back the browser object, so the filter properties below are set on
        ' every call, before UpdateView reads them.
        Dim Browser As ChipBrowser = ChipBrowser.GetInstance()
        If TestAndRefreshProgrammerSelection() Then
            Browser.ShowChipsForProgrammerID = SelectedProgrammer.ProgrammerID
            Browser.ShowChipsForProgrammerHardwareVersion = SelectedProgrammer.HardwareVersion
        Else
            Browser.ShowChipsForProgrammerID = -1
            Browser.ShowChipsForProgrammerHardwareVersion = "01.00"
        End If
        ' Must follow the filter assignments so the list is built from the current programmer, not
        ' the one from the previous opening.
        Browser.UpdateView()

        If Browser.ShowDialog() = DialogResult.OK Then
            FillComboBoxWithLastUsedChips()
            SetChipVariant(Browser.ChipVariantID, Browser.ManufacturerAndChipName)
            DisplayChipName(Browser.ManufacturerAndChipName, True)
            RefreshSocketImage()
        End If
    End Sub

    ''' <summary>
    ''' The wait cursor is reset in Finally, so an exception during identification cannot leave it
    ''' on.
    ''' </summary>
    Private Sub AutoIdentifyChipButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoIdentifyChipButton.Click, AutoIdentifyChipButton2.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            If TestAndRefreshProgrammerSelection() Then
                ' On success the identified variant is first recorded as last used, so the
                ' refilled combo box already contains it, and is then applied. The socket image is
                ' refreshed whether identification succeeded or not.
                If SelectedProgrammer.AutoIdentifyChip() Then
                    LastUsed.LastUsedChips.GetInstance().SetIntoLastUsed(SelectedProgrammer.ChipWorkData.SelectedChipVariantData.ChipVariantID, SelectedProgrammer.ChipWorkData.ChipData.FullName)
                    FillComboBoxWithLastUsedChips()
                    SetChipVariant(SelectedProgrammer.ChipWorkData.SelectedChipVariantData.ChipVariantID, SelectedProgrammer.ChipWorkData.SelectedChipVariantData.ChipVariantName)
                    DisplayChipName(SelectedProgrammer.ChipWorkData.ChipData.FullName, True)
                End If
                RefreshSocketImage()
            Else
                ' Without a usable programmer the user is told to pick one and the devices menu is
                ' opened for that choice.
                BxMsgBox.ShowDialog(StringProvider.Strings.Programmer.PleaseChooseAConnectedProgrammer)
                OpenDevicesMenuToChooseProgrammer()
            End If
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' UsesCodeSnippets stays False when no programmer is selected. The dialog returns the settings
    ''' to keep, and they replace mChipOptionSettings, which GetModeSettings saves later.
    ''' </summary>
    Private Sub ChipOptionsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChipOptionsButton.Click, ChipOptionsButton2.Click
        Dim UsesCodeSnippets As Boolean = False
        If (SelectedProgrammer IsNot Nothing) AndAlso (SelectedProgrammer IsNot Nothing) Then
            UsesCodeSnippets = SelectedProgrammer.UsesCodeSnippets
        End If
        mChipOptionSettings = BxChipOptions.ShowChipOptionForm(ChipVariantID, mChipOptionSettings, ActiveHexEditor, ProcessControlMode.HexEditor, UsesCodeSnippets)
    End Sub

    ''' <summary>
    ''' The dialog is seeded with the current set; mSerialNumberSet is replaced only on OK, so
    ''' Cancel keeps the previous set.
    ''' </summary>
    Private Sub SerialNumbersButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SerialNumbersButton.Click, SerialNumbersButton2.Click
        Dim SerialNumbersDialog As SerialNumbers = New SerialNumbers()
        SerialNumbersDialog.ShowSerialNumberSet(mSerialNumberSet)
        If SerialNumbersDialog.ShowDialog() = DialogResult.OK Then
            mSerialNumberSet = SerialNumbersDialog.GetSerialNumberSet()
        End If
    End Sub

    ''' <summary>
    ''' Each single-step button runs exactly one BxProcessJob through DoSingleProcessJob.
    ''' </summary>
    Private Sub VerifySignatureButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles VerifySignatureButton.Click, VerifySignatureButton2.Click
        DoSingleProcessJob(BxProcessJob.VerifyDestinationChipSignature)
    End Sub

    Private Sub EraseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EraseButton.Click, EraseButton2.Click
        DoSingleProcessJob(BxProcessJob.EraseChip)
    End Sub

    Private Sub EmptyCheckButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EmptyCheckButton.Click, EmptyCheckButton2.Click
        DoSingleProcessJob(BxProcessJob.CheckChipIsEmpty)
    End Sub

    Private Sub ReadButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReadButton.Click, ReadButton2.Click
        DoSingleProcessJob(BxProcessJob.ReadChipDataIntoBuffer)
    End Sub

    ''' <summary>
    ''' Programming and comparing use the editor buffer as their data, so they require an open
    ''' editor. Erase, empty check, read and the protection-bit jobs run without one.
    ''' </summary>
    Private Sub WriteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WriteButton.Click, WriteButton2.Click
        If ActiveHexEditor IsNot Nothing Then
            DoSingleProcessJob(BxProcessJob.ProgramChipDataWithBuffer)
        Else
            BxMsgBox.ShowDialog(StringProvider.Strings.Files.Messages.PleaseOpenAFileFirst)
        End If
    End Sub

    Private Sub CompareButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CompareButton2.Click, CompareButton.Click
        If ActiveHexEditor IsNot Nothing Then
            DoSingleProcessJob(BxProcessJob.VerifyDestinationChipDataWithBuffer)
        Else
            BxMsgBox.ShowDialog(StringProvider.Strings.Files.Messages.PleaseOpenAFileFirst)
        End If
    End Sub

    Private Sub SetProtectionBitsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetProtectionBitsButton.Click, SetProtectionBitsButton2.Click
        DoSingleProcessJob(BxProcessJob.SetProtectionBits)
    End Sub

    Private Sub DeleteProtectionBitsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteProtectionBitsButton.Click, DeleteProtectionBitsButton2.Click
        DoSingleProcessJob(BxProcessJob.RemoveProtectionBits)
    End Sub

    ''' <summary>
    ''' Removes the selected tab page, then reselects by index. Setting -1 first makes the following
    ''' assignment a real change of index. Example: with three tabs, closing index 2 leaves two, and
    ''' Min(2, 1) selects index 1. Closing index 0 of three selects the tab that moved into slot 0.
    ''' Closing the only tab gives Min(0, -1) = -1, so nothing is selected.
    ''' </summary>
    Private Sub CloseActiveDocument()
        Dim ActiveTabIndex As Integer = myDocumentTabControl.SelectedIndex
        If (ActiveTabIndex >= 0) Then
            myDocumentTabControl.TabPages.RemoveAt(ActiveTabIndex)
            myDocumentTabControl.SelectedIndex = -1
            myDocumentTabControl.SelectedIndex = Math.Min(ActiveTabIndex, myDocumentTabControl.TabPages.Count - 1)
        End If
    End Sub

    Private Sub CloseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseButton2.Click, CloseButton.Click
        Me.CloseActiveDocument()
    End Sub

    ''' <summary>
    ''' The tab context menu is cancelled when no document is active; otherwise Save is enabled only
    ''' while the active document has unsaved changes.
    ''' </summary>
    Private Sub TabContextMenuStrip_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TabContextMenuStrip.Opening

        If Not HasActiveDocument() Then
            e.Cancel = True
            Return
        End If

        ' The local copy shadows the property so ActiveHexEditor is looked up once.
        Dim ActiveHexEditor As BxHexeditor = Me.ActiveHexEditor
        If (ActiveHexEditor IsNot Nothing) Then
            Me.SaveButton2.Enabled = ActiveHexEditor.Document.IsModified
        End If
    End Sub

    Private Sub CloseAllDocumentsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseAllDocumentsButton2.Click, CloseAllDocumentsButton.Click
        Me.CloseAllDocuments()
    End Sub


    ''' <summary>
    ''' GetAllHexeditorDocuments returns an array, so removing tabs inside the loop does not disturb
    ''' the enumeration. Each document's tab is selected first because both BeforeClosing and
    ''' CloseActiveDocument work on the selected tab. If BeforeClosing sets Cancel, that tab stays
    ''' open and the loop goes on with the next document.
    ''' </summary>
    Public Sub CloseAllDocuments()
        For Each ChipviewDoc As BxHexDataDocument In GetAllHexeditorDocuments()
            myDocumentTabControl.SelectedTab = CType(ChipviewDoc.Parent, TabPage)
            ' Closed the way the tab's close button closes it, which asks to save changes.
            Dim closing As New System.ComponentModel.CancelEventArgs(False)
            BeforeClosing(myDocumentTabControl, closing)
            If Not closing.Cancel Then CloseActiveDocument()
        Next ChipviewDoc
    End Sub

    ''' <summary>
    ''' Works like CloseAllDocuments but skips the document that was active when the click happened.
    ''' Documents are compared by reference, and each other tab is selected before BeforeClosing and
    ''' CloseActiveDocument act on it.
    ''' </summary>
    Private Sub CloseAllOtherDocumentsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseAllOtherDocumentsButton.Click, CloseAllOtherDocumentsButton2.Click

        If Not HasActiveDocument() Then
            Return
        End If

        Dim activeEditor As BxHexDataDocument = ActiveHexDataDocument
        For Each Doc As BxHexDataDocument In GetAllHexeditorDocuments()
            If Doc IsNot activeEditor Then
                myDocumentTabControl.SelectedTab = CType(Doc.Parent, TabPage)
                Dim closing As New System.ComponentModel.CancelEventArgs(False)
                BeforeClosing(myDocumentTabControl, closing)
                If Not closing.Cancel Then CloseActiveDocument()
            End If
        Next Doc
    End Sub

#End Region
#Region "Checksum Buttons"
    ''' <summary>
    ''' All checksum algorithm items share this handler; the sender is passed on so ChecksumButton
    ''' can tell which algorithm was chosen.
    ''' </summary>
    Private Sub ChecksumAlgoButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChecksumOffButton.Click, ChecksumSumButton.Click, ChecksumMD5Button.Click, ChecksumSha1Button.Click, ChecksumCRC32Button.Click, ChecksumEPT1CRC16Button.Click, ChecksumSum32Button.Click
        ChecksumButton(sender)
    End Sub

    ''' <summary>
    ''' The last result is not kept in a field; it is parsed back from the ChecksumMenu caption as
    ''' the trimmed text after the first colon. Example: "CRC32: 1A2B" gives "1A2B". A caption
    ''' without a colon gives Nothing.
    ''' </summary>
    Private Function GetLastCalculatedCheckusm() As String
        Dim Checksum As String = Nothing
        If ChecksumMenu.Text.Contains(":") Then
            Try
                Checksum = Trim(ChecksumMenu.Text.Substring(ChecksumMenu.Text.IndexOf(":"c) + 1))
            Catch ex As Exception
                Checksum = Nothing
            End Try
        End If
        Return Checksum
    End Function

    ''' <summary>
    ''' Copies the value parsed from the caption; the dropdown disables this item whenever that
    ''' value is empty.
    ''' </summary>
    Private Sub ChecksumCopyToClipboardButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChecksumCopyToClipboardButton.Click
        Clipboard.SetText(GetLastCalculatedCheckusm())
    End Sub

    ''' <summary>
    ''' Checked each time the menu opens, so the copy item follows the current caption.
    ''' </summary>
    Private Sub ChecksumMenu_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChecksumMenu.DropDownOpening
        Dim Checksum As String = GetLastCalculatedCheckusm()
        ChecksumCopyToClipboardButton.Enabled = Not String.IsNullOrEmpty(Checksum)
    End Sub

#End Region

#Region "Other Buttons"

    ''' <summary>
    ''' Reads the byte order from the editor but writes it to the document. A ByteOrder value of 0
    ''' switches to BigEndian, and any other value switches to LittleEndian. The button states are
    ''' then refreshed.
    ''' </summary>
    Private Sub ToggleEndinessButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToggleEndinessButton.Click
        If CInt(ActiveHexEditor.ByteOrder) = 0 Then
            ActiveHexDataDocument.Endian = BxTypes.BxByteOrder.BigEndian
        Else
            ActiveHexDataDocument.Endian = BxTypes.BxByteOrder.LittleEndian
        End If
        UpdateButtonProperties()
    End Sub

    Private Sub txtCaretPosEditor_ValueChangedByUser(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub GotoFirstNotFFButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GotoFirstNotFFButton.Click, GotoFirstNotFFButton2.Click
        ActiveHexEditor.SetCaretToFirstNotFFPos()
    End Sub

    Private Sub GotoNextNotFFButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GotoNextNotFFButton.Click, GotoNextNotFFButton2.Click
        ActiveHexEditor.SetCaretToNextNotFFPos()
    End Sub

    Private Sub GotoLastNotFFButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GotoLastNotFFButton.Click, GotoLastNotFFButton2.Click
        ActiveHexEditor.SetCaretToLastNotFFPos()
    End Sub
#End Region

#Region "ChooseChip"
    ''' <summary>
    ''' Shared by the split button and the recent-chips menu. The list is refilled on every opening,
    ''' and when ChooseChipButton ends up with no entries the chip browser opens instead. The count
    ''' is read from ChooseChipButton even when the recent-chips menu fired the event.
    ''' </summary>
    Private Sub ChooseChipButton_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChooseChipButton.DropDownOpening, RecentChipsButton.DropDownOpening
        FillComboBoxWithLastUsedChips()
        If (ChooseChipButton.DropDownItems.Count = 0) Then
            OpenChipBrowser()
        End If
    End Sub
#End Region

#Region "Read-Job-Menu"

    ''' <summary>
    ''' The three destination items act as a radio group: the clicked item becomes checked and the
    ''' other two are cleared.
    ''' </summary>
    Private Sub ReadJobDestination_Clicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReadJobReadIntoNewEditorButton.Click, ReadJobReadIntoActiveEditorButton.Click, ReadJobReadAdditionallyButton.Click
        ReadJobReadIntoNewEditorButton.Checked = (sender Is ReadJobReadIntoNewEditorButton)
        ReadJobReadIntoActiveEditorButton.Checked = (sender Is ReadJobReadIntoActiveEditorButton)
        ReadJobReadAdditionallyButton.Checked = (sender Is ReadJobReadAdditionallyButton)
    End Sub

    ''' <summary>
    ''' ProcessJobList is shared with the programming run, so it is cleared first. Jobs are added in
    ''' the order signature, read, verify. Verification compares against the source chip when a read
    ''' happens in the same run, otherwise against the destination chip. Example: only Verify
    ''' checked gives [VerifyDestinationChipDataWithBuffer]; Read and Verify checked gives
    ''' [ReadChipDataIntoBuffer, VerifySourceChipDataWithBuffer]. StopRepeatingJobs is reset so an
    ''' earlier Stop does not block the new run.
    ''' </summary>
    Private Sub ReadProcessButton_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReadProcessButton.ButtonClick
        ProcessJobList.Clear()
        If ReadJobVerifySignatureButton.Checked Then
            ProcessJobList.Add(BxProcessJob.VerifySourceChipSignature)
        End If
        If ReadJobReadChipButton.Checked Then
            ProcessJobList.Add(BxProcessJob.ReadChipDataIntoBuffer)
        End If
        If ReadJobVerifyDataButton.Checked Then
            If ReadJobReadChipButton.Checked Then
                ProcessJobList.Add(BxProcessJob.VerifySourceChipDataWithBuffer)
            Else
                ProcessJobList.Add(BxProcessJob.VerifyDestinationChipDataWithBuffer)
            End If
        End If

        StopRepeatingJobs = False
        DoProcessJob(ProcessJobList)
    End Sub

    ''' <summary>
    ''' Remote control starts the same programming run as the toolbar button, including its
    ''' ProcessFinished signalling.
    ''' </summary>
    Public Sub RemoteControlRunCommand()
        ProgramProcessStart()
    End Sub


    Private Sub ProgramProcessButton_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProgramProcessButton.ButtonClick
        ProgramProcessStart()
    End Sub

    ''' <summary>
    ''' The list follows a fixed order whatever the check order: signature, remove protection,
    ''' erase, empty check, program, verify data, set protection, verify chip options. Protection
    ''' therefore comes off before erase and programming and goes on after verification.
    ''' ProcessFinished is raised here only when there is no editor or when DoProcessJob returns
    ''' False.
    ''' </summary>
    Private Sub ProgramProcessStart()
        If ActiveHexEditor IsNot Nothing Then
            ProcessJobList.Clear()
            If WriteJobVerifySignatureButton.Checked Then ProcessJobList.Add(BxProcessJob.VerifyDestinationChipSignature)
            If WriteJobRemoveProtectionBitsButton.Checked Then ProcessJobList.Add(BxProcessJob.RemoveProtectionBits)

            If WriteJobEraseButton.Checked Then ProcessJobList.Add(BxProcessJob.EraseChip)
            If WriteJobEmptyCheckButton.Checked Then ProcessJobList.Add(BxProcessJob.CheckChipIsEmpty)

            If WriteJobProgramButton.Checked Then ProcessJobList.Add(BxProcessJob.ProgramChipDataWithBuffer)
            If WriteJobVerifyDataButton.Checked Then ProcessJobList.Add(BxProcessJob.VerifyDestinationChipDataWithBuffer)
            If WriteJobSetProtectionBits.Checked Then ProcessJobList.Add(BxProcessJob.SetProtectionBits)
            If WriteJobVerifyChipOptions.Checked Then ProcessJobList.Add(BxProcessJob.VerifyChipOptions)

            StopRepeatingJobs = False

            If DoProcessJob(ProcessJobList) = False Then
                RaiseEvent ProcessFinished(Me, EventArgs.Empty)
            End If
        Else
            BxMsgBox.ShowDialog(StringProvider.Strings.Files.Messages.PleaseOpenAFileFirst)
            RaiseEvent ProcessFinished(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Cancels the programmer's job queue when a programmer is selected, and sets StopRepeatingJobs
    ''' in every case. The read and program starts clear that flag again.
    ''' </summary>
    Private Sub StopButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles StopButton.Click
        If SelectedProgrammer IsNot Nothing Then
            SelectedProgrammer.JobQueue.CancelJobQueueByStopButton(True)
        End If
        StopRepeatingJobs = True
    End Sub

#End Region

    ''' <summary>
    ''' Toggles only the toolbar that matches the sender, then sets all three check marks from the
    ''' real visibility, so marks and toolbars always agree.
    ''' </summary>
    Private Sub ToolbarVisiabilityCheckbox_Clicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShowDefaultToolbarButton.Click, ShowProgrammerToolbarButton.Click, ShowOtherToolbarButton.Click
        If sender Is ShowDefaultToolbarButton Then
            DefaultToolbar.Visible = Not DefaultToolbar.Visible
        ElseIf sender Is ShowProgrammerToolbarButton Then
            ProgrammerToolbar.Visible = Not ProgrammerToolbar.Visible
        ElseIf sender Is ShowOtherToolbarButton Then
            OtherFunctionsToolbar.Visible = Not OtherFunctionsToolbar.Visible
        End If
        ShowDefaultToolbarButton.Checked = DefaultToolbar.Visible
        ShowProgrammerToolbarButton.Checked = ProgrammerToolbar.Visible
        ShowOtherToolbarButton.Checked = OtherFunctionsToolbar.Visible
    End Sub

    ''' <summary>
    ''' A one-shot timer: the first tick disables it and hides the other-functions toolbar.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        OtherFunctionsToolbar.Visible = False
    End Sub


    ''' <summary>
    ''' On every tab switch the new editor gets focus, and the buttons, undo/redo and status text
    ''' are refreshed because they all depend on the active editor.
    ''' </summary>
    Private Sub myDocumentTabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myDocumentTabControl.SelectedIndexChanged
        If (ActiveHexEditor IsNot Nothing) Then
            ActiveHexEditor.Focus()
        End If
        UpdateButtonProperties()
        UpdateUndoRedoButtons()
        UpdateStatusText()
    End Sub

    ''' <summary>
    ''' The USB programmer collection is refreshed before the menu is filled, so devices connected
    ''' since the last opening appear.
    ''' </summary>
    Private Sub DevicesButton_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles DevicesButton.DropDownOpening
        BxUsbDeviceManager.Singleton.UpdateProgrammerCollection()
        FillComboBoxWithActiveProgrammers()
    End Sub

    ''' <summary>
    ''' Copies the item's Checked state into its Tag as a Boolean; senders of other types are
    ''' ignored.
    ''' </summary>
    Private Sub UserSelectAutomatedProcessSteps(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim menu As BxToolStripMenuItem = TryCast(sender, BxToolStripMenuItem)
        If (menu IsNot Nothing) Then
            menu.Tag = menu.Checked
        End If
    End Sub

#Region "StatusBar"

    Private Sub CopyFormatedButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyFormatedButton.Click
        ActiveHexEditor.CopyFormated()
    End Sub


    ''' <summary>
    ''' Selects the whole value on focus, so typing replaces it instead of inserting into it.
    ''' </summary>
    Private Sub StatusSelectionStartNumberbox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusSelectionStartNumberbox.Enter
        StatusSelectionStartNumberbox.SelectAll()
    End Sub


    ''' <summary>
    ''' Prints the active editor's content with the document title passed as the title.
    ''' </summary>
    Private Sub PrintBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintBtn.Click
        ActiveHexEditor.Print(True, ActiveHexDataDocument.Title)
    End Sub
#End Region

    Private Sub PinContactTestButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' A 24-bit word length is three bytes per block; the button states are then refreshed to
    ''' reflect the new grouping.
    ''' </summary>
    Private Sub Wordlen24BitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WordLen24BitButton2.Click, Wordlen24BitButton.Click
        ActiveHexDataDocument.BytesPerBlock = 3
        UpdateButtonProperties()
    End Sub

#Region "Statusbar-Resize-Replacement"
    Private Sub BxHexDataControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ResizeStatusLabelReplacement()
    End Sub

    ''' <summary>
    ''' Lays out the status bar from the right edge leftwards. The progress bar is pinned to the
    ''' right edge. The end box, the "to" label, the start box and the position label are each
    ''' placed left of the width used so far. The description label gets the remaining width.
    ''' Example: control width 800, label widths 60+20+60+80 = 220 and a visible 150-wide progress
    ''' bar give a description width of 800 - Max(220, 150) = 580. SuspendLayout/ResumeLayout batch
    ''' the moves into one layout pass.
    ''' </summary>
    Private Sub ResizeStatusLabelReplacement()
        BxPanel1.SuspendLayout()

        Dim StatusbarWidth As Integer = Width

        'Main Progressbar
        Dim MainProgressbarWidth As Integer = 0
        ' Point is a structure, so Location is copied, changed and assigned back; changing p.X
        ' alone would not move the control.
        Dim p As Point = MainProgressbar.Location
        p.X = StatusbarWidth - MainProgressbar.Width
        MainProgressbar.Location = p
        If MainProgressbar.Visible Then
            MainProgressbarWidth = MainProgressbar.Width
        End If

        'StatusSelectionEndNumberbox
        p = StatusSelectionEndNumberbox.Location
        p.X = StatusbarWidth - StatusSelectionEndNumberbox.Width
        StatusSelectionEndNumberbox.Location = p
        Dim StatuslabelsWidth As Integer = 0
        StatuslabelsWidth += StatusSelectionEndNumberbox.Width

        'StatusToLabel
        p = StatusToLabel.Location
        p.X = StatusbarWidth - StatuslabelsWidth - StatusToLabel.Width
        StatusToLabel.Location = p
        StatuslabelsWidth += StatusToLabel.Width


        'StatusSelectionStartNumberbox
        p = StatusSelectionStartNumberbox.Location
        p.X = StatusbarWidth - StatuslabelsWidth - StatusSelectionStartNumberbox.Width
        StatusSelectionStartNumberbox.Location = p
        StatuslabelsWidth += StatusSelectionStartNumberbox.Width
        'StatusPositionLabel
        p = StatusPositionLabel.Location
        p.X = StatusbarWidth - StatuslabelsWidth - StatusPositionLabel.Width
        StatusPositionLabel.Location = p
        StatuslabelsWidth += StatusPositionLabel.Width

        ' The right-hand area is as wide as the larger of the stacked labels and the visible
        ' progress bar, because the progress bar is pinned to the same right edge as the labels.
        MainProgressbarWidth = Math.Max(StatuslabelsWidth, MainProgressbarWidth)

        'StatusDescriptionLabel
        StatusDescriptionLabel.Width = StatusbarWidth - MainProgressbarWidth

        BxPanel1.ResumeLayout()
    End Sub
#End Region

    Private Sub TestEnvironmentSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestEnvironmentSettingsToolStripMenuItem.Click
        My.Forms.TestSettings.Show()
    End Sub


#Region "SettingsHelper"

    ''' <summary>
    ''' Snapshot of the mode, used by GetModeSettings and SetModeSettings. The chip variant ID
    ''' starts as BxConst.InvalidChipVariantID, which SetModeSettings treats as "no chip".
    ''' </summary>
    Public Class BxHexEditorSettings
        Public FileName As ArrayList = New ArrayList()
        Public DestinationChipName As String
        Private mDestinationChipVariantID As Integer = BxConst.InvalidChipVariantID
        Public ActiveEditorNumber As Integer
        Public ChipOptionSettings As BxChipOptionSettings
        Public SerialNumberSet As SerialNumberSettings = New SerialNumberSettings()

        Public Property DestinationChipVariantID() As Integer
            Set(ByVal value As Integer)
                mDestinationChipVariantID = value
                ' Each time the ID is set, ChipOptionSettings is rebuilt from the new ID and the
                ' current options. Settings assigned to ChipOptionSettings before the ID would
                ' therefore be replaced, so the ID has to be set first.
                ChipOptionSettings = New BxChipOptionSettings(mDestinationChipVariantID, ChipOptionSettings)
            End Set
            Get
                Return mDestinationChipVariantID
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Only files that still exist are stored, as full paths. The counter i advances only for
    ''' documents whose editor has a file name, and ActiveEditorNumber takes the counter value at
    ''' the document whose editor handle matches the active editor's.
    ''' </summary>
    Public Function GetModeSettings() As BxHexEditorSettings
        Dim HexeditorSettings As BxHexEditorSettings = New BxHexEditorSettings()

        Dim docs() As BxHexDataDocument = GetAllHexeditorDocuments()

        ' Set before ChipOptionSettings is assigned below, because this setter rebuilds the
        ' options object.
        HexeditorSettings.DestinationChipVariantID = ChipVariantID
        HexeditorSettings.DestinationChipName = ChooseChipButton.Text

        Dim i As Integer
        For Each Document As BxHexDataDocument In docs
            If Document.HexEditor IsNot Nothing AndAlso Document.HexEditor.FileName IsNot Nothing Then

                Dim Fi As FileInfo = New FileInfo(Document.HexEditor.FileName)
                If Fi.Exists Then
                    HexeditorSettings.FileName.Add(Fi.FullName)
                End If

                If Document.HexEditor.Handle = ActiveHexEditor.Handle Then
                    HexeditorSettings.ActiveEditorNumber = i
                End If
                i += 1
            End If
        Next


        HexeditorSettings.ChipOptionSettings = mChipOptionSettings
        HexeditorSettings.SerialNumberSet = mSerialNumberSet
        Return HexeditorSettings
    End Function

    ''' <summary>
    ''' The chip is restored only when the saved ID is above InvalidChipVariantID, and its name goes
    ''' both to SetChipVariant and to the button caption. Paths already open are collected first.
    ''' Each saved path that exists is either matched and removed from that collection or loaded
    ''' into a new editor with automatic format detection. A path listed twice while open is matched
    ''' once and loaded the second time. Missing files are skipped. Options and serial numbers are
    ''' restored before CheckValidOperations evaluates what is allowed.
    ''' </summary>
    Public Sub SetModeSettings(ByVal Settings As BxHexEditorSettings)
        Dim docs() As BxHexDataDocument = GetAllHexeditorDocuments()

        If (Settings.DestinationChipVariantID > BxConst.InvalidChipVariantID) Then
            SetChipVariant(Settings.DestinationChipVariantID, Settings.DestinationChipName)
            ChooseChipButton.Text = Settings.DestinationChipName
        End If

        Dim FilesNotYetOpen As Collection(Of String) = New Collection(Of String)()

        For Each Doc As BxHexDataDocument In docs
            FilesNotYetOpen.Add(Doc.HexEditor.FileName)
        Next

        For i As Integer = 0 To Settings.FileName.Count - 1
            Dim Fi As FileInfo = New FileInfo(Settings.FileName.Item(i).ToString())
            If Fi.Exists Then
                If FilesNotYetOpen.Contains(Fi.FullName) Then
                    FilesNotYetOpen.Remove(Fi.FullName)
                Else
                    LoadFileIntoEditor(False, Fi.FullName, HexFileFormat.Auto, 0, False)
                End If
            End If
        Next

        mChipOptionSettings = Settings.ChipOptionSettings
        mSerialNumberSet = Settings.SerialNumberSet
        CheckValidOperations()
    End Sub

#End Region

    ''' <summary>
    ''' Opens the bug-report dialog with a NotSupportedException as a test case. When the dialog
    ''' returns a report GUID, the user is asked whether to delete that report through
    ''' Web.BxReport.DeleteReport, and the outcome is shown in a message box.
    ''' </summary>
    Private Sub btnBugReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBugReport.Click
        Using Reporter As BxBugReportDialog = New BxBugReportDialog()
            Reporter.TheException = New NotSupportedException("Nur ein Test")
            Reporter.ShowDialog()
            If Reporter.LastReportGuid IsNot Nothing Then
                If (MsgBox("Der Report (GUID=" & Reporter.LastReportGuid & ") wurde erfolgreich eingetragen. Soll dieser Test-Report wieder gelöscht werden?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                    If Web.BxReport.DeleteReport(Reporter.LastReportGuid) Then
                        MsgBox("OK!")
                    Else
                        MsgBox("Das Löschen hat nicht funktioniert.!")
                    End If
                End If
            End If
        End Using
    End Sub

#Region "DESIGNER-SETTINGS"
    ''' <summary>
    ''' Only file drops are accepted, and only as copies; any other data shows the no-drop cursor.
    ''' </summary>
    Private Sub DocumentsPanel_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DocumentsPanel.DragEnter
        If (e.Data.GetDataPresent(DataFormats.FileDrop, False) = True) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Each dropped path is opened separately with automatic format detection.
    ''' </summary>
    Private Sub DocumentsPanel_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DocumentsPanel.DragDrop
        Dim DroppedFiles() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
        For Each File As String In DroppedFiles
            OpenFile(File, HexFileFormat.Auto)
        Next
    End Sub
#End Region


End Class
End Namespace
