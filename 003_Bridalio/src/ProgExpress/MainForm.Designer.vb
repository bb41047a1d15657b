Imports Bridalio
Imports Bridalio.Windows.Forms

Namespace Global.ProgExpress
Partial Public Class MainForm
    Inherits Bridalio.Windows.Forms.BxCustomForm

    Friend Sub SetScreenshotSettings(ByVal ScreenshotType As MainForm.BxScreenshotType)
        mLogControl.Log.ClearLog()
        Select Case ScreenshotType
            Case MainForm.BxScreenshotType.BigProgMode
                Me.Width = 1020
                Me.Height = 650
                ChangeMode(ProgExpressModeEnum.ProgramChip, False)
                DockableWindowLog.Open()
                DockableWindowLog.Collapsed = False
            Case MainForm.BxScreenshotType.BigHexEditorMode
                Me.Width = 1020
                Me.Height = 650
                ChangeMode(ProgExpressModeEnum.HexEditor, False)
                DockableWindowLog.Open()
                DockableWindowLog.Collapsed = False
            Case MainForm.BxScreenshotType.SmallProgMode
                Me.Width = 875
                Me.Height = 625
                ChangeMode(ProgExpressModeEnum.ProgramChip, False)
                DockableWindowLog.Open()
                DockableWindowLog.Collapsed = False
            Case MainForm.BxScreenshotType.SmallHexEditorMode
                Me.Width = 785
                Me.Height = 625
                ChangeMode(ProgExpressModeEnum.HexEditor, False)
                DockableWindowLog.Open()
                DockableWindowLog.Collapsed = True
        End Select
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
                If Not (UC_StartScreen Is Nothing) Then
                    UC_StartScreen.Dispose()
                    UC_StartScreen = Nothing
                End If
                If Not (UC_ProgramChip Is Nothing) Then
                    UC_ProgramChip.Dispose()
                    UC_ProgramChip = Nothing
                End If
                If Not (UC_CopyChip Is Nothing) Then
                    UC_CopyChip.Dispose()
                    UC_CopyChip = Nothing
                End If
                If Not (UC_ReadChip Is Nothing) Then
                    UC_ReadChip.Dispose()
                    UC_ReadChip = Nothing
                End If
                If Not (UC_ProductionMode Is Nothing) Then
                    UC_ProductionMode.Dispose()
                    UC_ProductionMode = Nothing
                End If
                If Not (UC_HexEditor Is Nothing) Then
                    UC_HexEditor.Dispose()
                    UC_HexEditor = Nothing
                End If
                If Not (UC_SoftwareOptions Is Nothing) Then
                    UC_SoftwareOptions.Dispose()
                    UC_SoftwareOptions = Nothing
                End If
                If Not (ProgExpressExitTimer Is Nothing) Then
                    ProgExpressExitTimer.Dispose()
                    ProgExpressExitTimer = Nothing
                End If
                If Not (mChipBrowser Is Nothing) Then
                    mChipBrowser.Dispose()
                    mChipBrowser = Nothing
                End If
                If Not (myDockmanager Is Nothing) Then
                    myDockmanager.Dispose()
                    myDockmanager = Nothing
                End If
                If Not (mLogControl Is Nothing) Then
                    mLogControl.Dispose()
                    mLogControl = Nothing
                End If
                If Not (mProductionControlList Is Nothing) Then
                    mProductionControlList.Dispose()
                    mProductionControlList = Nothing
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.LoadFile = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.hctlMainDisplay = New Bridalio.Windows.Forms.BxHeaderControl
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.LabelItem2 = New SOLNOZO.SandBar.LabelItem
        Me.DeviceChangeTimer = New System.Windows.Forms.Timer(Me.components)
        Me.TopToolbar = New Bridalio.Windows.Forms.BxWindowsFormsToolbar
        Me.ProgExpressHelpButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.AboutProgExpressButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.ProgrammerTestButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.FirmwareUpdateButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.btnOperatorLock = New Bridalio.Windows.Forms.BxToolStripButton
        Me.BxToolStripLabel2 = New Bridalio.Windows.Forms.BxToolStripLabel
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btnSaveProject = New Bridalio.Windows.Forms.BxToolStripButton
        Me.btnOpenProject = New System.Windows.Forms.ToolStripSplitButton
        Me.BxToolStripLabel1 = New Bridalio.Windows.Forms.BxToolStripLabel
        Me.LeftToolbar = New Bridalio.Windows.Forms.BxWindowsFormsToolbar
        Me.StartButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ProgramModeButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.CopyChipModeButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.ReadChipModeButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ProductionModeButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.EditModeButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.SettingsModeButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.Label = New System.Windows.Forms.ToolStripLabel
        Me.BackgroundPanelLoader = New System.ComponentModel.BackgroundWorker
        Me.MainSplitContainer = New Bridalio.Windows.Forms.BxSplitContainer2
        Me.myPanelTabControl = New Bridalio.Windows.Forms.BxWinFormsTabcontrol
        Me.LoadFile.SuspendLayout()
        Me.TopToolbar.SuspendLayout()
        Me.LeftToolbar.SuspendLayout()
        Me.MainSplitContainer.Panel1.SuspendLayout()
        Me.MainSplitContainer.Panel2.SuspendLayout()
        Me.MainSplitContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'LoadFile
        '
        Me.LoadFile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2})
        Me.LoadFile.Name = "LoadFile"
        Me.LoadFile.Size = New System.Drawing.Size(142, 48)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(141, 22)
        Me.ToolStripMenuItem1.Text = "C:\Last File 1"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(141, 22)
        Me.ToolStripMenuItem2.Text = "C:\Last File 1"
        '
        'hctlMainDisplay
        '
        Me.hctlMainDisplay.BackColor = System.Drawing.SystemColors.Control
        Me.hctlMainDisplay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.hctlMainDisplay.LeftPaintOffset = 0
        Me.hctlMainDisplay.Location = New System.Drawing.Point(0, 0)
        Me.hctlMainDisplay.Name = "hctlMainDisplay"
        Me.hctlMainDisplay.Size = New System.Drawing.Size(540, 650)
        Me.hctlMainDisplay.TabIndex = 3
        Me.hctlMainDisplay.Title = "Program Chip"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'TopToolbar
        '
        Me.TopToolbar.AutoSize = False
        Me.TopToolbar.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.TopToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgExpressHelpButton, Me.AboutProgExpressButton, Me.ProgrammerTestButton, Me.FirmwareUpdateButton, Me.btnOperatorLock, Me.BxToolStripLabel2, Me.ToolStripSeparator1, Me.btnSaveProject, Me.btnOpenProject, Me.BxToolStripLabel1})
        Me.TopToolbar.Location = New System.Drawing.Point(0, 0)
        Me.TopToolbar.Name = "TopToolbar"
        Me.TopToolbar.Size = New System.Drawing.Size(1008, 32)
        Me.TopToolbar.TabIndex = 0
        Me.TopToolbar.Text = "BxWindowsFormsToolbar1"
        '
        'ProgExpressHelpButton
        '
        Me.ProgExpressHelpButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ProgExpressHelpButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ProgExpressHelpButton.Image = Global.Bridalio.My.Resources.Resources.help2_24x24_32
        Me.ProgExpressHelpButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ProgExpressHelpButton.Name = "ProgExpressHelpButton"
        Me.ProgExpressHelpButton.Size = New System.Drawing.Size(28, 29)
        Me.ProgExpressHelpButton.Tag = "FirmwareUpdateTool"
        Me.ProgExpressHelpButton.Text = "Prog-Express Hilfe anzeigen"
        Me.ProgExpressHelpButton.TextStringID = 197
        '
        'AboutProgExpressButton
        '
        Me.AboutProgExpressButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.AboutProgExpressButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AboutProgExpressButton.Image = Global.Bridalio.My.Resources.Resources.about_24x24_32
        Me.AboutProgExpressButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AboutProgExpressButton.Name = "AboutProgExpressButton"
        Me.AboutProgExpressButton.Size = New System.Drawing.Size(28, 29)
        Me.AboutProgExpressButton.Tag = "FirmwareUpdateTool"
        Me.AboutProgExpressButton.Text = "Info über Prog-Express anzeigen"
        Me.AboutProgExpressButton.TextStringID = 198
        '
        'ProgrammerTestButton
        '
        Me.ProgrammerTestButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ProgrammerTestButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ProgrammerTestButton.Image = Global.Bridalio.My.Resources.Resources.calibrater_analog_24x24
        Me.ProgrammerTestButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ProgrammerTestButton.Name = "ProgrammerTestButton"
        Me.ProgrammerTestButton.Size = New System.Drawing.Size(28, 29)
        Me.ProgrammerTestButton.Tag = "FirmwareUpdateTool"
        Me.ProgrammerTestButton.Text = "Das Test und Kalibrierungstool anzeigen"
        Me.ProgrammerTestButton.TextStringID = 1497
        '
        'FirmwareUpdateButton
        '
        Me.FirmwareUpdateButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.FirmwareUpdateButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FirmwareUpdateButton.Image = Global.Bridalio.My.Resources.Resources.flash_yellow_24x24_32
        Me.FirmwareUpdateButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FirmwareUpdateButton.Name = "FirmwareUpdateButton"
        Me.FirmwareUpdateButton.Size = New System.Drawing.Size(28, 29)
        Me.FirmwareUpdateButton.Tag = "FirmwareUpdateTool"
        Me.FirmwareUpdateButton.Text = "Das BX Programmiergeräte Firmware Update Tool anzeigen"
        Me.FirmwareUpdateButton.TextStringID = 151
        '
        'btnOperatorLock
        '
        Me.btnOperatorLock.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnOperatorLock.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOperatorLock.Image = Global.Bridalio.My.Resources.Resources.lock_open_32x32_32
        Me.btnOperatorLock.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOperatorLock.Name = "btnOperatorLock"
        Me.btnOperatorLock.Size = New System.Drawing.Size(28, 29)
        Me.btnOperatorLock.Tag = "OperatorLock"
        Me.btnOperatorLock.Text = "BxToolStripButton1"
        '
        'BxToolStripLabel2
        '
        Me.BxToolStripLabel2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.BxToolStripLabel2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.BxToolStripLabel2.Name = "BxToolStripLabel2"
        Me.BxToolStripLabel2.Size = New System.Drawing.Size(63, 29)
        Me.BxToolStripLabel2.Text = "Anderes"
        Me.BxToolStripLabel2.TextStringID = 1202
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 32)
        '
        'btnSaveProject
        '
        Me.btnSaveProject.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnSaveProject.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSaveProject.Image = Global.Bridalio.My.Resources.Resources.floppy_disk_24x24_32
        Me.btnSaveProject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSaveProject.Name = "btnSaveProject"
        Me.btnSaveProject.Size = New System.Drawing.Size(28, 29)
        Me.btnSaveProject.Text = "Projekt speichern"
        Me.btnSaveProject.TextStringID = 177
        '
        'btnOpenProject
        '
        Me.btnOpenProject.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnOpenProject.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOpenProject.Image = Global.Bridalio.My.Resources.Resources.folder3_document_24x24_32
        Me.btnOpenProject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpenProject.Name = "btnOpenProject"
        Me.btnOpenProject.Size = New System.Drawing.Size(40, 29)
        '
        'BxToolStripLabel1
        '
        Me.BxToolStripLabel1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.BxToolStripLabel1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.BxToolStripLabel1.Name = "BxToolStripLabel1"
        Me.BxToolStripLabel1.Size = New System.Drawing.Size(55, 29)
        Me.BxToolStripLabel1.Text = "Projekt"
        Me.BxToolStripLabel1.TextStringID = 165
        '
        'LeftToolbar
        '
        Me.LeftToolbar.AutoSize = False
        Me.LeftToolbar.Dock = System.Windows.Forms.DockStyle.Left
        Me.LeftToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartButton, Me.ToolStripSeparator2, Me.ProgramModeButton, Me.ToolStripSeparator3, Me.CopyChipModeButton, Me.ToolStripSeparator4, Me.ReadChipModeButton, Me.ToolStripSeparator5, Me.ProductionModeButton, Me.ToolStripSeparator6, Me.EditModeButton, Me.ToolStripSeparator7, Me.SettingsModeButton, Me.Label})
        Me.LeftToolbar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.LeftToolbar.Location = New System.Drawing.Point(0, 32)
        Me.LeftToolbar.Name = "LeftToolbar"
        Me.LeftToolbar.Size = New System.Drawing.Size(92, 650)
        Me.LeftToolbar.TabIndex = 0
        Me.LeftToolbar.Text = "BxWindowsFormsToolbar2"
        '
        'StartButton
        '
        Me.StartButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.StartButton.Image = Global.Bridalio.My.Resources.Resources.pe_signpost_mode
        Me.StartButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.StartButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(90, 36)
        Me.StartButton.Text = "Startseite"
        Me.StartButton.TextStringID = 832
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(90, 6)
        '
        'ProgramModeButton
        '
        Me.ProgramModeButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ProgramModeButton.Image = Global.Bridalio.My.Resources.Resources.pe_program_mode
        Me.ProgramModeButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ProgramModeButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ProgramModeButton.Name = "ProgramModeButton"
        Me.ProgramModeButton.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ProgramModeButton.Size = New System.Drawing.Size(90, 36)
        Me.ProgramModeButton.Text = "Chip mit den Daten einer Datei programmieren"
        Me.ProgramModeButton.TextStringID = 1235
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(90, 6)
        '
        'CopyChipModeButton
        '
        Me.CopyChipModeButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyChipModeButton.Image = Global.Bridalio.My.Resources.Resources.pe_copy_mode
        Me.CopyChipModeButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CopyChipModeButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyChipModeButton.Name = "CopyChipModeButton"
        Me.CopyChipModeButton.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.CopyChipModeButton.Size = New System.Drawing.Size(90, 36)
        Me.CopyChipModeButton.Text = "Chipdaten auf einen neuen Chip kopieren"
        Me.CopyChipModeButton.TextStringID = 1236
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(90, 6)
        '
        'ReadChipModeButton
        '
        Me.ReadChipModeButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ReadChipModeButton.Image = Global.Bridalio.My.Resources.Resources.pe_read_mode3
        Me.ReadChipModeButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ReadChipModeButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ReadChipModeButton.Name = "ReadChipModeButton"
        Me.ReadChipModeButton.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ReadChipModeButton.Size = New System.Drawing.Size(90, 36)
        Me.ReadChipModeButton.Text = "Daten aus einem Chip auslesen"
        Me.ReadChipModeButton.TextStringID = 1237
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(90, 6)
        '
        'ProductionModeButton
        '
        Me.ProductionModeButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ProductionModeButton.Image = Global.Bridalio.My.Resources.Resources.pe_production_mode3
        Me.ProductionModeButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ProductionModeButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ProductionModeButton.Name = "ProductionModeButton"
        Me.ProductionModeButton.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ProductionModeButton.Size = New System.Drawing.Size(90, 36)
        Me.ProductionModeButton.Text = "Chip Produktion starten"
        Me.ProductionModeButton.TextStringID = 1238
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(90, 6)
        '
        'EditModeButton
        '
        Me.EditModeButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.EditModeButton.Image = Global.Bridalio.My.Resources.Resources.pe_edit_mode
        Me.EditModeButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EditModeButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EditModeButton.Name = "EditModeButton"
        Me.EditModeButton.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.EditModeButton.Size = New System.Drawing.Size(90, 36)
        Me.EditModeButton.Text = "Daten im Hex-Editor bearbeiten"
        Me.EditModeButton.TextStringID = 1239
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(90, 6)
        '
        'SettingsModeButton
        '
        Me.SettingsModeButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SettingsModeButton.Image = Global.Bridalio.My.Resources.Resources.pe_options_mode1
        Me.SettingsModeButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SettingsModeButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SettingsModeButton.Name = "SettingsModeButton"
        Me.SettingsModeButton.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.SettingsModeButton.Size = New System.Drawing.Size(90, 36)
        Me.SettingsModeButton.Text = "Software Optionen einstellen"
        Me.SettingsModeButton.TextStringID = 1240
        '
        'Label
        '
        Me.Label.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Label.Name = "Label"
        Me.Label.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.Label.Padding = New System.Windows.Forms.Padding(0, 20, 0, 0)
        Me.Label.Size = New System.Drawing.Size(90, 35)
        Me.Label.Text = "Socket IMG"
        Me.Label.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'MainSplitContainer
        '
        Me.MainSplitContainer.Cursor = System.Windows.Forms.Cursors.Default
        Me.MainSplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainSplitContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.MainSplitContainer.Location = New System.Drawing.Point(92, 32)
        Me.MainSplitContainer.Name = "MainSplitContainer"
        '
        'MainSplitContainer.Panel1
        '
        Me.MainSplitContainer.Panel1.Controls.Add(Me.hctlMainDisplay)
        '
        'MainSplitContainer.Panel2
        '
        Me.MainSplitContainer.Panel2.Controls.Add(Me.myPanelTabControl)
        Me.MainSplitContainer.RealtimeResize = True
        Me.MainSplitContainer.Size = New System.Drawing.Size(916, 650)
        Me.MainSplitContainer.SplitterDistance = 540
        Me.MainSplitContainer.SplitterWidth = 2
        Me.MainSplitContainer.TabIndex = 0
        Me.MainSplitContainer.TabStop = False
        '
        'myPanelTabControl
        '
        Me.myPanelTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.myPanelTabControl.Location = New System.Drawing.Point(0, 0)
        Me.myPanelTabControl.Name = "myPanelTabControl"
        Me.myPanelTabControl.SelectedIndex = 0
        Me.myPanelTabControl.Size = New System.Drawing.Size(374, 650)
        Me.myPanelTabControl.TabIndex = 0
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1008, 682)
        Me.Controls.Add(Me.MainSplitContainer)
        Me.Controls.Add(Me.LeftToolbar)
        Me.Controls.Add(Me.TopToolbar)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(575, 570)
        Me.Name = "MainForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bridalio Prog-Express"
        Me.LoadFile.ResumeLayout(False)
        Me.TopToolbar.ResumeLayout(False)
        Me.TopToolbar.PerformLayout()
        Me.LeftToolbar.ResumeLayout(False)
        Me.LeftToolbar.PerformLayout()
        Me.MainSplitContainer.Panel1.ResumeLayout(False)
        Me.MainSplitContainer.Panel2.ResumeLayout(False)
        Me.MainSplitContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents hctlMainDisplay As Bridalio.Windows.Forms.BxHeaderControl
    Friend WithEvents LoadFile As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents LabelItem2 As SOLNOZO.SandBar.LabelItem
    Friend WithEvents DeviceChangeTimer As System.Windows.Forms.Timer
    Friend WithEvents TopToolbar As Bridalio.Windows.Forms.BxWindowsFormsToolbar
    Friend WithEvents BxToolStripLabel1 As Bridalio.Windows.Forms.BxToolStripLabel
End Class
End Namespace
