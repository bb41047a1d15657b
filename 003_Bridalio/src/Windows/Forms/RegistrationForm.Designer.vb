Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegistrationForm
    Inherits BxForm

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegistrationForm))
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.LabelHeadline = New Bridalio.Windows.Forms.BxLabel
        Me.LabelContentText = New Bridalio.Windows.Forms.BxLabel
        Me.BtnClose = New Bridalio.Windows.Forms.BxButton
        Me.BtnRegister = New Bridalio.Windows.Forms.BxButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.LabelCompany = New Bridalio.Windows.Forms.BxLabel
        Me.TextboxCompany = New System.Windows.Forms.TextBox
        Me.TextboxLicensee = New System.Windows.Forms.TextBox
        Me.LabelUser = New Bridalio.Windows.Forms.BxLabel
        Me.LabelFullKey = New Bridalio.Windows.Forms.BxLabel
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox1.Location = New System.Drawing.Point(3, 3)
        Me.TextBox1.MaxLength = 5
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(52, 20)
        Me.TextBox1.TabIndex = 2
        '
        'LabelHeadline
        '
        Me.LabelHeadline.AutoSize = True
        Me.LabelHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelHeadline.Location = New System.Drawing.Point(220, 14)
        Me.LabelHeadline.Name = "LabelHeadline"
        Me.LabelHeadline.Size = New System.Drawing.Size(63, 13)
        Me.LabelHeadline.SkipEvents = False
        Me.LabelHeadline.TabIndex = 10
        Me.LabelHeadline.Text = "Welcome!"
        Me.LabelHeadline.TextStringID = 1135
        '
        'LabelContentText
        '
        Me.LabelContentText.Location = New System.Drawing.Point(221, 35)
        Me.LabelContentText.Name = "LabelContentText"
        Me.LabelContentText.Size = New System.Drawing.Size(291, 131)
        Me.LabelContentText.SkipEvents = False
        Me.LabelContentText.TabIndex = 11
        Me.LabelContentText.Text = resources.GetString("LabelContentText.Text")
        Me.LabelContentText.TextStringID = 1134
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnClose.Location = New System.Drawing.Point(436, 359)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(107, 37)
        Me.BtnClose.TabIndex = 8
        Me.BtnClose.Text = "Cancel"
        Me.BtnClose.TextStringID = 544
        Me.BtnClose.TextWithColon = False
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'BtnRegister
        '
        Me.BtnRegister.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnRegister.Enabled = False
        Me.BtnRegister.Location = New System.Drawing.Point(237, 359)
        Me.BtnRegister.Name = "BtnRegister"
        Me.BtnRegister.Size = New System.Drawing.Size(193, 37)
        Me.BtnRegister.TabIndex = 7
        Me.BtnRegister.Text = "Register product key"
        Me.BtnRegister.TextStringID = 1104
        Me.BtnRegister.TextWithColon = False
        Me.BtnRegister.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.LabelCompany)
        Me.Panel1.Controls.Add(Me.TextboxCompany)
        Me.Panel1.Controls.Add(Me.TextboxLicensee)
        Me.Panel1.Controls.Add(Me.LabelUser)
        Me.Panel1.Controls.Add(Me.LabelHeadline)
        Me.Panel1.Controls.Add(Me.LabelFullKey)
        Me.Panel1.Controls.Add(Me.LabelContentText)
        Me.Panel1.Controls.Add(Me.PictureBox6)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(528, 336)
        Me.Panel1.TabIndex = 20
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.Bridalio.My.Resources.Resources.required
        Me.PictureBox1.Location = New System.Drawing.Point(223, 256)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(12, 12)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 34
        Me.PictureBox1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TextBox5)
        Me.Panel2.Controls.Add(Me.TextBox1)
        Me.Panel2.Controls.Add(Me.TextBox4)
        Me.Panel2.Controls.Add(Me.TextBox2)
        Me.Panel2.Controls.Add(Me.TextBox3)
        Me.Panel2.Location = New System.Drawing.Point(221, 273)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(298, 27)
        Me.Panel2.TabIndex = 33
        '
        'TextBox5
        '
        Me.TextBox5.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox5.Location = New System.Drawing.Point(235, 3)
        Me.TextBox5.MaxLength = 5
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(59, 20)
        Me.TextBox5.TabIndex = 6
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox4.Location = New System.Drawing.Point(177, 3)
        Me.TextBox4.MaxLength = 5
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(52, 20)
        Me.TextBox4.TabIndex = 5
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox2.Location = New System.Drawing.Point(61, 3)
        Me.TextBox2.MaxLength = 5
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(52, 20)
        Me.TextBox2.TabIndex = 3
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox3.Location = New System.Drawing.Point(119, 3)
        Me.TextBox3.MaxLength = 5
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(52, 20)
        Me.TextBox3.TabIndex = 4
        '
        'LabelCompany
        '
        Me.LabelCompany.AutoSize = True
        Me.LabelCompany.Location = New System.Drawing.Point(223, 212)
        Me.LabelCompany.Name = "LabelCompany"
        Me.LabelCompany.Size = New System.Drawing.Size(57, 13)
        Me.LabelCompany.SkipEvents = False
        Me.LabelCompany.TabIndex = 29
        Me.LabelCompany.Text = "Company: "
        Me.LabelCompany.TextStringID = 1047
        Me.LabelCompany.TextWithColon = True
        '
        'TextboxCompany
        '
        Me.TextboxCompany.Location = New System.Drawing.Point(224, 230)
        Me.TextboxCompany.Name = "TextboxCompany"
        Me.TextboxCompany.Size = New System.Drawing.Size(291, 20)
        Me.TextboxCompany.TabIndex = 1
        '
        'TextboxLicensee
        '
        Me.TextboxLicensee.Location = New System.Drawing.Point(224, 187)
        Me.TextboxLicensee.Name = "TextboxLicensee"
        Me.TextboxLicensee.Size = New System.Drawing.Size(291, 20)
        Me.TextboxLicensee.TabIndex = 0
        '
        'LabelUser
        '
        Me.LabelUser.AutoSize = True
        Me.LabelUser.Location = New System.Drawing.Point(220, 171)
        Me.LabelUser.Name = "LabelUser"
        Me.LabelUser.Size = New System.Drawing.Size(41, 13)
        Me.LabelUser.SkipEvents = False
        Me.LabelUser.TabIndex = 28
        Me.LabelUser.Text = "Name: "
        Me.LabelUser.TextStringID = 1093
        Me.LabelUser.TextWithColon = True
        '
        'LabelFullKey
        '
        Me.LabelFullKey.AutoSize = True
        Me.LabelFullKey.Location = New System.Drawing.Point(235, 255)
        Me.LabelFullKey.Name = "LabelFullKey"
        Me.LabelFullKey.Size = New System.Drawing.Size(71, 13)
        Me.LabelFullKey.SkipEvents = False
        Me.LabelFullKey.TabIndex = 30
        Me.LabelFullKey.Text = "Product Key: "
        Me.LabelFullKey.TextStringID = 1259
        Me.LabelFullKey.TextWithColon = True
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = Global.Bridalio.My.Resources.Resources.Businesswoman_writing_documents_xsmall
        Me.PictureBox6.Location = New System.Drawing.Point(-9, -1)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(345, 348)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox6.TabIndex = 32
        Me.PictureBox6.TabStop = False
        '
        'RegistrationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(555, 408)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BtnRegister)
        Me.Controls.Add(Me.BtnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "RegistrationForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Welcome!"
        Me.TextStringID = 1135
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Private WithEvents LabelHeadline As BxLabel
    Private WithEvents LabelContentText As BxLabel
    Private WithEvents BtnClose As Bridalio.Windows.Forms.BxButton
    Private WithEvents BtnRegister As Bridalio.Windows.Forms.BxButton
    Private WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents LabelCompany As BxLabel
    Private WithEvents LabelUser As BxLabel
    Private WithEvents TextboxCompany As System.Windows.Forms.TextBox
    Private WithEvents TextboxLicensee As System.Windows.Forms.TextBox
    Private WithEvents LabelFullKey As BxLabel
    Private WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Private WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
End Namespace
