Namespace Hardware
Partial Class BxHexDataControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents LeftBarsButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftDeltaButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftDeltaPercentButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LeftActualValuesButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftOriginalValuesButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem

    Friend WithEvents RightHexNumbersButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightDecimalNumbersButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightTextButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightBitNumbersButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightBarsButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightDeltaButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightDeltaPercentButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RightActualValuesButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightOriginalValuesButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ProgrammerToolbar As Bridalio.Windows.Forms.BxWindowsFormsToolbar
    Friend WithEvents AutoIdentifyChipButton2 As Bridalio.Windows.Forms.BxToolStripButton


    Friend WithEvents ReadProcessButton As System.Windows.Forms.ToolStripSplitButton

    Friend WithEvents ReadJobVerifySignatureButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ReadJobReadChipButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ReadJobVerifyDataButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ReadJobReadIntoNewEditorButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ReadJobReadIntoActiveEditorButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ReadJobReadAdditionallyButton As Bridalio.Windows.Forms.BxToolStripMenuItem

    Friend WithEvents ProgramProcessButton As System.Windows.Forms.ToolStripSplitButton

    Friend WithEvents WriteJobVerifySignatureButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents WriteJobRemoveProtectionBitsButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents WriteJobEraseButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents WriteJobEmptyCheckButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents WriteJobProgramButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents WriteJobVerifyDataButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents WriteJobSetProtectionBits As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents WriteJobVerifyChipOptions As Bridalio.Windows.Forms.BxToolStripMenuItem

    Friend WithEvents VerifySignatureButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents EraseButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents EmptyCheckButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ReadButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents WriteButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents CompareButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents SetProtectionBitsButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents DeleteProtectionBitsButton2 As Bridalio.Windows.Forms.BxToolStripButton

    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StopToolbarSeparator As System.Windows.Forms.ToolStripSeparator
End Class
End Namespace
