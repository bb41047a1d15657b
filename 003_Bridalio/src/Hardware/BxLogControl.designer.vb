Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxLogControl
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
        Me.LogView = New Bridalio.Hardware.JobLogView
        Me.BxWindowsFormsToolbar1 = New Bridalio.Windows.Forms.BxWindowsFormsToolbar
        Me.PassLabel = New Bridalio.Windows.Forms.BxToolStripLabel
        Me.FailLabel = New Bridalio.Windows.Forms.BxToolStripLabel
        Me.ClearButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.SaveButton = New Bridalio.Windows.Forms.BxToolStripButton
        Me.BxWindowsFormsToolbar1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LogView
        '
        Me.LogView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LogView.FailCounter = 0
        Me.LogView.Location = New System.Drawing.Point(0, 25)
        Me.LogView.Name = "LogView"
        Me.LogView.PassCounter = 0
        Me.LogView.Size = New System.Drawing.Size(250, 292)
        Me.LogView.TabIndex = 1
        '
        'BxWindowsFormsToolbar1
        '
        Me.BxWindowsFormsToolbar1.CanOverflow = False
        Me.BxWindowsFormsToolbar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PassLabel, Me.FailLabel, Me.ClearButton, Me.SaveButton})
        Me.BxWindowsFormsToolbar1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.BxWindowsFormsToolbar1.Location = New System.Drawing.Point(0, 0)
        Me.BxWindowsFormsToolbar1.Name = "BxWindowsFormsToolbar1"
        Me.BxWindowsFormsToolbar1.Size = New System.Drawing.Size(250, 25)
        Me.BxWindowsFormsToolbar1.TabIndex = 0
        Me.BxWindowsFormsToolbar1.Text = "BxWindowsFormsToolbar1"
        '
        'PassLabel
        '
        Me.PassLabel.Name = "PassLabel"
        Me.PassLabel.Size = New System.Drawing.Size(42, 22)
        Me.PassLabel.Text = "Pass: 0"
        '
        'FailLabel
        '
        Me.FailLabel.Name = "FailLabel"
        Me.FailLabel.Size = New System.Drawing.Size(37, 22)
        Me.FailLabel.Text = "Fail: 0"
        '
        'ClearButton
        '
        Me.ClearButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ClearButton.Enabled = False
        Me.ClearButton.Image = My.Resources.Resources.delete_16x16_32
        Me.ClearButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ClearButton.Margin = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.ClearButton.Name = "ClearButton"
        Me.ClearButton.Size = New System.Drawing.Size(23, 21)
        Me.ClearButton.Text = "Alle Einträge Löschen"
        Me.ClearButton.TextStringID = 956
        '
        'SaveButton
        '
        Me.SaveButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveButton.Enabled = False
        Me.SaveButton.Image = My.Resources.Resources.floppy_disk_16x16_32
        Me.SaveButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveButton.Text = "Speichern"
        Me.SaveButton.TextStringID = 176
        '
        'BxLogControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LogView)
        Me.Controls.Add(Me.BxWindowsFormsToolbar1)
        Me.Name = "BxLogControl"
        Me.Size = New System.Drawing.Size(250, 317)
        Me.BxWindowsFormsToolbar1.ResumeLayout(False)
        Me.BxWindowsFormsToolbar1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BxWindowsFormsToolbar1 As Bridalio.Windows.Forms.BxWindowsFormsToolbar
    Friend WithEvents LogView As Bridalio.Hardware.JobLogView
    Private WithEvents PassLabel As Bridalio.Windows.Forms.BxToolStripLabel
    Private WithEvents FailLabel As Bridalio.Windows.Forms.BxToolStripLabel
    Private WithEvents ClearButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents SaveButton As Bridalio.Windows.Forms.BxToolStripButton

End Class
End Namespace
