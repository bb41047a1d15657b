Imports Bridalio.Windows.Forms

Namespace Hardware
Partial Class BxHexDataControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents CloseAllDocumentsButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseAllOtherDocumentsButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveMenuButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsMenuButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileMenuSeperator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportFileMenuButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompareFileMenuButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileFormatMenuButton As BxToolStripMenuItem
    Friend WithEvents FileFormatAutoIdentifyButton As BxToolStripMenuItem
    Friend WithEvents FileFormatBinaryButton As BxToolStripMenuItem
    Friend WithEvents FileFormatIntelHexButton As BxToolStripMenuItem
    Friend WithEvents FileFormatMotorolaSRecordButton As BxToolStripMenuItem
    Friend WithEvents FileFormatStraightHexButton As BxToolStripMenuItem
    Friend WithEvents FileFormatTektronixButton As BxToolStripMenuItem
    Friend WithEvents FileFormatTektronixExtButton As BxToolStripMenuItem
    Friend WithEvents FileFormatJedecButton As BxToolStripMenuItem
    Friend WithEvents FileMenuSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RecentFilesMenuButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewMenu As BxToolStripMenuItem
    Friend WithEvents ViewSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WordLenButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Wordlen8BitButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Wordlen16BitButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Wordlen32BitButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Wordlen64BitButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ByteOrderButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WordsPerLineButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoreWordsPerLineButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LesserWordsPerLineButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndentButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoreIndentButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LesserIndentButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LeftSideButton As BxToolStripMenuItem
    Friend WithEvents LeftHexNumbersButton As BxToolStripMenuItem
    Friend WithEvents LeftDecimalNumbersButton As BxToolStripMenuItem
    Friend WithEvents LeftBitNumbersButton As BxToolStripMenuItem
    Friend WithEvents LeftTextButton As BxToolStripMenuItem
    Friend WithEvents LeftTextWordButton2 As BxToolStripMenuItem
    Friend WithEvents LeftBarsButton As BxToolStripMenuItem
    Friend WithEvents LeftDeltaPercentButton As BxToolStripMenuItem
    Friend WithEvents LeftDeltaButton As BxToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LeftCurrentValuesButton As BxToolStripMenuItem
End Class
End Namespace
