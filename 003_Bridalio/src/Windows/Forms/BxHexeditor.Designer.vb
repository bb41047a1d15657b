Imports System.ComponentModel

Namespace Windows.Forms
Partial Class BxHexeditor
    Inherits UserControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxHexeditor))
        Me.EditorContextMenu = New Bridalio.Windows.Forms.BxContextMenu(Me.components)
        Me.BtnUndo = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.BtnRedo = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.LabsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabsSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.LeftSideMenu = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftSideHexButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftSideDecimalButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftSideBitButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftSide8BitTextButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftSideTextButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftSideBarsButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftSidePercentButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftSideDeltaButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.LeftSideCurrentValuesButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.LeftSideOriginalValuesButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightSideMenu = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightSideHexButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightSideDecimalButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightSideBitButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightSide8BitTextButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightSideTextButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightSideBarsButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightSidePercentButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightSideDeltaButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.RightSideCurrentValuesButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.RightSideOriginalValuesButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnCut = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.BtnCopy = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.BtnCopyFormated = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.BtnPaste = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.BtnDelete = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnSelectAll = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.BtnManualSelect = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnCalculateChecksum = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnFillInto = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.BtnFillSelection = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.BtnSetToValue = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.BtnCreateRandomValues = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.BtnSequenceGenerator = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.BtnIncreaseDecrease = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.BtnCopySelection = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.BtnSwapData = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.BtnSwapDataBlocks = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.AddressContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.UseAddressesButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.UseOffsetsButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.UseHexAddressesButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.UseDecimalAddressesButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowLeadingZerosButton = New Bridalio.Windows.Forms.BxToolStripMenuItem()
        Me.VScrollTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ProgressDisplay = New Bridalio.Windows.Forms.Progress()
        Me.HeavyLoadProgressBackgroundWorker = New Bridalio.Windows.Forms.BxBackgroundWorker()
        Me.EditorContextMenu.SuspendLayout()
        Me.AddressContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'EditorContextMenu
        '
        Me.EditorContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnUndo, Me.BtnRedo, Me.ToolStripMenuItem1, Me.LabsMenu, Me.LabsSeparator, Me.LeftSideMenu, Me.RightSideMenu, Me.ToolStripMenuItem5, Me.BtnCut, Me.BtnCopy, Me.BtnCopyFormated, Me.BtnPaste, Me.BtnDelete, Me.ToolStripMenuItem2, Me.BtnSelectAll, Me.BtnManualSelect, Me.ToolStripMenuItem3, Me.BtnCalculateChecksum, Me.ToolStripMenuItem4, Me.BtnFillInto, Me.BtnFillSelection, Me.BtnIncreaseDecrease, Me.BtnCopySelection, Me.BtnSwapData, Me.BtnSwapDataBlocks})
        Me.EditorContextMenu.Name = "EditorContextMenu"
        Me.EditorContextMenu.Size = New System.Drawing.Size(206, 458)
        '
        'BtnUndo
        '
        Me.BtnUndo.Image = My.Resources.Resources.undo_16x16_32
        Me.BtnUndo.Name = "BtnUndo"
        Me.BtnUndo.Size = New System.Drawing.Size(205, 22)
        Me.BtnUndo.Text = "Undo"
        Me.BtnUndo.TextStringID = 208
        '
        'BtnRedo
        '
        Me.BtnRedo.Image = My.Resources.Resources.redo_16x16_32
        Me.BtnRedo.Name = "BtnRedo"
        Me.BtnRedo.Size = New System.Drawing.Size(205, 22)
        Me.BtnRedo.Text = "Redo"
        Me.BtnRedo.TextStringID = 169
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(202, 6)
        '
        'LabsMenu
        '
        Me.LabsMenu.Image = My.Resources.Resources.labs_16
        Me.LabsMenu.Name = "LabsMenu"
        Me.LabsMenu.Size = New System.Drawing.Size(205, 22)
        Me.LabsMenu.Text = "Labs"
        Me.LabsMenu.Visible = False
        '
        'LabsSeparator
        '
        Me.LabsSeparator.Name = "LabsSeparator"
        Me.LabsSeparator.Size = New System.Drawing.Size(202, 6)
        Me.LabsSeparator.Visible = False
        '
        'LeftSideMenu
        '
        Me.LeftSideMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LeftSideHexButton, Me.LeftSideDecimalButton, Me.LeftSideBitButton, Me.LeftSide8BitTextButton, Me.LeftSideTextButton, Me.LeftSideBarsButton, Me.LeftSidePercentButton, Me.LeftSideDeltaButton, Me.ToolStripSeparator1, Me.LeftSideCurrentValuesButton, Me.LeftSideOriginalValuesButton})
        Me.LeftSideMenu.Image = My.Resources.Resources.Text_Left_Side
        Me.LeftSideMenu.Name = "LeftSideMenu"
        Me.LeftSideMenu.Size = New System.Drawing.Size(205, 22)
        Me.LeftSideMenu.Text = "Left Side"
        Me.LeftSideMenu.TextStringID = 1308
        '
        'LeftSideHexButton
        '
        Me.LeftSideHexButton.Image = My.Resources.Resources.view_hex
        Me.LeftSideHexButton.Name = "LeftSideHexButton"
        Me.LeftSideHexButton.Size = New System.Drawing.Size(213, 22)
        Me.LeftSideHexButton.Text = "Hexadecimal"
        Me.LeftSideHexButton.TextStringID = 108
        '
        'LeftSideDecimalButton
        '
        Me.LeftSideDecimalButton.Image = My.Resources.Resources.view_dec
        Me.LeftSideDecimalButton.Name = "LeftSideDecimalButton"
        Me.LeftSideDecimalButton.Size = New System.Drawing.Size(213, 22)
        Me.LeftSideDecimalButton.Text = "Decimal"
        Me.LeftSideDecimalButton.TextStringID = 91
        '
        'LeftSideBitButton
        '
        Me.LeftSideBitButton.Image = My.Resources.Resources.view_bin
        Me.LeftSideBitButton.Name = "LeftSideBitButton"
        Me.LeftSideBitButton.Size = New System.Drawing.Size(213, 22)
        Me.LeftSideBitButton.Text = "Bit"
        Me.LeftSideBitButton.TextStringID = 1733
        Me.LeftSideBitButton.Visible = False
        '
        'LeftSide8BitTextButton
        '
        Me.LeftSide8BitTextButton.Image = My.Resources.Resources.text
        Me.LeftSide8BitTextButton.Name = "LeftSide8BitTextButton"
        Me.LeftSide8BitTextButton.Size = New System.Drawing.Size(213, 22)
        Me.LeftSide8BitTextButton.Text = "Text using Byte Encoding"
        Me.LeftSide8BitTextButton.TextStringID = 1688
        '
        'LeftSideTextButton
        '
        Me.LeftSideTextButton.Image = My.Resources.Resources.text
        Me.LeftSideTextButton.Name = "LeftSideTextButton"
        Me.LeftSideTextButton.Size = New System.Drawing.Size(213, 22)
        Me.LeftSideTextButton.Text = "Text using Word Encoding"
        Me.LeftSideTextButton.TextStringID = 1689
        '
        'LeftSideBarsButton
        '
        Me.LeftSideBarsButton.Image = CType(resources.GetObject("LeftSideBarsButton.Image"), System.Drawing.Image)
        Me.LeftSideBarsButton.Name = "LeftSideBarsButton"
        Me.LeftSideBarsButton.Size = New System.Drawing.Size(213, 22)
        Me.LeftSideBarsButton.Text = "Bars"
        Me.LeftSideBarsButton.TextStringID = 1184
        '
        'LeftSidePercentButton
        '
        Me.LeftSidePercentButton.Image = My.Resources.Resources.view_procent
        Me.LeftSidePercentButton.Name = "LeftSidePercentButton"
        Me.LeftSidePercentButton.Size = New System.Drawing.Size(213, 22)
        Me.LeftSidePercentButton.Text = "Delta Percentage"
        Me.LeftSidePercentButton.TextStringID = 1325
        '
        'LeftSideDeltaButton
        '
        Me.LeftSideDeltaButton.Image = My.Resources.Resources.view_delta
        Me.LeftSideDeltaButton.Name = "LeftSideDeltaButton"
        Me.LeftSideDeltaButton.Size = New System.Drawing.Size(213, 22)
        Me.LeftSideDeltaButton.Text = "Delta values"
        Me.LeftSideDeltaButton.TextStringID = 1324
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(210, 6)
        '
        'LeftSideCurrentValuesButton
        '
        Me.LeftSideCurrentValuesButton.Name = "LeftSideCurrentValuesButton"
        Me.LeftSideCurrentValuesButton.Size = New System.Drawing.Size(213, 22)
        Me.LeftSideCurrentValuesButton.Text = "Current Values"
        Me.LeftSideCurrentValuesButton.TextStringID = 1638
        '
        'LeftSideOriginalValuesButton
        '
        Me.LeftSideOriginalValuesButton.Name = "LeftSideOriginalValuesButton"
        Me.LeftSideOriginalValuesButton.Size = New System.Drawing.Size(213, 22)
        Me.LeftSideOriginalValuesButton.Text = "Original Values"
        Me.LeftSideOriginalValuesButton.TextStringID = 1637
        '
        'RightSideMenu
        '
        Me.RightSideMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RightSideHexButton, Me.RightSideDecimalButton, Me.RightSideBitButton, Me.RightSide8BitTextButton, Me.RightSideTextButton, Me.RightSideBarsButton, Me.RightSidePercentButton, Me.RightSideDeltaButton, Me.ToolStripSeparator2, Me.RightSideCurrentValuesButton, Me.RightSideOriginalValuesButton})
        Me.RightSideMenu.Image = My.Resources.Resources.Text_Right_Side
        Me.RightSideMenu.Name = "RightSideMenu"
        Me.RightSideMenu.Size = New System.Drawing.Size(205, 22)
        Me.RightSideMenu.Text = "Right Side"
        Me.RightSideMenu.TextStringID = 1311
        '
        'RightSideHexButton
        '
        Me.RightSideHexButton.Image = My.Resources.Resources.view_hex
        Me.RightSideHexButton.Name = "RightSideHexButton"
        Me.RightSideHexButton.Size = New System.Drawing.Size(213, 22)
        Me.RightSideHexButton.Text = "Hexadecimal"
        Me.RightSideHexButton.TextStringID = 108
        '
        'RightSideDecimalButton
        '
        Me.RightSideDecimalButton.Image = My.Resources.Resources.view_dec
        Me.RightSideDecimalButton.Name = "RightSideDecimalButton"
        Me.RightSideDecimalButton.Size = New System.Drawing.Size(213, 22)
        Me.RightSideDecimalButton.Text = "Decimal"
        Me.RightSideDecimalButton.TextStringID = 91
        '
        'RightSideBitButton
        '
        Me.RightSideBitButton.Image = My.Resources.Resources.view_bin
        Me.RightSideBitButton.Name = "RightSideBitButton"
        Me.RightSideBitButton.Size = New System.Drawing.Size(213, 22)
        Me.RightSideBitButton.Text = "Bit"
        Me.RightSideBitButton.TextStringID = 1733
        Me.RightSideBitButton.Visible = False
        '
        'RightSide8BitTextButton
        '
        Me.RightSide8BitTextButton.Image = My.Resources.Resources.text
        Me.RightSide8BitTextButton.Name = "RightSide8BitTextButton"
        Me.RightSide8BitTextButton.Size = New System.Drawing.Size(213, 22)
        Me.RightSide8BitTextButton.Text = "Text using Byte Encoding"
        Me.RightSide8BitTextButton.TextStringID = 1688
        '
        'RightSideTextButton
        '
        Me.RightSideTextButton.Image = My.Resources.Resources.text
        Me.RightSideTextButton.Name = "RightSideTextButton"
        Me.RightSideTextButton.Size = New System.Drawing.Size(213, 22)
        Me.RightSideTextButton.Text = "Text using Word Encoding"
        Me.RightSideTextButton.TextStringID = 1689
        '
        'RightSideBarsButton
        '
        Me.RightSideBarsButton.Image = CType(resources.GetObject("RightSideBarsButton.Image"), System.Drawing.Image)
        Me.RightSideBarsButton.Name = "RightSideBarsButton"
        Me.RightSideBarsButton.Size = New System.Drawing.Size(213, 22)
        Me.RightSideBarsButton.Text = "Bars"
        Me.RightSideBarsButton.TextStringID = 1184
        '
        'RightSidePercentButton
        '
        Me.RightSidePercentButton.Image = My.Resources.Resources.view_procent
        Me.RightSidePercentButton.Name = "RightSidePercentButton"
        Me.RightSidePercentButton.Size = New System.Drawing.Size(213, 22)
        Me.RightSidePercentButton.Text = "Delta Percentage"
        Me.RightSidePercentButton.TextStringID = 1325
        '
        'RightSideDeltaButton
        '
        Me.RightSideDeltaButton.Image = My.Resources.Resources.view_delta
        Me.RightSideDeltaButton.Name = "RightSideDeltaButton"
        Me.RightSideDeltaButton.Size = New System.Drawing.Size(213, 22)
        Me.RightSideDeltaButton.Text = "Delta values"
        Me.RightSideDeltaButton.TextStringID = 1324
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(210, 6)
        '
        'RightSideCurrentValuesButton
        '
        Me.RightSideCurrentValuesButton.Name = "RightSideCurrentValuesButton"
        Me.RightSideCurrentValuesButton.Size = New System.Drawing.Size(213, 22)
        Me.RightSideCurrentValuesButton.Text = "Current Values"
        Me.RightSideCurrentValuesButton.TextStringID = 1638
        '
        'RightSideOriginalValuesButton
        '
        Me.RightSideOriginalValuesButton.Name = "RightSideOriginalValuesButton"
        Me.RightSideOriginalValuesButton.Size = New System.Drawing.Size(213, 22)
        Me.RightSideOriginalValuesButton.Text = "Original Values"
        Me.RightSideOriginalValuesButton.TextStringID = 1637
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(202, 6)
        '
        'BtnCut
        '
        Me.BtnCut.Image = My.Resources.Resources.cut_16x16_32
        Me.BtnCut.Name = "BtnCut"
        Me.BtnCut.Size = New System.Drawing.Size(205, 22)
        Me.BtnCut.Text = "Cut"
        Me.BtnCut.TextStringID = 88
        '
        'BtnCopy
        '
        Me.BtnCopy.Image = My.Resources.Resources.copy_16x16_32
        Me.BtnCopy.Name = "BtnCopy"
        Me.BtnCopy.Size = New System.Drawing.Size(205, 22)
        Me.BtnCopy.Text = "Copy"
        Me.BtnCopy.TextStringID = 84
        '
        'BtnCopyFormated
        '
        Me.BtnCopyFormated.Image = My.Resources.Resources.copy_16x16_32
        Me.BtnCopyFormated.Name = "BtnCopyFormated"
        Me.BtnCopyFormated.Size = New System.Drawing.Size(205, 22)
        Me.BtnCopyFormated.Text = "Copy Formated"
        Me.BtnCopyFormated.TextStringID = 1784
        '
        'BtnPaste
        '
        Me.BtnPaste.Image = My.Resources.Resources.paste_16x16_32
        Me.BtnPaste.Name = "BtnPaste"
        Me.BtnPaste.Size = New System.Drawing.Size(205, 22)
        Me.BtnPaste.Text = "Paste"
        Me.BtnPaste.TextStringID = 156
        '
        'BtnDelete
        '
        Me.BtnDelete.Image = My.Resources.Resources.delete_16x16_32
        Me.BtnDelete.Name = "BtnDelete"
        Me.BtnDelete.Size = New System.Drawing.Size(205, 22)
        Me.BtnDelete.Text = "Delete"
        Me.BtnDelete.TextStringID = 94
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(202, 6)
        '
        'BtnSelectAll
        '
        Me.BtnSelectAll.Name = "BtnSelectAll"
        Me.BtnSelectAll.Size = New System.Drawing.Size(205, 22)
        Me.BtnSelectAll.Text = "Select all"
        Me.BtnSelectAll.TextStringID = 187
        '
        'BtnManualSelect
        '
        Me.BtnManualSelect.Name = "BtnManualSelect"
        Me.BtnManualSelect.Size = New System.Drawing.Size(205, 22)
        Me.BtnManualSelect.Text = "Manual select"
        Me.BtnManualSelect.TextStringID = 127
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(202, 6)
        '
        'BtnCalculateChecksum
        '
        Me.BtnCalculateChecksum.Image = My.Resources.Resources.calculator_16x16_32
        Me.BtnCalculateChecksum.Name = "BtnCalculateChecksum"
        Me.BtnCalculateChecksum.Size = New System.Drawing.Size(205, 22)
        Me.BtnCalculateChecksum.Text = "Calculate checksum"
        Me.BtnCalculateChecksum.TextStringID = 69
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(202, 6)
        '
        'BtnFillInto
        '
        Me.BtnFillInto.Name = "BtnFillInto"
        Me.BtnFillInto.Size = New System.Drawing.Size(205, 22)
        Me.BtnFillInto.Text = "Insert Into"
        Me.BtnFillInto.TextStringID = 1544
        '
        'BtnFillSelection
        '
        Me.BtnFillSelection.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnSetToValue, Me.BtnCreateRandomValues, Me.BtnSequenceGenerator})
        Me.BtnFillSelection.Image = My.Resources.Resources.paint_bucket_blue_16x16_32
        Me.BtnFillSelection.Name = "BtnFillSelection"
        Me.BtnFillSelection.Size = New System.Drawing.Size(205, 22)
        Me.BtnFillSelection.Text = "Fill selection"
        Me.BtnFillSelection.TextStringID = 101
        '
        'BtnSetToValue
        '
        Me.BtnSetToValue.Image = My.Resources.Resources.const_16x16_32
        Me.BtnSetToValue.Name = "BtnSetToValue"
        Me.BtnSetToValue.Size = New System.Drawing.Size(210, 22)
        Me.BtnSetToValue.Text = "By value"
        Me.BtnSetToValue.TextStringID = 196
        '
        'BtnCreateRandomValues
        '
        Me.BtnCreateRandomValues.Image = My.Resources.Resources.random_16x16_32
        Me.BtnCreateRandomValues.Name = "BtnCreateRandomValues"
        Me.BtnCreateRandomValues.Size = New System.Drawing.Size(210, 22)
        Me.BtnCreateRandomValues.Text = "With random values"
        Me.BtnCreateRandomValues.TextStringID = 86
        '
        'BtnSequenceGenerator
        '
        Me.BtnSequenceGenerator.Image = My.Resources.Resources.sequence_16x16_32
        Me.BtnSequenceGenerator.Name = "BtnSequenceGenerator"
        Me.BtnSequenceGenerator.Size = New System.Drawing.Size(210, 22)
        Me.BtnSequenceGenerator.Text = "With Sequence-Generator"
        Me.BtnSequenceGenerator.TextStringID = 190
        '
        'BtnIncreaseDecrease
        '
        Me.BtnIncreaseDecrease.Image = CType(resources.GetObject("BtnIncreaseDecrease.Image"), System.Drawing.Image)
        Me.BtnIncreaseDecrease.Name = "BtnIncreaseDecrease"
        Me.BtnIncreaseDecrease.Size = New System.Drawing.Size(205, 22)
        Me.BtnIncreaseDecrease.Text = "Increase/Decrease values"
        Me.BtnIncreaseDecrease.TextStringID = 114
        '
        'BtnCopySelection
        '
        Me.BtnCopySelection.Name = "BtnCopySelection"
        Me.BtnCopySelection.Size = New System.Drawing.Size(205, 22)
        Me.BtnCopySelection.Text = "Copy selection"
        Me.BtnCopySelection.TextStringID = 85
        '
        'BtnSwapData
        '
        Me.BtnSwapData.Image = CType(resources.GetObject("BtnSwapData.Image"), System.Drawing.Image)
        Me.BtnSwapData.Name = "BtnSwapData"
        Me.BtnSwapData.Size = New System.Drawing.Size(205, 22)
        Me.BtnSwapData.Text = "Swap data"
        Me.BtnSwapData.TextStringID = 203
        '
        'BtnSwapDataBlocks
        '
        Me.BtnSwapDataBlocks.Image = CType(resources.GetObject("BtnSwapDataBlocks.Image"), System.Drawing.Image)
        Me.BtnSwapDataBlocks.Name = "BtnSwapDataBlocks"
        Me.BtnSwapDataBlocks.Size = New System.Drawing.Size(205, 22)
        Me.BtnSwapDataBlocks.Text = "Swap data blocks"
        Me.BtnSwapDataBlocks.TextStringID = 204
        '
        'AddressContextMenu
        '
        Me.AddressContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UseAddressesButton, Me.UseOffsetsButton, Me.ToolStripMenuItem6, Me.UseHexAddressesButton, Me.UseDecimalAddressesButton, Me.ToolStripMenuItem7, Me.ShowLeadingZerosButton})
        Me.AddressContextMenu.Name = "AddressContextMenu"
        Me.AddressContextMenu.Size = New System.Drawing.Size(181, 126)
        '
        'UseAddressesButton
        '
        Me.UseAddressesButton.Name = "UseAddressesButton"
        Me.UseAddressesButton.Size = New System.Drawing.Size(180, 22)
        Me.UseAddressesButton.Text = "Address"
        Me.UseAddressesButton.TextStringID = 948
        '
        'UseOffsetsButton
        '
        Me.UseOffsetsButton.Name = "UseOffsetsButton"
        Me.UseOffsetsButton.Size = New System.Drawing.Size(180, 22)
        Me.UseOffsetsButton.Text = "Offset"
        Me.UseOffsetsButton.TextStringID = 470
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(177, 6)
        '
        'UseHexAddressesButton
        '
        Me.UseHexAddressesButton.Image = My.Resources.Resources.view_hex
        Me.UseHexAddressesButton.Name = "UseHexAddressesButton"
        Me.UseHexAddressesButton.Size = New System.Drawing.Size(180, 22)
        Me.UseHexAddressesButton.Tag = "NOIMG"
        Me.UseHexAddressesButton.Text = "Hexadecimal"
        Me.UseHexAddressesButton.TextStringID = 108
        '
        'UseDecimalAddressesButton
        '
        Me.UseDecimalAddressesButton.Image = My.Resources.Resources.view_dec
        Me.UseDecimalAddressesButton.Name = "UseDecimalAddressesButton"
        Me.UseDecimalAddressesButton.Size = New System.Drawing.Size(180, 22)
        Me.UseDecimalAddressesButton.Tag = "NOIMG"
        Me.UseDecimalAddressesButton.Text = "Decimal"
        Me.UseDecimalAddressesButton.TextStringID = 91
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(177, 6)
        '
        'ShowLeadingZerosButton
        '
        Me.ShowLeadingZerosButton.Name = "ShowLeadingZerosButton"
        Me.ShowLeadingZerosButton.Size = New System.Drawing.Size(180, 22)
        Me.ShowLeadingZerosButton.Text = "Show Leading Zeros"
        Me.ShowLeadingZerosButton.TextStringID = 1690
        '
        'ProgressDisplay
        '
        Me.ProgressDisplay.BackColor = System.Drawing.Color.White
        Me.ProgressDisplay.Description = "Saving File. Please Wait...."
        Me.ProgressDisplay.Location = New System.Drawing.Point(0, 0)
        Me.ProgressDisplay.Name = "ProgressDisplay"
        Me.ProgressDisplay.ShowBorder = False
        Me.ProgressDisplay.Size = New System.Drawing.Size(479, 71)
        Me.ProgressDisplay.TabIndex = 2
        Me.ProgressDisplay.Visible = False
        Me.ProgressDisplay.WaitAnimationON = False
        '
        'HeavyLoadProgressBackgroundWorker
        '
        Me.HeavyLoadProgressBackgroundWorker.WorkerReportsProgress = True
        Me.HeavyLoadProgressBackgroundWorker.WorkerSupportsCancellation = True
        '
        'BxHexeditor
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ContextMenuStrip = Me.EditorContextMenu
        Me.Controls.Add(Me.ProgressDisplay)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Name = "BxHexeditor"
        Me.Size = New System.Drawing.Size(479, 229)
        Me.EditorContextMenu.ResumeLayout(False)
        Me.AddressContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
