Namespace Hardware
Partial Class BxHexDataControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ChartActualValueOffButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueNormalButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueTransparentButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueContourButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueWireframeButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueFlatButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OriginalValuesButton2 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ChartOriginalValueOffButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueNormalButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueTransparentButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueContourButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueWireframeButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueFlatButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OtherFunctionsToolbar As Bridalio.Windows.Forms.BxWindowsFormsToolbar
    Friend WithEvents ImportButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents CompareFileButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents SaveAsButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents RedoButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents FileFormatDropDownButton2 As Bridalio.Windows.Forms.BxToolStripDropDownButton
    Friend WithEvents FileFormatAutoIdentifyButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatBinaryButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatIntelHexButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatMotorolaSRecordButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatStraightHexButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatTektronixButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatTektronixExtButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatJedecButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FindReplaceButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents DefaultToolbarModeButtonSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SyncScrollbarsButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents GotoFirstNotFFButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents GotoNextNotFFButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents GotoLastNotFFButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents LesserIndentButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents MoreIndentButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents LeftSideButton2 As Bridalio.Windows.Forms.BxToolStripDropDownButton
    Friend WithEvents LeftHexNumbersButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightSideButton2 As Bridalio.Windows.Forms.BxToolStripDropDownButton
    Friend WithEvents LeftDecimalNumbersButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftTextButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LeftBitNumbersButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem

End Class
End Namespace
