#Region "Imports"

Imports Bridalio.Localizer
Imports Bridalio.LangMgr
Imports Bridalio.Shared
Imports System.Windows.Forms
Imports System.Configuration.ConfigurationManager

#End Region 'Imports

Namespace Hardware

#Region "Public Class BxHexDataControl"

Partial Public Class BxHexDataControl
    Inherits UserControl
    Implements Bridalio.Localizer.ILanguageObserver
    Implements IJobQueueEventObserver
    Implements Bridalio.Shared.iObserver

    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ProcessControl1 As ProcessControl
    Friend WithEvents TabContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CloseButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseAllDocumentsButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseAllOtherDocumentsButton2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChecksumMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DefaultToolbar As Bridalio.Windows.Forms.BxWindowsFormsToolbar
    Friend WithEvents ModeHexButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Mode2DButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Mode3DButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents NewButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenButton2 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents SaveButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents DefaultToolbarSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents DefaultToolbarSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UndoButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DocumentsPanel As System.Windows.Forms.Panel
    Friend WithEvents WordLen8BitButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents WordLen16BitButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents WordLen32BitButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents WordLen64BitButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ToggleEndinessButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents LesserWordsPerLineButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents MoreWordsPerLineButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ZoomInButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ZoomOutButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents DefaultToolbarSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChartAutoHeightButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ChartModeMoveButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ChartModeRotateButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ChartModeZoomButton2 As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents DefaultToolbarSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Chart3DXLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Chart3DDimensionX As Bridalio.Windows.Forms.BxNumberBoxItem
    Friend WithEvents Chart3DYLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Chart3DDimensionY As Bridalio.Windows.Forms.BxNumberBoxItem
    Friend WithEvents ActualValuesButton2 As System.Windows.Forms.ToolStripDropDownButton

End Class

#End Region 'Public Class BxHexDataControl

End Namespace
