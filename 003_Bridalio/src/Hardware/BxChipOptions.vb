' A modal dialog for viewing and editing the options of one chip variant: ISP power and reset
' timing, NAND block areas, one option panel per chip memory, and the split pattern.
' ShowChipOptionForm is the entry point. It reads memory options from the data source, fills the
' form through ShowOptionSet, and on OK collects a new settings object through GetOptionSet and
' writes the memory options back into the data. ShowOptionSet builds the dynamic controls in
' ChipOptionsPanel, and GetOptionSet, ValidateSettings and reset walk those same controls by type,
' so ShowOptionSet must run first. The form also follows language changes for its caption and
' reading direction.
Imports Bridalio.Shared.BxTypes
Imports Bridalio.Localizer
Imports Bridalio.Windows.Forms.Rows
Imports Bridalio.Windows.Forms.Cells
Imports Bridalio.Windows.Forms


Namespace Hardware
Public Class BxChipOptions
    Implements ILanguageObserver

    ''' <summary>
    ''' These hold number-base abbreviations as localized text, taken from StringProvider when the
    ''' form is created: hexadecimal for the chip offset and decimal for the value-before and buffer
    ''' offsets.
    ''' </summary>
    Private mChipOffsetLastBase As String = StringProvider.Strings.Numbers.Base.HexadecimalNumberAbbreviation
    Private mValueBeforeOffsetLastBase As String = StringProvider.Strings.Numbers.Base.DecimalNumberAbbreviation
    Private mBufferOffsetLastBase As String = StringProvider.Strings.Numbers.Base.DecimalNumberAbbreviation
    ''' <summary>
    ''' Set by ShowOptionSet from the shown settings, then used by GetOptionSet and reset to build
    ''' new settings for the same variant.
    ''' </summary>
    Private mChipVariantID As Integer
    ''' <summary>
    ''' Kept so that reset rebuilds the memory controls with the same data-source state the dialog
    ''' was opened with.
    ''' </summary>
    Private mDataSourceAvailableOrNotRequired As Boolean

    Private mDB As DBAccess

    ''' <summary>
    ''' Private, so instances are created only by the shared functions of this class. The language
    ''' observer is registered only after InitializeComponent has built the controls.
    ''' </summary>
    Private Sub New()
        mDB = DBAccess.GetInstance(Database.DataBaseEnum.ChipDb)

        'Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        StringProvider.AddLanguageObserver(Me)
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        GlobalProgrammerSettings.PlaceForm(Me)
    End Sub

    ''' <summary>
    ''' Returns the settings to use afterwards. If no chip is chosen, or the memory options cannot
    ''' be found outside hex editor mode, the input comes back unchanged. On Cancel the input also
    ''' comes back, or a default object for the variant if the input was Nothing. On OK a new object
    ''' built by GetOptionSet is returned.
    ''' </summary>
    Public Shared Function ShowChipOptionForm(ByVal ChipVariantID As Integer, ByVal ChipOptionSettings As BxChipOptionSettings, ByVal DataSource As Object, ByVal CalledFromProcessControlMode As ProcessControlMode, ByVal ForCodeSnippetProgrammer As Boolean) As BxChipOptionSettings
        ' A variant ID of 0 or below means no chip is selected. In that case the input is returned
        ' as it is, even when it is Nothing.
        If ChipVariantID < 1 Then
            BxMsgBox.ShowDialog(StringProvider.Strings.Chip.Process.PleaseChooseAChipBeforeChipOptions)
            Return ChipOptionSettings
        End If

        If ChipOptionSettings Is Nothing Then
            ChipOptionSettings = New BxChipOptionSettings(ChipVariantID)
        End If

        ' When the options cannot be read from the data, because a memory needs a file or the hex
        ' editor and none is given, the dialog is skipped and the settings return unchanged. The
        ' only exception is the hex editor mode.
        Dim MemoryOptionsFoundInData As Boolean = BxProgrammerUtilities.GetMemoryOptionsFromData(DataSource, 0, ChipOptionSettings.ChipMemories, ChipOptionSettings.LastDataSourceFileInfo, CalledFromProcessControlMode, ForCodeSnippetProgrammer)
        If Not MemoryOptionsFoundInData Then
            If CalledFromProcessControlMode <> ProcessControlMode.HexEditor Then
                Return ChipOptionSettings
            End If
        End If

        ' Taken after GetMemoryOptionsFromData has run. GetOptionSet builds a new settings object
        ' without this file info, so it is put back onto the result after OK.
        Dim FileInfo As System.IO.FileInfo = ChipOptionSettings.LastDataSourceFileInfo

        Dim f As New BxChipOptions
        ' In hex editor mode this flag can be False. It then reaches every memory control through
        ' ShowOptionSet.
        f.ShowOptionSet(ChipOptionSettings, MemoryOptionsFoundInData, ForCodeSnippetProgrammer)

        If f.ShowDialog() = DialogResult.OK Then
            ChipOptionSettings = f.GetOptionSet(ForCodeSnippetProgrammer)
            ' Writes to the same index 0 the options were read from, so reading and writing refer
            ' to the same data entry.
            BxProgrammerUtilities.WriteMemoryOptionsIntoData(DataSource, 0, ChipOptionSettings.ChipMemories, ForCodeSnippetProgrammer)
            ChipOptionSettings.LastDataSourceFileInfo = FileInfo
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' explicitly after its values have been read.
        f.Dispose()

        Return ChipOptionSettings
    End Function

    ''' <summary>
    ''' Builds and fills the form without showing it, treating the data source as available and
    ''' using the non-snippet mode. The caller owns the returned form, shows it and disposes it. If
    ''' ChipOptionSettings is Nothing, the form keeps its designer contents.
    ''' </summary>
    Public Shared Function ShowChipOptionFormForScreenshots(ByVal ChipVariantID As Integer, ByVal ChipOptionSettings As BxChipOptionSettings, ByVal DataSource As Object) As BxChipOptions
        Dim f As New BxChipOptions
        f.ShowOptionSet(ChipOptionSettings, True, False)
        Return f
    End Function

    ''' <summary>
    ''' Fills the form from the settings and rebuilds the dynamic controls. It is used both when the
    ''' form opens and on reset. With Nothing settings, only the two flags are stored.
    ''' </summary>
    Private Sub ShowOptionSet(ByVal ChipOptionSettings As BxChipOptionSettings, ByVal DataSourceAvailableOrNotRequired As Boolean, ByVal ForCodeSnippetProgrammer As Boolean)
        mDataSourceAvailableOrNotRequired = DataSourceAvailableOrNotRequired
        mForCodeSnippetProgrammer = ForCodeSnippetProgrammer

        If ChipOptionSettings IsNot Nothing Then
            mChipVariantID = ChipOptionSettings.ChipWorkDataSettings.ChipVariantID

            ' Disposing a child control removes it from Controls, so the loop runs from the last
            ' index down to keep the remaining indices valid. The old memory and NAND controls are
            ' released before new ones are built.
            For i As Integer = ChipOptionsPanel.Controls.Count - 1 To 0 Step -1
                ChipOptionsPanel.Controls(i).Dispose()
            Next
            ChipOptionsPanel.Controls.Clear()

            ' The ISP tab is filled only for chips with ISP access; for other chips the tab page
            ' is removed. GetOptionSet still reads the ISP controls in both cases.
            If ChipOptionSettings.ChipWorkDataSettings.IspAccess Then
                ' ISP power settings
                IspChipControl.chkIspPowerTargetSystemByProgrammer.Checked = ChipOptionSettings.ChipWorkDataSettings.IspPowerTargetSystemByProgrammer
                IspChipControl.numIspPowerVoltage_mV.Value = ChipOptionSettings.ChipWorkDataSettings.IspPowerVoltage_mV
                IspChipControl.numIspPowerUpWaitTime_ms.Value = ChipOptionSettings.ChipWorkDataSettings.IspPowerUpWaitTime_ms
                IspChipControl.numIspBeforePowerDownWaitTime_ms.Value = ChipOptionSettings.ChipWorkDataSettings.IspBeforePowerDownWaitTime_ms
                IspChipControl.numIspPowerDownWaitTime_ms.Value = ChipOptionSettings.ChipWorkDataSettings.IspPowerDownWaitTime_ms
                IspChipControl.chkIspPowerTargetSystemByProgrammerRemainsAfterAccess.Checked = ChipOptionSettings.ChipWorkDataSettings.IspPowerTargetSystemByProgrammerRemainsAfterAccess
                IspChipControl.chkIspCheckPowerBeforeAccess.Checked = ChipOptionSettings.ChipWorkDataSettings.IspCheckPowerBeforeAccess
                IspChipControl.numIspCheckPowerVoltage_mV.Value = ChipOptionSettings.ChipWorkDataSettings.IspCheckPowerVoltage_mV
                ' ISP reset option
                IspChipControl.chkIspAdditionallyWaitAfterResetOn.Checked = ChipOptionSettings.ChipWorkDataSettings.IspAdditionallyWaitAfterResetOn
                IspChipControl.numIspAdditionallyWaitAfterResetOn_ms.Value = ChipOptionSettings.ChipWorkDataSettings.IspAdditionallyWaitAfterResetOn_ms
            Else
                OptionsTabControl.TabPages.Remove(TabPageISP)
            End If

            If ChipOptionSettings.ChipWorkDataSettings.ChipIsNandFlash Then
                ' Built only for NAND flash chips. Each block count's Maximum is set to the chip's
                ' BlockCount before its value is assigned; the start block fields get no maximum
                ' here.
                Dim NandChipControl As New BxNandChipControl
                NandChipControl.WordsPerBlock = ChipOptionSettings.ChipWorkDataSettings.WordsPerBlock
                NandChipControl.WordsPerBlockWithoutSpare = ChipOptionSettings.ChipWorkDataSettings.WordsPerBlockWithoutSpare
                ' Bits per address come from the first memory, so a NAND chip needs at least one
                ' entry in ChipMemories.
                NandChipControl.BitsPerAddress = ChipOptionSettings.ChipMemories(0).BitsPerAddress
                NandChipControl.NandSpareAreaUsage = ChipOptionSettings.ChipWorkDataSettings.NandSpareAreaUsage
                NandChipControl.InvalidBlockManagment = ChipOptionSettings.ChipWorkDataSettings.InvalidBlockManagment

                NandChipControl.numUserAreaStartBlock.IntegerValue = ChipOptionSettings.ChipWorkDataSettings.UserAreaStartBlock
                NandChipControl.numUserAreaNumberOfBlocks.Maximum = ChipOptionSettings.ChipWorkDataSettings.BlockCount
                NandChipControl.numUserAreaNumberOfBlocks.IntegerValue = ChipOptionSettings.ChipWorkDataSettings.UserAreaNumberOfBlocks
                NandChipControl.chkCheckForRequiredValidBlockArea.Checked = ChipOptionSettings.ChipWorkDataSettings.CheckForRequiredValidBlockArea
                NandChipControl.numRequiredValidBlockAreaStartBlock.IntegerValue = ChipOptionSettings.ChipWorkDataSettings.RequiredValidBlockAreaStartBlock
                NandChipControl.numRequiredValidBlockAreaNumberOfBlocks.Maximum = ChipOptionSettings.ChipWorkDataSettings.BlockCount
                NandChipControl.numRequiredValidBlockAreaNumberOfBlocks.IntegerValue = ChipOptionSettings.ChipWorkDataSettings.RequiredValidBlockAreaNumberOfBlocks

                NandChipControl.chkCheckForMaxInvalidBlocksInUserArea.Checked = ChipOptionSettings.ChipWorkDataSettings.CheckForMaxInvalidBlocksInUserArea
                NandChipControl.numAllowedNumberOfInvalidBlocksInUserArea.Maximum = ChipOptionSettings.ChipWorkDataSettings.BlockCount
                NandChipControl.numAllowedNumberOfInvalidBlocksInUserArea.IntegerValue = ChipOptionSettings.ChipWorkDataSettings.AllowedNumberOfInvalidBlocksInUserArea

                NandChipControl.chkCheckForMaxInvalidBlocksInDevice.Checked = ChipOptionSettings.ChipWorkDataSettings.CheckForMaxInvalidBlocksInDevice
                NandChipControl.numAllowedNumberOfInvalidBlocksInDevice.Maximum = ChipOptionSettings.ChipWorkDataSettings.BlockCount
                NandChipControl.numAllowedNumberOfInvalidBlocksInDevice.IntegerValue = ChipOptionSettings.ChipWorkDataSettings.AllowedNumberOfInvalidBlocksInDevice

                ' Added to the panel before the memory controls. With Dock Top, a control added
                ' earlier ends up below the ones added later, so the NAND panel appears at the
                ' bottom.
                NandChipControl.Dock = DockStyle.Top
                ChipOptionsPanel.Controls.Add(NandChipControl)
            End If

            ' Memories are added from last to first, so memory 0 is added last and docks at the
            ' top. GetOptionSet's reverse walk then gives back the original order. Example with a
            ' NAND control and memories M0, M1, M2: the panel indices are NAND=0, M2=1, M1=2,
            ' M0=3, and the walk 3, 2, 1, 0 yields M0, M1, M2.
            For i As Integer = ChipOptionSettings.ChipMemories.Count - 1 To 0 Step -1
                Dim ctlNew As New BxChipMemoryOptions(ChipOptionSettings.ChipMemories(i), ChipOptionSettings.ChipMemories.Count, DataSourceAvailableOrNotRequired, ForCodeSnippetProgrammer)
                ctlNew.Dock = DockStyle.Top
                ChipOptionsPanel.Controls.Add(ctlNew)
            Next

            ' A SplitOption value not listed here checks no button, so the previous selection
            ' stays, such as the designer default or the state before a reset.
            Select Case ChipOptionSettings.ChipWorkDataSettings.SplitOption
                Case BxSplitOptions.All
                    R_All.Checked = True
                Case BxSplitOptions.Even
                    R_Even.Checked = True
                Case BxSplitOptions.Odd
                    R_Odd.Checked = True
                Case BxSplitOptions.FirstFromFour
                    R_First.Checked = True
                Case BxSplitOptions.SecondFromFour
                    R_Second.Checked = True
                Case BxSplitOptions.ThirdFromFour
                    R_Third.Checked = True
                Case BxSplitOptions.FourthFromFour
                    R_Fourth.Checked = True
            End Select

            ' The lowest bottom edge among the panel's children; it stays 0 when the panel is
            ' empty.
            Dim pnlMaxBottom As Integer
            For Each ctl As System.Windows.Forms.Control In ChipOptionsPanel.Controls
                pnlMaxBottom = Math.Max(pnlMaxBottom, ctl.Top + ctl.Height)
            Next

            Dim sRect As Rectangle = Screen.GetBounds(Me.Location)
            ' Worked example: ChipOptionsPanel.Top 3, content bottom 600, and form chrome 446 - 323 = 123
            ' give 3 + 600 + 5 + 123 = 731. The result is at least 440 and at most the screen
            ' height minus 100 (980 on a 1080 screen).
            Me.Height = Math.Min(sRect.Height - 100, Math.Max(440, ChipOptionsPanel.Top + pnlMaxBottom + 5 + (Me.Height - TabPageChipOptions.Height)))
        End If
    End Sub

    ''' <summary>
    ''' Builds a new settings object from the current controls and does not change the object the
    ''' form was filled from. NAND values are copied only when a NAND control is in the panel;
    ''' otherwise the constructor's values remain.
    ''' </summary>
    Public Function GetOptionSet(ByVal ForCodeSnippetProgrammer As Boolean) As BxChipOptionSettings
        Dim ChipOptionSettings As New BxChipOptionSettings(mChipVariantID)

        ChipOptionSettings.ChipWorkDataSettings.ChipVariantID = mChipVariantID
        ' Removes any memories the constructor may have created, so the list holds only the
        ' memories shown in the panel.
        ChipOptionSettings.ChipMemories.Clear()

        ' Same reverse walk as in ShowOptionSet, so memories come back in their original order.
        ' The NAND control, at index 0 when present, is read last.
        For i As Integer = ChipOptionsPanel.Controls.Count - 1 To 0 Step -1
            Dim memOption As BxChipMemoryOptions = TryCast(ChipOptionsPanel.Controls(i), BxChipMemoryOptions)
            If memOption IsNot Nothing Then
                ChipOptionSettings.ChipMemories.Add(memOption.GetSettings(ForCodeSnippetProgrammer))
            End If
            Dim NAND As BxNandChipControl = TryCast(ChipOptionsPanel.Controls(i), BxNandChipControl)
            If NAND IsNot Nothing Then
                ChipOptionSettings.ChipWorkDataSettings.NandSpareAreaUsage = NAND.NandSpareAreaUsage
                ChipOptionSettings.ChipWorkDataSettings.InvalidBlockManagment = NAND.InvalidBlockManagment

                ChipOptionSettings.ChipWorkDataSettings.UserAreaStartBlock = NAND.numUserAreaStartBlock.IntegerValue
                ChipOptionSettings.ChipWorkDataSettings.UserAreaNumberOfBlocks = NAND.numUserAreaNumberOfBlocks.IntegerValue
                ChipOptionSettings.ChipWorkDataSettings.CheckForRequiredValidBlockArea = NAND.chkCheckForRequiredValidBlockArea.Checked
                ChipOptionSettings.ChipWorkDataSettings.RequiredValidBlockAreaStartBlock = NAND.numRequiredValidBlockAreaStartBlock.IntegerValue
                ChipOptionSettings.ChipWorkDataSettings.RequiredValidBlockAreaNumberOfBlocks = NAND.numRequiredValidBlockAreaNumberOfBlocks.IntegerValue

                ChipOptionSettings.ChipWorkDataSettings.CheckForMaxInvalidBlocksInUserArea = NAND.chkCheckForMaxInvalidBlocksInUserArea.Checked
                ChipOptionSettings.ChipWorkDataSettings.AllowedNumberOfInvalidBlocksInUserArea = NAND.numAllowedNumberOfInvalidBlocksInUserArea.IntegerValue

                ChipOptionSettings.ChipWorkDataSettings.CheckForMaxInvalidBlocksInDevice = NAND.chkCheckForMaxInvalidBlocksInDevice.Checked
                ChipOptionSettings.ChipWorkDataSettings.AllowedNumberOfInvalidBlocksInDevice = NAND.numAllowedNumberOfInvalidBlocksInDevice.IntegerValue
            End If
        Next

        ' ISP power settings
        ChipOptionSettings.ChipWorkDataSettings.IspPowerTargetSystemByProgrammer = IspChipControl.chkIspPowerTargetSystemByProgrammer.Checked
        ' Read even when the ISP tab was removed. For chips without ISP access, these values are
        ' whatever the ISP controls currently hold.
        ChipOptionSettings.ChipWorkDataSettings.IspPowerVoltage_mV = IspChipControl.numIspPowerVoltage_mV.Value
        ChipOptionSettings.ChipWorkDataSettings.IspPowerUpWaitTime_ms = IspChipControl.numIspPowerUpWaitTime_ms.Value
        ChipOptionSettings.ChipWorkDataSettings.IspBeforePowerDownWaitTime_ms = IspChipControl.numIspBeforePowerDownWaitTime_ms.Value
        ChipOptionSettings.ChipWorkDataSettings.IspPowerDownWaitTime_ms = IspChipControl.numIspPowerDownWaitTime_ms.Value
        ChipOptionSettings.ChipWorkDataSettings.IspPowerTargetSystemByProgrammerRemainsAfterAccess = IspChipControl.chkIspPowerTargetSystemByProgrammerRemainsAfterAccess.Checked
        ChipOptionSettings.ChipWorkDataSettings.IspCheckPowerBeforeAccess = IspChipControl.chkIspCheckPowerBeforeAccess.Checked
        ChipOptionSettings.ChipWorkDataSettings.IspCheckPowerVoltage_mV = IspChipControl.numIspCheckPowerVoltage_mV.Value
        ' ISP reset option
        ChipOptionSettings.ChipWorkDataSettings.IspAdditionallyWaitAfterResetOn = IspChipControl.chkIspAdditionallyWaitAfterResetOn.Checked
        ChipOptionSettings.ChipWorkDataSettings.IspAdditionallyWaitAfterResetOn_ms = IspChipControl.numIspAdditionallyWaitAfterResetOn_ms.Value

        ' Each button is tested on its own. If several were checked, the last matching line would
        ' win; if none is checked, the constructor's SplitOption remains.
        If R_All.Checked Then ChipOptionSettings.ChipWorkDataSettings.SplitOption = BxSplitOptions.All
        If R_Even.Checked Then ChipOptionSettings.ChipWorkDataSettings.SplitOption = BxSplitOptions.Even
        If R_Odd.Checked Then ChipOptionSettings.ChipWorkDataSettings.SplitOption = BxSplitOptions.Odd

        If R_First.Checked Then ChipOptionSettings.ChipWorkDataSettings.SplitOption = BxSplitOptions.FirstFromFour
        If R_Second.Checked Then ChipOptionSettings.ChipWorkDataSettings.SplitOption = BxSplitOptions.SecondFromFour
        If R_Third.Checked Then ChipOptionSettings.ChipWorkDataSettings.SplitOption = BxSplitOptions.ThirdFromFour
        If R_Fourth.Checked Then ChipOptionSettings.ChipWorkDataSettings.SplitOption = BxSplitOptions.FourthFromFour

        Return ChipOptionSettings
    End Function

    ''' <summary>
    ''' Only the memory controls are validated; NAND and ISP values are not checked here. The walk
    ''' stops at the first failure, visiting memory 0 first, and brings the chip options tab to the
    ''' front so the user sees the failing entry.
    ''' </summary>
    Private Function ValidateSettings() As Boolean
        For i As Integer = ChipOptionsPanel.Controls.Count - 1 To 0 Step -1
            Dim memOption As BxChipMemoryOptions = TryCast(ChipOptionsPanel.Controls(i), BxChipMemoryOptions)
            If memOption IsNot Nothing Then
                If Not memOption.ValidateControl Then
                    OptionsTabControl.SelectedTab = Me.TabPageChipOptions
                    Return False
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' When validation fails, the form stays open and DialogResult is not set, so the caller's
    ''' ShowDialog keeps waiting.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If ValidateSettings() Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Cancel makes ShowChipOptionForm skip GetOptionSet and the write back into the data.
    ''' </summary>
    Private Sub btnAbort_Click(sender As Object, e As EventArgs) Handles btnAbort.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Called by StringProvider through the observer registered in the constructor. It updates the
    ''' caption and the right-to-left layout for the new language.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
        Text = StringProvider.Strings.Chip.Options.ChipOptions
        RightToLeft = StringProvider.RightToLeft
        RightToLeftLayout = StringProvider.RightToLeftLayout
    End Sub

    ''' <summary>
    ''' Refills the combo with the abbreviations of the current language and keeps the selected
    ''' position: index 0 is hexadecimal and index 1 is decimal. When nothing was selected (-1),
    ''' hexadecimal is chosen.
    ''' </summary>
    Private Sub UpdateNumberBase(ByVal cBox As ComboBox)
        Dim idx As Integer = cBox.SelectedIndex

        cBox.Items.Clear()
        cBox.Items.Add(StringProvider.Strings.Numbers.Base.HexadecimalNumberAbbreviation)
        cBox.Items.Add(StringProvider.Strings.Numbers.Base.DecimalNumberAbbreviation)

        If idx > -1 Then
            cBox.SelectedIndex = idx
        Else
            cBox.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Compares the shown text with the abbreviations of the current language. If the text matches
    ''' neither one, the display mode stays as it was.
    ''' </summary>
    Private Sub ChangeOffsetBase(ByVal T_Number As BxHexDecBox, ByVal cBox As ComboBox)
        If cBox.Text = StringProvider.Strings.Numbers.Base.DecimalNumberAbbreviation Then
            T_Number.DisplayMode = BxNumberBase.Decimal
        ElseIf cBox.Text = StringProvider.Strings.Numbers.Base.HexadecimalNumberAbbreviation Then
            T_Number.DisplayMode = BxNumberBase.Hexadecimal
        End If
    End Sub
    ''' <summary>
    ''' 1 selects the split tab and 2 selects the chip options tab; any other number leaves the
    ''' selection unchanged.
    ''' </summary>
    Public Sub ShowTabPage(ByVal number As Integer)
        Select Case number
            Case 1
                OptionsTabControl.SelectedTab = TabPageSplit
            Case 2
                OptionsTabControl.SelectedTab = TabPageChipOptions
        End Select
        Return
    End Sub
    ''' <summary>
    ''' Builds a row of eight cells in a fixed order: name, enabled, chip offset, chip last address,
    ''' bits per address, buffer offset, buffer last address, buffer bits per address. Offsets and
    ''' addresses use four-byte cells and the bit counts use one-byte cells, all shown in decimal.
    ''' </summary>
    Private Function CreateMemoryTableRow(ByVal Name As String, ByVal Enabled As Boolean, ByVal ChipOffset As Integer, ByVal ChipLastAddress As Integer, ByVal BitsPerAddress As Integer, ByVal BufferOffset As Integer, ByVal BufferLastAddress As Integer, ByVal BufferBitsPerAddress As Integer) As FastRow
        Dim MemoryRow As New FastRow

        Dim NameCell As New FastTextCell
        NameCell.Text = Name
        MemoryRow.Cells.Add(NameCell)

        Dim EnabledCell As New FastCheckBoxCell
        EnabledCell.Value = Enabled
        MemoryRow.Cells.Add(EnabledCell)

        Dim NumberCell As New FastIntegerCell(FastIntegerCell.WordDataLength.FourByte)
        NumberCell.Value = ChipOffset
        NumberCell.Base = BxNumberBase.Decimal
        MemoryRow.Cells.Add(NumberCell)

        NumberCell = New FastIntegerCell(FastIntegerCell.WordDataLength.FourByte)
        NumberCell.Value = ChipLastAddress
        NumberCell.Base = BxNumberBase.Decimal
        MemoryRow.Cells.Add(NumberCell)

        NumberCell = New FastIntegerCell(FastIntegerCell.WordDataLength.OneByte)
        NumberCell.Value = BitsPerAddress
        NumberCell.Base = BxNumberBase.Decimal
        MemoryRow.Cells.Add(NumberCell)

        NumberCell = New FastIntegerCell(FastIntegerCell.WordDataLength.FourByte)
        NumberCell.Value = BufferOffset
        NumberCell.Base = BxNumberBase.Decimal
        MemoryRow.Cells.Add(NumberCell)

        NumberCell = New FastIntegerCell(FastIntegerCell.WordDataLength.FourByte)
        NumberCell.Value = BufferLastAddress
        NumberCell.Base = BxNumberBase.Decimal
        MemoryRow.Cells.Add(NumberCell)

        NumberCell = New FastIntegerCell(FastIntegerCell.WordDataLength.OneByte)
        NumberCell.Value = BufferBitsPerAddress
        NumberCell.Base = BxNumberBase.Decimal
        MemoryRow.Cells.Add(NumberCell)

        Return MemoryRow
    End Function

    ''' <summary>
    ''' Kept so that reset can rebuild the memory controls in the mode this form was built with.
    ''' </summary>
    Private mForCodeSnippetProgrammer As Boolean
    ''' <summary>
    ''' Rebuilds the form from default settings for the same variant, keeping the stored data-source
    ''' and snippet flags. The data source is not read again, and nothing reaches the caller until
    ''' OK is pressed.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        Me.ShowOptionSet(New BxChipOptionSettings(mChipVariantID), mDataSourceAvailableOrNotRequired, mForCodeSnippetProgrammer)
    End Sub
End Class
End Namespace
