Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxProgrammerSocketMeasurement
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel = New System.Windows.Forms.Panel()
        Me.BxWindowsFormsToolbar1 = New Bridalio.Windows.Forms.BxWindowsFormsToolbar()
        Me.ChooseProgrammerButton = New Bridalio.Windows.Forms.BxToolStripDropDownButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenChipBrowserButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.AutoIdentifyButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ChooseChipButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.BxWindowsFormsToolbar2 = New Bridalio.Windows.Forms.BxWindowsFormsToolbar()
        Me.MeasurePinsButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.BxWindowsFormsToolbar1.SuspendLayout()
        Me.BxWindowsFormsToolbar2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel
        '
        Me.Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel.Location = New System.Drawing.Point(0, 50)
        Me.Panel.Name = "Panel"
        Me.Panel.Size = New System.Drawing.Size(391, 450)
        Me.Panel.TabIndex = 5
        '
        'BxWindowsFormsToolbar1
        '
        Me.BxWindowsFormsToolbar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChooseProgrammerButton, Me.ToolStripSeparator1, Me.OpenChipBrowserButton, Me.AutoIdentifyButton, Me.ChooseChipButton})
        Me.BxWindowsFormsToolbar1.Location = New System.Drawing.Point(0, 25)
        Me.BxWindowsFormsToolbar1.Name = "BxWindowsFormsToolbar1"
        Me.BxWindowsFormsToolbar1.Size = New System.Drawing.Size(391, 25)
        Me.BxWindowsFormsToolbar1.TabIndex = 0
        Me.BxWindowsFormsToolbar1.Text = "BxWindowsFormsToolbar1"
        '
        'ChooseProgrammerButton
        '
        Me.ChooseProgrammerButton.Image = Global.Bridalio.My.Resources.Resources.BxDevice_16x16_32
        Me.ChooseProgrammerButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ChooseProgrammerButton.Name = "ChooseProgrammerButton"
        Me.ChooseProgrammerButton.Size = New System.Drawing.Size(133, 22)
        Me.ChooseProgrammerButton.StringID = 329
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'OpenChipBrowserButton
        '
        Me.OpenChipBrowserButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenChipBrowserButton.Image = Global.Bridalio.My.Resources.Resources.book_blue_16x16_32
        Me.OpenChipBrowserButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenChipBrowserButton.Name = "OpenChipBrowserButton"
        Me.OpenChipBrowserButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenChipBrowserButton.Text = "Chip Browser"
        Me.OpenChipBrowserButton.TextStringID = 73
        '
        'AutoIdentifyButton
        '
        Me.AutoIdentifyButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AutoIdentifyButton.Image = Global.Bridalio.My.Resources.Resources.fingerprint
        Me.AutoIdentifyButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AutoIdentifyButton.Name = "AutoIdentifyButton"
        Me.AutoIdentifyButton.Size = New System.Drawing.Size(23, 22)
        Me.AutoIdentifyButton.Text = "BxToolStripButton1"
        '
        'ChooseChipButton
        '
        Me.ChooseChipButton.Image = Global.Bridalio.My.Resources.Resources.cpu_16x16
        Me.ChooseChipButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ChooseChipButton.Name = "ChooseChipButton"
        Me.ChooseChipButton.Size = New System.Drawing.Size(107, 22)
        Me.ChooseChipButton.Text = "Choose Chip"
        '
        'BxWindowsFormsToolbar2
        '
        Me.BxWindowsFormsToolbar2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MeasurePinsButton, Me.ToolStripLabel1})
        Me.BxWindowsFormsToolbar2.Location = New System.Drawing.Point(0, 0)
        Me.BxWindowsFormsToolbar2.Name = "BxWindowsFormsToolbar2"
        Me.BxWindowsFormsToolbar2.Size = New System.Drawing.Size(391, 25)
        Me.BxWindowsFormsToolbar2.TabIndex = 1
        Me.BxWindowsFormsToolbar2.Text = "BxWindowsFormsToolbar2"
        '
        'MeasurePinsButton
        '
        Me.MeasurePinsButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MeasurePinsButton.Image = Global.Bridalio.My.Resources.Resources.arrow_up_green_16x16
        Me.MeasurePinsButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MeasurePinsButton.Name = "MeasurePinsButton"
        Me.MeasurePinsButton.Size = New System.Drawing.Size(23, 22)
        Me.MeasurePinsButton.Text = "BxToolStripButton1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(206, 22)
        Me.ToolStripLabel1.Text = "Achtung, nutzt FPGA Signalleitungen!"
        '
        'BxProgrammerSocketMeasurement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel)
        Me.Controls.Add(Me.BxWindowsFormsToolbar1)
        Me.Controls.Add(Me.BxWindowsFormsToolbar2)
        Me.Name = "BxProgrammerSocketMeasurement"
        Me.Size = New System.Drawing.Size(391, 500)
        Me.BxWindowsFormsToolbar1.ResumeLayout(False)
        Me.BxWindowsFormsToolbar1.PerformLayout()
        Me.BxWindowsFormsToolbar2.ResumeLayout(False)
        Me.BxWindowsFormsToolbar2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel As System.Windows.Forms.Panel
    Friend WithEvents BxWindowsFormsToolbar1 As Bridalio.Windows.Forms.BxWindowsFormsToolbar
    Friend WithEvents ChooseProgrammerButton As Bridalio.Windows.Forms.BxToolStripDropDownButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpenChipBrowserButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents AutoIdentifyButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ChooseChipButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents BxWindowsFormsToolbar2 As Bridalio.Windows.Forms.BxWindowsFormsToolbar
    Friend WithEvents MeasurePinsButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel

End Class
End Namespace
