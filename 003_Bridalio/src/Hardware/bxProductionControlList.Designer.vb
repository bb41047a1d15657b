Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxProductionControlList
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
        Me.TopToolbar = New Bridalio.Windows.Forms.BxWindowsFormsToolbar()
        Me.UseSeparateChipsButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.UseSeparateFilesButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.UseSeparateOptionsButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.RefreshButton = New Bridalio.Windows.Forms.BxToolStripButton()
        Me.ProgrammerPanel = New System.Windows.Forms.Panel()
        Me.TopToolbar.SuspendLayout()
        Me.SuspendLayout()
        '
        'TopToolbar
        '
        Me.TopToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UseSeparateChipsButton, Me.UseSeparateFilesButton, Me.UseSeparateOptionsButton, Me.RefreshButton})
        Me.TopToolbar.Location = New System.Drawing.Point(0, 0)
        Me.TopToolbar.Name = "TopToolbar"
        Me.TopToolbar.Size = New System.Drawing.Size(190, 25)
        Me.TopToolbar.TabIndex = 0
        Me.TopToolbar.Text = "BxWindowsFormsToolbar1"
        '
        'UseSeparateChipsButton
        '
        Me.UseSeparateChipsButton.CheckOnClick = True
        Me.UseSeparateChipsButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UseSeparateChipsButton.Image = My.Resources.Resources.cpu_max_size_16x16_32
        Me.UseSeparateChipsButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UseSeparateChipsButton.Name = "UseSeparateChipsButton"
        Me.UseSeparateChipsButton.Size = New System.Drawing.Size(23, 22)
        Me.UseSeparateChipsButton.Text = "Chip für jedes Programmiergerät separat einstellen."
        Me.UseSeparateChipsButton.TextStringID = 1193
        '
        'UseSeparateFilesButton
        '
        Me.UseSeparateFilesButton.CheckOnClick = True
        Me.UseSeparateFilesButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UseSeparateFilesButton.Image = My.Resources.Resources.folder3_document_16x16_32
        Me.UseSeparateFilesButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UseSeparateFilesButton.Name = "UseSeparateFilesButton"
        Me.UseSeparateFilesButton.Size = New System.Drawing.Size(23, 22)
        Me.UseSeparateFilesButton.Text = "Datei für jedes Programmiergerät separat einstellen."
        Me.UseSeparateFilesButton.TextStringID = 1192
        '
        'UseSeparateOptionsButton
        '
        Me.UseSeparateOptionsButton.CheckOnClick = True
        Me.UseSeparateOptionsButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UseSeparateOptionsButton.Image = My.Resources.Resources.wrench_16x16_321
        Me.UseSeparateOptionsButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UseSeparateOptionsButton.Name = "UseSeparateOptionsButton"
        Me.UseSeparateOptionsButton.Size = New System.Drawing.Size(23, 22)
        Me.UseSeparateOptionsButton.Text = "Chip Optionen für jedes Programmiergerät separat einstellen."
        Me.UseSeparateOptionsButton.TextStringID = 1191
        '
        'RefreshButton
        '
        Me.RefreshButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.RefreshButton.Image = My.Resources.Resources.refresh_16x16_32
        Me.RefreshButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RefreshButton.Name = "RefreshButton"
        Me.RefreshButton.Size = New System.Drawing.Size(23, 22)
        Me.RefreshButton.Text = "Aktualisiere Programmiergeräteliste"
        Me.RefreshButton.TextStringID = 171
        '
        'ProgrammerPanel
        '
        Me.ProgrammerPanel.AutoScroll = True
        Me.ProgrammerPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProgrammerPanel.Location = New System.Drawing.Point(0, 25)
        Me.ProgrammerPanel.Name = "ProgrammerPanel"
        Me.ProgrammerPanel.Size = New System.Drawing.Size(190, 277)
        Me.ProgrammerPanel.TabIndex = 1
        '
        'BxProductionControlList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.ProgrammerPanel)
        Me.Controls.Add(Me.TopToolbar)
        Me.Name = "BxProductionControlList"
        Me.Size = New System.Drawing.Size(190, 302)
        Me.TopToolbar.ResumeLayout(False)
        Me.TopToolbar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents TopToolbar As Bridalio.Windows.Forms.BxWindowsFormsToolbar
    Private WithEvents UseSeparateChipsButton As Bridalio.Windows.Forms.BxToolStripButton
    Private WithEvents UseSeparateFilesButton As Bridalio.Windows.Forms.BxToolStripButton
    Private WithEvents UseSeparateOptionsButton As Bridalio.Windows.Forms.BxToolStripButton
    Private WithEvents RefreshButton As Bridalio.Windows.Forms.BxToolStripButton
    Private WithEvents ProgrammerPanel As System.Windows.Forms.Panel

End Class
End Namespace
