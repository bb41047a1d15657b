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
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.BxPanel1 = New Bridalio.Windows.Forms.BxPanel
        Me.CloseBtn = New Bridalio.Windows.Forms.BxGdiButton
        Me.OKBtn = New Bridalio.Windows.Forms.BxGdiButton
        Me.BxPanel2 = New Bridalio.Windows.Forms.BxPanel
        Me.BxLabel2 = New Bridalio.Windows.Forms.BxLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.BxPanel1.SuspendLayout()
        Me.BxPanel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel1.Location = New System.Drawing.Point(12, 12)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(198, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 1
        Me.BxLabel1.Text = "Bitte geben Sie das Passwort ein:"
        Me.BxLabel1.TextStringID = 273
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(69, 56)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(260, 20)
        Me.TextBox1.TabIndex = 1
        '
        'BxPanel1
        '
        Me.BxPanel1.BackColor = System.Drawing.SystemColors.Control
        Me.BxPanel1.Controls.Add(Me.CloseBtn)
        Me.BxPanel1.Controls.Add(Me.OKBtn)
        Me.BxPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BxPanel1.Location = New System.Drawing.Point(0, 106)
        Me.BxPanel1.Name = "BxPanel1"
        Me.BxPanel1.PaintBackgroundGradient = False
        Me.BxPanel1.PaintTopBorder = True
        Me.BxPanel1.Size = New System.Drawing.Size(341, 55)
        Me.BxPanel1.TabIndex = 189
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
        'BxPanel2
        '
        Me.BxPanel2.BackColor = System.Drawing.SystemColors.Window
        Me.BxPanel2.Controls.Add(Me.BxLabel2)
        Me.BxPanel2.Controls.Add(Me.PictureBox1)
        Me.BxPanel2.Controls.Add(Me.TextBox1)
        Me.BxPanel2.Controls.Add(Me.BxLabel1)
        Me.BxPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BxPanel2.Location = New System.Drawing.Point(0, 0)
        Me.BxPanel2.Name = "BxPanel2"
        Me.BxPanel2.PaintBackgroundGradient = False
        Me.BxPanel2.PaintTopBorder = False
        Me.BxPanel2.Size = New System.Drawing.Size(341, 106)
        Me.BxPanel2.TabIndex = 190
        '
        'BxLabel2
        '
        Me.BxLabel2.AutoSize = True
        Me.BxLabel2.Location = New System.Drawing.Point(66, 40)
        Me.BxLabel2.Name = "BxLabel2"
        Me.BxLabel2.Size = New System.Drawing.Size(56, 13)
        Me.BxLabel2.SkipEvents = False
        Me.BxLabel2.TabIndex = 4
        Me.BxLabel2.Text = "Passwort: "
        Me.BxLabel2.TextStringID = 155
        Me.BxLabel2.TextWithColon = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.app_password_icon_48x48
        Me.PictureBox1.Location = New System.Drawing.Point(12, 40)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'BxPasswordDialog
        '
        Me.AcceptButton = Me.OKBtn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.CloseBtn
        Me.ClientSize = New System.Drawing.Size(341, 161)
        Me.Controls.Add(Me.BxPanel2)
        Me.Controls.Add(Me.BxPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BxPasswordDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Passwort"
        Me.TextStringID = 155
        Me.BxPanel1.ResumeLayout(False)
        Me.BxPanel2.ResumeLayout(False)
        Me.BxPanel2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Private WithEvents TextBox1 As System.Windows.Forms.TextBox
    Private WithEvents BxPanel1 As Bridalio.Windows.Forms.BxPanel
    Private WithEvents CloseBtn As Bridalio.Windows.Forms.BxGdiButton
    Private WithEvents OKBtn As Bridalio.Windows.Forms.BxGdiButton
    Private WithEvents BxPanel2 As Bridalio.Windows.Forms.BxPanel
    Private WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Private WithEvents BxLabel2 As Bridalio.Windows.Forms.BxLabel
End Class
End Namespace
