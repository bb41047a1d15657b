Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TelefonActivation
    Inherits BxForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TelefonActivation))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LinkLabel1 = New BxLinkLabel
        Me.Label_ActivationNumber = New BxTextbox
        Me.Label_SerialNumber = New BxTextbox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.StepThreeLabel = New BxLabel
        Me.LblInstallationId = New BxLabel
        Me.LblSerialNumber = New BxLabel
        Me.StepTwoLabel = New BxLabel
        Me.LblContactHint = New BxLabel
        Me.LblHoursOfBusiness = New BxLabel
        Me.TelephoneNumberLbl = New BxTextbox
        Me.StepOneLabel = New BxLabel
        Me.HeaderLabel = New BxLabel
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.BtnActivate = New BxButton
        Me.BtnCancel = New BxButton
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.Label_ActivationNumber)
        Me.Panel1.Controls.Add(Me.Label_SerialNumber)
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.StepThreeLabel)
        Me.Panel1.Controls.Add(Me.LblInstallationId)
        Me.Panel1.Controls.Add(Me.LblSerialNumber)
        Me.Panel1.Controls.Add(Me.StepTwoLabel)
        Me.Panel1.Controls.Add(Me.LblContactHint)
        Me.Panel1.Controls.Add(Me.LblHoursOfBusiness)
        Me.Panel1.Controls.Add(Me.TelephoneNumberLbl)
        Me.Panel1.Controls.Add(Me.StepOneLabel)
        Me.Panel1.Controls.Add(Me.HeaderLabel)
        Me.Panel1.Controls.Add(Me.PictureBox3)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(471, 421)
        Me.Panel1.TabIndex = 1
        '
        'LinkLabel1
        '
        Me.LinkLabel1.ActiveLinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabel1.AutoHideUnderline = False
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.ForeColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabel1.LinkColor = System.Drawing.Color.DodgerBlue
        Me.LinkLabel1.Location = New System.Drawing.Point(187, 83)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(225, 25)
        Me.LinkLabel1.TabIndex = 20
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "service@vendor.example"
        Me.LinkLabel1.TextStringID = 1834
        Me.LinkLabel1.TextWithColon = False
        Me.LinkLabel1.VisitedLinkColor = System.Drawing.Color.DodgerBlue
        '
        'Label_ActivationNumber
        '
        Me.Label_ActivationNumber.BackColor = System.Drawing.Color.White
        Me.Label_ActivationNumber.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label_ActivationNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label_ActivationNumber.ForeColor = System.Drawing.Color.DodgerBlue
        Me.Label_ActivationNumber.Location = New System.Drawing.Point(17, 322)
        Me.Label_ActivationNumber.Name = "Label_ActivationNumber"
        Me.Label_ActivationNumber.ReadOnly = True
        Me.Label_ActivationNumber.Size = New System.Drawing.Size(448, 19)
        Me.Label_ActivationNumber.TabIndex = 0
        Me.Label_ActivationNumber.TabStop = False
        Me.Label_ActivationNumber.Text = "0000000000"
        '
        'Label_SerialNumber
        '
        Me.Label_SerialNumber.BackColor = System.Drawing.Color.White
        Me.Label_SerialNumber.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label_SerialNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label_SerialNumber.ForeColor = System.Drawing.Color.Green
        Me.Label_SerialNumber.Location = New System.Drawing.Point(17, 284)
        Me.Label_SerialNumber.Name = "Label_SerialNumber"
        Me.Label_SerialNumber.ReadOnly = True
        Me.Label_SerialNumber.Size = New System.Drawing.Size(448, 19)
        Me.Label_SerialNumber.TabIndex = 0
        Me.Label_SerialNumber.TabStop = False
        Me.Label_SerialNumber.Text = "00000000   00000000  00000000  00000000  00000000"
        '
        'TextBox1
        '
        Me.TextBox1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.TextBox1.Location = New System.Drawing.Point(17, 372)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(126, 29)
        Me.TextBox1.TabIndex = 2
        '
        'StepThreeLabel
        '
        Me.StepThreeLabel.AutoSize = True
        Me.StepThreeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StepThreeLabel.Location = New System.Drawing.Point(14, 350)
        Me.StepThreeLabel.Name = "StepThreeLabel"
        Me.StepThreeLabel.Size = New System.Drawing.Size(328, 13)
        Me.StepThreeLabel.SkipEvents = False
        Me.StepThreeLabel.TabIndex = 9
        Me.StepThreeLabel.Text = "(3) Tippen Sie den erhaltenen Aktivierungscode hier ein."
        Me.StepThreeLabel.TextStringID = 1121
        '
        'LblInstallationId
        '
        Me.LblInstallationId.AutoSize = True
        Me.LblInstallationId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline)
        Me.LblInstallationId.Location = New System.Drawing.Point(14, 306)
        Me.LblInstallationId.Name = "LblInstallationId"
        Me.LblInstallationId.Size = New System.Drawing.Size(82, 13)
        Me.LblInstallationId.SkipEvents = False
        Me.LblInstallationId.TabIndex = 8
        Me.LblInstallationId.Text = "Installations-ID: "
        Me.LblInstallationId.TextStringID = 1071
        Me.LblInstallationId.TextWithColon = True
        '
        'LblSerialNumber
        '
        Me.LblSerialNumber.AutoSize = True
        Me.LblSerialNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline)
        Me.LblSerialNumber.Location = New System.Drawing.Point(14, 268)
        Me.LblSerialNumber.Name = "LblSerialNumber"
        Me.LblSerialNumber.Size = New System.Drawing.Size(144, 13)
        Me.LblSerialNumber.SkipEvents = False
        Me.LblSerialNumber.TabIndex = 7
        Me.LblSerialNumber.Text = "Produkt-Schlüssel (chiffriert): "
        Me.LblSerialNumber.TextStringID = 1066
        Me.LblSerialNumber.TextWithColon = True
        '
        'StepTwoLabel
        '
        Me.StepTwoLabel.AutoSize = True
        Me.StepTwoLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StepTwoLabel.Location = New System.Drawing.Point(14, 245)
        Me.StepTwoLabel.Name = "StepTwoLabel"
        Me.StepTwoLabel.Size = New System.Drawing.Size(374, 13)
        Me.StepTwoLabel.SkipEvents = False
        Me.StepTwoLabel.TabIndex = 6
        Me.StepTwoLabel.Text = "(2) Halten Sie für unseren Service folgende Informationen bereit."
        Me.StepTwoLabel.TextStringID = 1120
        '
        'LblContactHint
        '
        Me.LblContactHint.Location = New System.Drawing.Point(189, 197)
        Me.LblContactHint.Name = "LblContactHint"
        Me.LblContactHint.Size = New System.Drawing.Size(254, 38)
        Me.LblContactHint.SkipEvents = False
        Me.LblContactHint.TabIndex = 5
        Me.LblContactHint.Text = "Hinweis: Auf www.vendor.example finden Sie unsere vollständigen Kontakt Informationen"& _
            "."
        Me.LblContactHint.TextStringID = 1049
        '
        'LblHoursOfBusiness
        '
        Me.LblHoursOfBusiness.Location = New System.Drawing.Point(189, 151)
        Me.LblHoursOfBusiness.Name = "LblHoursOfBusiness"
        Me.LblHoursOfBusiness.Size = New System.Drawing.Size(272, 36)
        Me.LblHoursOfBusiness.SkipEvents = False
        Me.LblHoursOfBusiness.TabIndex = 4
        Me.LblHoursOfBusiness.Text = "* Geschäftszeiten: (Mo.-Fr.) 09:00 - 15:00 Uhr  (MEZ)"
        Me.LblHoursOfBusiness.TextStringID = 1042
        '
        'TelephoneNumberLbl
        '
        Me.TelephoneNumberLbl.BackColor = System.Drawing.Color.White
        Me.TelephoneNumberLbl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TelephoneNumberLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!)
        Me.TelephoneNumberLbl.Location = New System.Drawing.Point(192, 124)
        Me.TelephoneNumberLbl.Name = "TelephoneNumberLbl"
        Me.TelephoneNumberLbl.ReadOnly = True
        Me.TelephoneNumberLbl.Size = New System.Drawing.Size(274, 24)
        Me.TelephoneNumberLbl.TabIndex = 0
        Me.TelephoneNumberLbl.TabStop = False
        Me.TelephoneNumberLbl.Text = "+00 0000 0000-00"
        '
        'StepOneLabel
        '
        Me.StepOneLabel.AutoSize = True
        Me.StepOneLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StepOneLabel.Location = New System.Drawing.Point(14, 32)
        Me.StepOneLabel.Name = "StepOneLabel"
        Me.StepOneLabel.Size = New System.Drawing.Size(352, 13)
        Me.StepOneLabel.SkipEvents = False
        Me.StepOneLabel.TabIndex = 2
        Me.StepOneLabel.Text = "(1) Kontaktieren Sie unseren Service via E-Mail oder Telefon"
        Me.StepOneLabel.TextStringID = 1119
        '
        'HeaderLabel
        '
        Me.HeaderLabel.AutoSize = True
        Me.HeaderLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.HeaderLabel.Location = New System.Drawing.Point(14, 7)
        Me.HeaderLabel.Name = "HeaderLabel"
        Me.HeaderLabel.Size = New System.Drawing.Size(352, 13)
        Me.HeaderLabel.SkipEvents = False
        Me.HeaderLabel.TabIndex = 1
        Me.HeaderLabel.Text = "Folgende Schritte sind für eine manuelle Authentizitätsprüfung notwendig."
        Me.HeaderLabel.TextStringID = 1063
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = Global.Bridalio.My.Resources.Resources.BusinesswomanTalkingXSmall
        Me.PictureBox3.Location = New System.Drawing.Point(17, 56)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(168, 179)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 21
        Me.PictureBox3.TabStop = False
        '
        'BtnActivate
        '
        Me.BtnActivate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnActivate.Location = New System.Drawing.Point(192, 442)
        Me.BtnActivate.Name = "BtnActivate"
        Me.BtnActivate.Size = New System.Drawing.Size(180, 37)
        Me.BtnActivate.TabIndex = 0
        Me.BtnActivate.Text = "Jetzt prüfen"
        Me.BtnActivate.TextStringID = 1024
        Me.BtnActivate.TextWithColon = False
        Me.BtnActivate.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.Location = New System.Drawing.Point(378, 442)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(107, 37)
        Me.BtnCancel.TabIndex = 1
        Me.BtnCancel.Text = "Abbrechen"
        Me.BtnCancel.TextStringID = 544
        Me.BtnCancel.TextWithColon = False
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'TelefonActivation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(497, 491)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnActivate)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TelefonActivation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Manuelle Authentizitätsprüfung"
        Me.TextStringID = 1836
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents StepOneLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents HeaderLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents LblHoursOfBusiness As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents TelephoneNumberLbl As Bridalio.Windows.Forms.BxTextbox
    Friend WithEvents LblContactHint As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents LblSerialNumber As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents StepThreeLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents LblInstallationId As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BtnActivate As Bridalio.Windows.Forms.BxButton
    Friend WithEvents BtnCancel As Bridalio.Windows.Forms.BxButton
    Friend WithEvents Label_ActivationNumber As BxTextbox
    Friend WithEvents Label_SerialNumber As BxTextbox
    Friend WithEvents LinkLabel1 As BxLinkLabel
    Friend WithEvents StepTwoLabel As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
End Class
End Namespace
