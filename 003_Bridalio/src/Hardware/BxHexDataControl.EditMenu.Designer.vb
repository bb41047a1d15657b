Namespace Hardware
Partial Class BxHexDataControl

    Inherits System.Windows.Forms.UserControl

    Friend WithEvents StopButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents BxWindowsFormsContextStrip1 As Bridalio.Windows.Forms.BxWindowsFormsContextStrip
    Friend WithEvents ShowDefaultToolbarButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ShowProgrammerToolbarButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ShowOtherToolbarButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ChipOptionsButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents SerialNumbersButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChooseChipButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents LeftTextWord2Button As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightTextWord2Button As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents EditMenu As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents UndoButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ManualSelectButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FindReplaceButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents GotoFirstNotFFButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents GotoNextNotFFButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents GotoLastNotFFButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CalculateChecksumButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents InsertIntoButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FillSelectionButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FillConstantButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FillRandomButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FillSequenceButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents IncreaseDecreaseButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents CopySelectionButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents SwapDataButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents SwapBlocksButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileMenu As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents NewMenuButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenMenuButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseButton As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
