Imports System.ComponentModel
Imports Bridalio.Windows.Forms

Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Runtime.InteropServices.ComVisible(True)> _
Partial Class BxPasswordDialog
    Inherits Bridalio.Windows.Forms.BxCustomForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.DescriptionLabel = New Bridalio.Windows.Forms.BxLabel
        Me.PasswordTextBox = New System.Windows.Forms.TextBox
        Me.ButtonPanel = New Bridalio.Windows.Forms.BxPanel
        Me.CloseBtn = New Bridalio.Windows.Forms.BxGdiButton
        Me.OKBtn = New Bridalio.Windows.Forms.BxGdiButton
        Me.ContentPanel = New Bridalio.Windows.Forms.BxPanel
        Me.PasswordLabel = New Bridalio.Windows.Forms.BxLabel
        Me.IconPictureBox = New System.Windows.Forms.PictureBox
        Me.ButtonPanel.SuspendLayout()
        Me.ContentPanel.SuspendLayout()
        CType(Me.IconPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.AutoSize = True
        Me.DescriptionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DescriptionLabel.Location = New System.Drawing.Point(12, 12)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(198, 13)
        Me.DescriptionLabel.SkipEvents = False
        Me.DescriptionLabel.TabIndex = 1
        Me.DescriptionLabel.Text = "Bitte geben Sie das Passwort ein:"
        Me.DescriptionLabel.TextStringID = 273
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.Location = New System.Drawing.Point(69, 56)
        Me.PasswordTextBox.Name = "PasswordTextBox"
        Me.PasswordTextBox.Size = New System.Drawing.Size(260, 20)
        Me.PasswordTextBox.TabIndex = 1
        '
        'ButtonPanel
        '
        Me.ButtonPanel.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonPanel.Controls.Add(Me.CloseBtn)
        Me.ButtonPanel.Controls.Add(Me.OKBtn)
        Me.ButtonPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ButtonPanel.Location = New System.Drawing.Point(0, 106)
        Me.ButtonPanel.Name = "ButtonPanel"
        Me.ButtonPanel.PaintBackgroundGradient = False
        Me.ButtonPanel.PaintTopBorder = True
        Me.ButtonPanel.Size = New System.Drawing.Size(341, 55)
        Me.ButtonPanel.TabIndex = 189
        '
        'CloseBtn
        '
        Me.CloseBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseBtn.BackColor = System.Drawing.Color.Transparent
        Me.CloseBtn.DialogResult = System.Windows.Forms.DialogResult.None
        Me.CloseBtn.FakeEnabled = False
        Me.CloseBtn.Image = Nothing
        Me.CloseBtn.Location = New System.Drawing.Point(222, 11)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.CloseBtn.Size = New System.Drawing.Size(107, 30)
        Me.CloseBtn.TabIndex = 3
        Me.CloseBtn.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.CloseBtn.TextStringID = 81
        Me.CloseBtn.TextWithColon = False
        Me.CloseBtn.Title = Nothing
        Me.CloseBtn.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'OKBtn
        '
        Me.OKBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKBtn.BackColor = System.Drawing.Color.Transparent
        Me.OKBtn.DialogResult = System.Windows.Forms.DialogResult.None
        Me.OKBtn.Enabled = False
        Me.OKBtn.FakeEnabled = False
        Me.OKBtn.Image = Nothing
        Me.OKBtn.Location = New System.Drawing.Point(109, 11)
        Me.OKBtn.Name = "OKBtn"
        Me.OKBtn.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.OKBtn.Size = New System.Drawing.Size(107, 30)
        Me.OKBtn.TabIndex = 2
        Me.OKBtn.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.OKBtn.TextStringID = 148
        Me.OKBtn.TextWithColon = False
        Me.OKBtn.Title = Nothing
        Me.OKBtn.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'ContentPanel
        '
        Me.ContentPanel.BackColor = System.Drawing.SystemColors.Window
        Me.ContentPanel.Controls.Add(Me.PasswordLabel)
        Me.ContentPanel.Controls.Add(Me.IconPictureBox)
        Me.ContentPanel.Controls.Add(Me.PasswordTextBox)
        Me.ContentPanel.Controls.Add(Me.DescriptionLabel)
        Me.ContentPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContentPanel.Location = New System.Drawing.Point(0, 0)
        Me.ContentPanel.Name = "ContentPanel"
        Me.ContentPanel.PaintBackgroundGradient = False
        Me.ContentPanel.PaintTopBorder = False
        Me.ContentPanel.Size = New System.Drawing.Size(341, 106)
        Me.ContentPanel.TabIndex = 190
        '
        'PasswordLabel
        '
        Me.PasswordLabel.AutoSize = True
        Me.PasswordLabel.Location = New System.Drawing.Point(66, 40)
        Me.PasswordLabel.Name = "PasswordLabel"
        Me.PasswordLabel.Size = New System.Drawing.Size(56, 13)
        Me.PasswordLabel.SkipEvents = False
        Me.PasswordLabel.TabIndex = 4
        Me.PasswordLabel.Text = "Passwort: "
        Me.PasswordLabel.TextStringID = 155
        Me.PasswordLabel.TextWithColon = True
        '
        'IconPictureBox
        '
        Me.IconPictureBox.Image = My.Resources.Resources.app_password_icon_48x48
        Me.IconPictureBox.Location = New System.Drawing.Point(12, 40)
        Me.IconPictureBox.Name = "IconPictureBox"
        Me.IconPictureBox.Size = New System.Drawing.Size(48, 48)
        Me.IconPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.IconPictureBox.TabIndex = 3
        Me.IconPictureBox.TabStop = False
        '
        'BxPasswordDialog
        '
        Me.AcceptButton = Me.OKBtn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.CloseBtn
        Me.ClientSize = New System.Drawing.Size(341, 161)
        Me.Controls.Add(Me.ContentPanel)
        Me.Controls.Add(Me.ButtonPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BxPasswordDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Passwort"
        Me.TextStringID = 155
        Me.ButtonPanel.ResumeLayout(False)
        Me.ContentPanel.ResumeLayout(False)
        Me.ContentPanel.PerformLayout()
        CType(Me.IconPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents DescriptionLabel As Bridalio.Windows.Forms.BxLabel
    Private WithEvents PasswordTextBox As System.Windows.Forms.TextBox
    Private WithEvents ButtonPanel As Bridalio.Windows.Forms.BxPanel
    Private WithEvents CloseBtn As Bridalio.Windows.Forms.BxGdiButton
    Private WithEvents OKBtn As Bridalio.Windows.Forms.BxGdiButton
    Private WithEvents ContentPanel As Bridalio.Windows.Forms.BxPanel
    Private WithEvents IconPictureBox As System.Windows.Forms.PictureBox
    Private WithEvents PasswordLabel As Bridalio.Windows.Forms.BxLabel
End Class
End Namespace
