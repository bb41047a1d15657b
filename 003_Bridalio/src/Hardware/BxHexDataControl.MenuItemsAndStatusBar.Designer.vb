Namespace Hardware
Partial Class BxHexDataControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents ChipOptionsButton As System.Windows.Forms.ToolStripMenuItem
#Region " Reimlementierungen "

    Friend WithEvents SerialNumbersButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VerifySignatureButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents EraseButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents EmptyCheckButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ReadButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents WriteButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents CompareButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents SetProtectionBitsButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents DeleteProtectionBitsButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ZoomInButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ZoomOutButton As Bridalio.Windows.Forms.BxToolStripMenuItem

    Friend WithEvents FileFormatASCIIHexButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents FileFormatASCIISpaceButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents CopyFormatedButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents LittleEndianButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents BigEndianButton As Bridalio.Windows.Forms.BxToolStripMenuItem

    Friend WithEvents ModeHexButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents Mode2DButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents Mode3DButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents PrintBtn As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChecksumOffButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChecksumSumButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChecksumMD5Button As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChecksumSha1Button As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChecksumCRC32Button As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChecksumEPT1CRC16Button As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents ChecksumCopyToClipboardButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents DefaultToolbarSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents WordLen24BitButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents Wordlen24BitButton As Bridalio.Windows.Forms.BxToolStripMenuItem
    Friend WithEvents BxPanel1 As Bridalio.Windows.Forms.BxPanel
    Friend WithEvents StatusDescriptionLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents MainProgressbar As Bridalio.Windows.Forms.BxPercentProgressBar
    Friend WithEvents StatusPositionLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents StatusSelectionStartNumberbox As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents StatusSelectionEndNumberbox As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents StatusToLabel As Bridalio.Windows.Forms.BxLabel
    Private WithEvents TopMenu As Bridalio.Windows.Forms.BxWindowsFormsMenubar

    Friend WithEvents TestAndDebugMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AutoRepeatUntilStopButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PinContactTestButton As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugMsgBoxAfteFirstTransferButton As System.Windows.Forms.ToolStripMenuItem

#End Region

End Class
End Namespace
