Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BXProductionControl
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCurrentJob = New System.Windows.Forms.Label
        Me.lblProgrammer = New System.Windows.Forms.Label
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.lblInfoOrProgressBar = New System.Windows.Forms.Label
        Me.picActualJob = New System.Windows.Forms.PictureBox
        Me.picUsedInProduction = New System.Windows.Forms.PictureBox
        Me.pbProgress = New Bridalio.Windows.Forms.BxPercentProgressBar
        Me.ProgrammerToolbar = New Bridalio.Windows.Forms.BxWindowsFormsToolbar
        Me.UsedInProductionButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.BlinkLEDButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.ChipButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.AutoIdentifyBtn = New Bridalio.Windows.Forms.BxToolStripButton
        Me.OpenFileButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.OptionsButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.StartProcessButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.PassCounterLabel = New System.Windows.Forms.ToolStripLabel
        CType(Me.picActualJob, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picUsedInProduction, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ProgrammerToolbar.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblCurrentJob
        '
        Me.lblCurrentJob.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCurrentJob.AutoEllipsis = True
        Me.lblCurrentJob.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentJob.Location = New System.Drawing.Point(48, 18)
        Me.lblCurrentJob.Name = "lblCurrentJob"
        Me.lblCurrentJob.Size = New System.Drawing.Size(236, 13)
        Me.lblCurrentJob.TabIndex = 18
        Me.lblCurrentJob.Text = "Ready..."
        '
        'lblProgrammer
        '
        Me.lblProgrammer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProgrammer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgrammer.Location = New System.Drawing.Point(46, 5)
        Me.lblProgrammer.Name = "lblProgrammer"
        Me.lblProgrammer.Size = New System.Drawing.Size(236, 13)
        Me.lblProgrammer.TabIndex = 19
        Me.lblProgrammer.Text = "BX32P Barlino (HD123456789)"
        '
        'lblInfoOrProgressBar
        '
        Me.lblInfoOrProgressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfoOrProgressBar.AutoEllipsis = True
        Me.lblInfoOrProgressBar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoOrProgressBar.Location = New System.Drawing.Point(48, 32)
        Me.lblInfoOrProgressBar.Name = "lblInfoOrProgressBar"
        Me.lblInfoOrProgressBar.Size = New System.Drawing.Size(236, 13)
        Me.lblInfoOrProgressBar.TabIndex = 21
        Me.lblInfoOrProgressBar.Text = "Info or progressbar"
        Me.lblInfoOrProgressBar.Visible = False
        '
        'picActualJob
        '
        Me.picActualJob.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picActualJob.Location = New System.Drawing.Point(290, 6)
        Me.picActualJob.Name = "picActualJob"
        Me.picActualJob.Size = New System.Drawing.Size(24, 24)
        Me.picActualJob.TabIndex = 20
        Me.picActualJob.TabStop = False
        '
        'picUsedInProduction
        '
        Me.picUsedInProduction.Image = My.Resources.Resources.production_programmer_enabled
        Me.picUsedInProduction.Location = New System.Drawing.Point(3, 7)
        Me.picUsedInProduction.Name = "picUsedInProduction"
        Me.picUsedInProduction.Size = New System.Drawing.Size(39, 40)
        Me.picUsedInProduction.TabIndex = 17
        Me.picUsedInProduction.TabStop = False
        '
        'pbProgress
        '
        Me.pbProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbProgress.GrowOnly = True
        Me.pbProgress.Location = New System.Drawing.Point(50, 32)
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(263, 16)
        Me.pbProgress.TabIndex = 14
        Me.pbProgress.Value = 0
        '
        'ProgrammerToolbar
        '
        Me.ProgrammerToolbar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgrammerToolbar.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ProgrammerToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UsedInProductionButton, Me.BlinkLEDButton, Me.ChipButton, Me.AutoIdentifyBtn, Me.OpenFileButton, Me.OptionsButton, Me.StartProcessButton, Me.PassCounterLabel})
        Me.ProgrammerToolbar.Location = New System.Drawing.Point(0, 51)
        Me.ProgrammerToolbar.Name = "ProgrammerToolbar"
        Me.ProgrammerToolbar.Size = New System.Drawing.Size(317, 31)
        Me.ProgrammerToolbar.TabIndex = 22
        Me.ProgrammerToolbar.Text = "BxWindowsFormsToolbar1"
        '
        'UsedInProductionButton
        '
        Me.UsedInProductionButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UsedInProductionButton.Image = My.Resources.Resources.programmer_on_24x24_32
        Me.UsedInProductionButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.UsedInProductionButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UsedInProductionButton.Name = "UsedInProductionButton"
        Me.UsedInProductionButton.Size = New System.Drawing.Size(28, 28)
        Me.UsedInProductionButton.Text = "Das Programmiergerät nimmt an dem Prozess teil"
        Me.UsedInProductionButton.TextStringID = CType(336, Short)
        '
        'BlinkLEDButton
        '
        Me.BlinkLEDButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BlinkLEDButton.Image = My.Resources.Resources.blink_LED
        Me.BlinkLEDButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BlinkLEDButton.Name = "BlinkLEDButton"
        Me.BlinkLEDButton.Size = New System.Drawing.Size(28, 28)
        Me.BlinkLEDButton.Text = "Programmiergerät zeigen (grüne LED blinken lassen)"
        Me.BlinkLEDButton.TextStringID = CType(62, Short)
        '
        'ChipButton
        '
        Me.ChipButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ChipButton.Image = My.Resources.Resources.chip_24x24_32
        Me.ChipButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ChipButton.Name = "ChipButton"
        Me.ChipButton.Size = New System.Drawing.Size(28, 28)
        Me.ChipButton.Text = "Chip Browser"
        Me.ChipButton.TextStringID = CType(73, Short)
        '
        'AutoIdentifyBtn
        '
        Me.AutoIdentifyBtn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AutoIdentifyBtn.Image = My.Resources.Resources.fingerprint_24x24_Kopie
        Me.AutoIdentifyBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AutoIdentifyBtn.Name = "AutoIdentifyBtn"
        Me.AutoIdentifyBtn.Size = New System.Drawing.Size(28, 28)
        Me.AutoIdentifyBtn.Text = "Chip Autoerkennung"
        Me.AutoIdentifyBtn.TextStringID = CType(54, Short)
        '
        'OpenFileButton
        '
        Me.OpenFileButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenFileButton.Image = My.Resources.Resources.folder_document_24x24_32
        Me.OpenFileButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenFileButton.Name = "OpenFileButton"
        Me.OpenFileButton.Size = New System.Drawing.Size(28, 28)
        Me.OpenFileButton.Text = "Datei in den Buffer laden"
        Me.OpenFileButton.TextStringID = CType(121, Short)
        '
        'OptionsButton
        '
        Me.OptionsButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OptionsButton.Image = My.Resources.Resources.wrench_24x24_32
        Me.OptionsButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OptionsButton.Name = "OptionsButton"
        Me.OptionsButton.Size = New System.Drawing.Size(28, 28)
        Me.OptionsButton.Text = "Chip Optionen für jedes Programmiergerät separat einstellen."
        Me.OptionsButton.TextStringID = CType(1191, Short)
        '
        'StartProcessButton
        '
        Me.StartProcessButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.StartProcessButton.Image = My.Resources.Resources.media_play_24x24
        Me.StartProcessButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.StartProcessButton.Name = "StartProcessButton"
        Me.StartProcessButton.Size = New System.Drawing.Size(28, 28)
        Me.StartProcessButton.Text = "Starte Prozess"
        Me.StartProcessButton.TextStringID = CType(1201, Short)
        Me.StartProcessButton.Visible = False
        '
        'PassCounterLabel
        '
        Me.PassCounterLabel.Name = "PassCounterLabel"
        Me.PassCounterLabel.Size = New System.Drawing.Size(88, 28)
        Me.PassCounterLabel.Text = "ToolStripLabel1"
        '
        'BXProductionControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.lblInfoOrProgressBar)
        Me.Controls.Add(Me.picActualJob)
        Me.Controls.Add(Me.lblCurrentJob)
        Me.Controls.Add(Me.lblProgrammer)
        Me.Controls.Add(Me.picUsedInProduction)
        Me.Controls.Add(Me.pbProgress)
        Me.Controls.Add(Me.ProgrammerToolbar)
        Me.Name = "BXProductionControl"
        Me.Size = New System.Drawing.Size(317, 82)
        CType(Me.picActualJob, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picUsedInProduction, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ProgrammerToolbar.ResumeLayout(False)
        Me.ProgrammerToolbar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents pbProgress As Bridalio.Windows.Forms.BxPercentProgressBar
    Friend WithEvents picUsedInProduction As System.Windows.Forms.PictureBox
    Friend WithEvents lblCurrentJob As System.Windows.Forms.Label
    Friend WithEvents lblProgrammer As System.Windows.Forms.Label
    Friend WithEvents picActualJob As System.Windows.Forms.PictureBox
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblInfoOrProgressBar As System.Windows.Forms.Label
    Friend WithEvents ProgrammerToolbar As Bridalio.Windows.Forms.BxWindowsFormsToolbar
    Friend WithEvents BlinkLEDButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ChipButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents OpenFileButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents OptionsButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents StartProcessButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents PassCounterLabel As System.Windows.Forms.ToolStripLabel
    Private WithEvents UsedInProductionButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents AutoIdentifyBtn As Bridalio.Windows.Forms.BxToolStripButton

End Class
End Namespace
