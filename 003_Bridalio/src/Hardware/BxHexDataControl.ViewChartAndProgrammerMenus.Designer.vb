Namespace Hardware
Partial Class BxHexDataControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents LeftOriginalValuesButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightSideButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightHexNumbersButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightDecimalNumbersButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightBitNumbersButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightTextButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightTextWordButton2 As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightBarsButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightDeltaPercentButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightDeltaButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RightCurrentValuesButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RightOriginalValuesButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents SyncScrollbarsButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChartZoomButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartAutoHeightButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChartModeMoveButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartModeRotateButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartModeZoomButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ActualValuesButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChartActualValueOffButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueNormalButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueTransparentButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueContourButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueWireframeButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartActualValueFlatButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OriginalValuesButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChartOriginalValueOffButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueNormalButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueTransparentButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueContourButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueWireframeButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartOriginalValueFlatButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgrammerMenu As Bridalio.Windows.Forms.BxToolStripMenuItem

    Friend WithEvents DevicesButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BlinkLEDButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenChipBrowserButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents AutoIdentifyChipButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents RecentChipsButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator

End Class
End Namespace
