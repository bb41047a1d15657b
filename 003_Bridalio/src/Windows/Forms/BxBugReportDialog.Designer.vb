Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxBugReportDialog
    Inherits Bridalio.Windows.Forms.BxForm

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxBugReportDialog))
        Me.ReplyAddressTextbox = New System.Windows.Forms.TextBox()
        Me.BodyTextBox = New System.Windows.Forms.TextBox()
        Me.SubjectTextbox = New System.Windows.Forms.TextBox()
        Me.AttachmentsListBox = New System.Windows.Forms.ListBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BxLabel4 = New Bridalio.Windows.Forms.BxLabel()
        Me.AddAttachmentsLinkLabel = New Bridalio.Windows.Forms.BxLinkLabel()
        Me.BxLabel3 = New Bridalio.Windows.Forms.BxLabel()
        Me.BxLabel7 = New Bridalio.Windows.Forms.BxLabel()
        Me.StoreEmailAddressCheckBox = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxLabel5 = New Bridalio.Windows.Forms.BxLabel()
        Me.BxLabel6 = New Bridalio.Windows.Forms.BxLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.DetailsPanel = New System.Windows.Forms.Panel()
        Me.DetailsButton = New Bridalio.Windows.Forms.BxButton()
        Me.Panel4 = New Bridalio.Windows.Forms.BxPanel()
        Me.ExitApplicationButton = New Bridalio.Windows.Forms.BxButton()
        Me.SubmitBugBtn = New Bridalio.Windows.Forms.BxButton()
        Me.BxLabel2 = New Bridalio.Windows.Forms.BxLabel()
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.BxReport1 = New Bridalio.Shared.Web.BxReport()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.DetailsPanel.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'ReplyAddressTextbox
        '
        Me.ReplyAddressTextbox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReplyAddressTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReplyAddressTextbox.Location = New System.Drawing.Point(17, 46)
        Me.ReplyAddressTextbox.Name = "ReplyAddressTextbox"
        Me.ReplyAddressTextbox.Size = New System.Drawing.Size(467, 24)
        Me.ReplyAddressTextbox.TabIndex = 7
        '
        'BodyTextBox
        '
        Me.BodyTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BodyTextBox.Location = New System.Drawing.Point(17, 153)
        Me.BodyTextBox.Multiline = True
        Me.BodyTextBox.Name = "BodyTextBox"
        Me.BodyTextBox.Size = New System.Drawing.Size(467, 88)
        Me.BodyTextBox.TabIndex = 10
        '
        'SubjectTextbox
        '
        Me.SubjectTextbox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SubjectTextbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubjectTextbox.Location = New System.Drawing.Point(17, 110)
        Me.SubjectTextbox.Name = "SubjectTextbox"
        Me.SubjectTextbox.Size = New System.Drawing.Size(467, 24)
        Me.SubjectTextbox.TabIndex = 12
        '
        'AttachmentsListBox
        '
        Me.AttachmentsListBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AttachmentsListBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.AttachmentsListBox.FormattingEnabled = True
        Me.AttachmentsListBox.Location = New System.Drawing.Point(17, 260)
        Me.AttachmentsListBox.Name = "AttachmentsListBox"
        Me.AttachmentsListBox.Size = New System.Drawing.Size(467, 41)
        Me.AttachmentsListBox.TabIndex = 14
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BxLabel4)
        Me.Panel1.Controls.Add(Me.AttachmentsListBox)
        Me.Panel1.Controls.Add(Me.AddAttachmentsLinkLabel)
        Me.Panel1.Controls.Add(Me.BxLabel3)
        Me.Panel1.Controls.Add(Me.BxLabel7)
        Me.Panel1.Controls.Add(Me.ReplyAddressTextbox)
        Me.Panel1.Controls.Add(Me.StoreEmailAddressCheckBox)
        Me.Panel1.Controls.Add(Me.BodyTextBox)
        Me.Panel1.Controls.Add(Me.BxLabel5)
        Me.Panel1.Controls.Add(Me.SubjectTextbox)
        Me.Panel1.Controls.Add(Me.BxLabel6)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(87, 114)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.Panel1.Size = New System.Drawing.Size(497, 377)
        Me.Panel1.TabIndex = 18
        '
        'BxLabel4
        '
        Me.BxLabel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel4.AutoSize = True
        Me.BxLabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel4.Location = New System.Drawing.Point(13, 5)
        Me.BxLabel4.Name = "BxLabel4"
        Me.BxLabel4.Size = New System.Drawing.Size(124, 24)
        Me.BxLabel4.SkipEvents = False
        Me.BxLabel4.TabIndex = 6
        Me.BxLabel4.Text = "Informationen"
        Me.BxLabel4.TextStringID = 256
        '
        'AddAttachmentsLinkLabel
        '
        Me.AddAttachmentsLinkLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AddAttachmentsLinkLabel.AutoHideUnderline = False
        Me.AddAttachmentsLinkLabel.LinkColor = System.Drawing.Color.RoyalBlue
        Me.AddAttachmentsLinkLabel.Location = New System.Drawing.Point(386, 244)
        Me.AddAttachmentsLinkLabel.Name = "AddAttachmentsLinkLabel"
        Me.AddAttachmentsLinkLabel.Size = New System.Drawing.Size(98, 13)
        Me.AddAttachmentsLinkLabel.TabIndex = 17
        Me.AddAttachmentsLinkLabel.TabStop = True
        Me.AddAttachmentsLinkLabel.Text = "Hinzufügen"
        Me.AddAttachmentsLinkLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.AddAttachmentsLinkLabel.TextStringID = 1036
        Me.AddAttachmentsLinkLabel.TextWithColon = False
        '
        'BxLabel3
        '
        Me.BxLabel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel3.AutoSize = True
        Me.BxLabel3.ForeColor = System.Drawing.Color.RoyalBlue
        Me.BxLabel3.Location = New System.Drawing.Point(14, 30)
        Me.BxLabel3.Name = "BxLabel3"
        Me.BxLabel3.Size = New System.Drawing.Size(162, 13)
        Me.BxLabel3.SkipEvents = False
        Me.BxLabel3.TabIndex = 8
        Me.BxLabel3.Text = "Antwort E-Mail Adresse (optional)"
        Me.BxLabel3.TextStringID = 1850
        '
        'BxLabel7
        '
        Me.BxLabel7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BxLabel7.AutoSize = True
        Me.BxLabel7.ForeColor = System.Drawing.Color.RoyalBlue
        Me.BxLabel7.Location = New System.Drawing.Point(16, 244)
        Me.BxLabel7.Name = "BxLabel7"
        Me.BxLabel7.Size = New System.Drawing.Size(127, 13)
        Me.BxLabel7.SkipEvents = False
        Me.BxLabel7.TabIndex = 15
        Me.BxLabel7.Text = "Anhang (Screenshots, ...)"
        Me.BxLabel7.TextStringID = 1854
        '
        'StoreEmailAddressCheckBox
        '
        Me.StoreEmailAddressCheckBox.AutoSize = True
        Me.StoreEmailAddressCheckBox.Location = New System.Drawing.Point(17, 76)
        Me.StoreEmailAddressCheckBox.Name = "StoreEmailAddressCheckBox"
        Me.StoreEmailAddressCheckBox.Size = New System.Drawing.Size(212, 17)
        Me.StoreEmailAddressCheckBox.TabIndex = 9
        Me.StoreEmailAddressCheckBox.Text = "Speichere die Adresse fürs nächste mal"
        Me.StoreEmailAddressCheckBox.TextStringID = 1851
        Me.StoreEmailAddressCheckBox.UseVisualStyleBackColor = True
        '
        'BxLabel5
        '
        Me.BxLabel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel5.AutoSize = True
        Me.BxLabel5.ForeColor = System.Drawing.Color.RoyalBlue
        Me.BxLabel5.Location = New System.Drawing.Point(14, 137)
        Me.BxLabel5.Name = "BxLabel5"
        Me.BxLabel5.Size = New System.Drawing.Size(392, 13)
        Me.BxLabel5.SkipEvents = False
        Me.BxLabel5.TabIndex = 11
        Me.BxLabel5.Text = "Kurze Beschreibung des Fehlers. Wie wird der Fehler ausgelöst, Auswirkungen, ..."
        Me.BxLabel5.TextStringID = 1852
        '
        'BxLabel6
        '
        Me.BxLabel6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLabel6.AutoSize = True
        Me.BxLabel6.ForeColor = System.Drawing.Color.RoyalBlue
        Me.BxLabel6.Location = New System.Drawing.Point(14, 94)
        Me.BxLabel6.Name = "BxLabel6"
        Me.BxLabel6.Size = New System.Drawing.Size(38, 13)
        Me.BxLabel6.SkipEvents = False
        Me.BxLabel6.TabIndex = 13
        Me.BxLabel6.Text = "Betreff"
        Me.BxLabel6.TextStringID = 1853
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.buggy_150
        Me.PictureBox1.Location = New System.Drawing.Point(-16, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(100, 192)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(87, 491)
        Me.Panel2.TabIndex = 19
        '
        'DetailsPanel
        '
        Me.DetailsPanel.Controls.Add(Me.DetailsButton)
        Me.DetailsPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.DetailsPanel.Location = New System.Drawing.Point(87, 70)
        Me.DetailsPanel.Name = "DetailsPanel"
        Me.DetailsPanel.Size = New System.Drawing.Size(497, 44)
        Me.DetailsPanel.TabIndex = 20
        Me.DetailsPanel.Visible = False
        '
        'DetailsButton
        '
        Me.DetailsButton.Location = New System.Drawing.Point(14, 3)
        Me.DetailsButton.Name = "DetailsButton"
        Me.DetailsButton.Size = New System.Drawing.Size(152, 35)
        Me.DetailsButton.TabIndex = 3
        Me.DetailsButton.Text = "Fehlerdetails anzeigen"
        Me.DetailsButton.TextStringID = 1846
        Me.DetailsButton.TextWithColon = False
        Me.DetailsButton.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.White
        Me.Panel4.Controls.Add(Me.ExitApplicationButton)
        Me.Panel4.Controls.Add(Me.SubmitBugBtn)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 491)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.PaintBackgroundGradient = False
        Me.Panel4.PaintTopBorder = True
        Me.Panel4.Size = New System.Drawing.Size(584, 58)
        Me.Panel4.TabIndex = 18
        '
        'ExitApplicationButton
        '
        Me.ExitApplicationButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExitApplicationButton.Image = My.Resources.Resources.delete_16x16_32
        Me.ExitApplicationButton.Location = New System.Drawing.Point(208, 11)
        Me.ExitApplicationButton.Name = "ExitApplicationButton"
        Me.ExitApplicationButton.Size = New System.Drawing.Size(169, 35)
        Me.ExitApplicationButton.TabIndex = 5
        Me.ExitApplicationButton.Text = "Anwendung beenden"
        Me.ExitApplicationButton.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ExitApplicationButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ExitApplicationButton.TextStringID = 1887
        Me.ExitApplicationButton.TextWithColon = False
        Me.ExitApplicationButton.UseVisualStyleBackColor = True
        Me.ExitApplicationButton.Visible = False
        '
        'SubmitBugBtn
        '
        Me.SubmitBugBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SubmitBugBtn.Enabled = False
        Me.SubmitBugBtn.Image = My.Resources.Resources.check_16x16_32
        Me.SubmitBugBtn.Location = New System.Drawing.Point(383, 11)
        Me.SubmitBugBtn.Name = "SubmitBugBtn"
        Me.SubmitBugBtn.Size = New System.Drawing.Size(188, 35)
        Me.SubmitBugBtn.TabIndex = 4
        Me.SubmitBugBtn.Text = "Bug melden und fortfahren"
        Me.SubmitBugBtn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.SubmitBugBtn.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SubmitBugBtn.TextStringID = 1848
        Me.SubmitBugBtn.TextWithColon = False
        Me.SubmitBugBtn.UseVisualStyleBackColor = True
        '
        'BxLabel2
        '
        Me.BxLabel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.BxLabel2.Location = New System.Drawing.Point(87, 35)
        Me.BxLabel2.Name = "BxLabel2"
        Me.BxLabel2.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.BxLabel2.Size = New System.Drawing.Size(497, 35)
        Me.BxLabel2.SkipEvents = False
        Me.BxLabel2.TabIndex = 2
        Me.BxLabel2.Text = "Ein unerwarteter Fehler ist aufgetreten. Helfen sie uns bitte dieses Produkt zu v" &
    "erbessern und melden sie diesen Bug an unsere Entwicklungsabteilung!"
        Me.BxLabel2.TextStringID = 1845
        '
        'BxLabel1
        '
        Me.BxLabel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.BxLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BxLabel1.Location = New System.Drawing.Point(87, 0)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Padding = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.BxLabel1.Size = New System.Drawing.Size(497, 35)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 1
        Me.BxLabel1.Text = "Oje, ein Bug!"
        Me.BxLabel1.TextStringID = 1844
        '
        'BxBugReportDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(584, 549)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DetailsPanel)
        Me.Controls.Add(Me.BxLabel2)
        Me.Controls.Add(Me.BxLabel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel4)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(600, 500)
        Me.Name = "BxBugReportDialog"
        Me.Text = "Bug melden und fortfahren"
        Me.TextStringID = 1848
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.DetailsPanel.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel2 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel4 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents ReplyAddressTextbox As System.Windows.Forms.TextBox
    Friend WithEvents BxLabel3 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents StoreEmailAddressCheckBox As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents BodyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BxLabel5 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel6 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents SubjectTextbox As System.Windows.Forms.TextBox
    Friend WithEvents AttachmentsListBox As System.Windows.Forms.ListBox
    Friend WithEvents BxLabel7 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents AddAttachmentsLinkLabel As Bridalio.Windows.Forms.BxLinkLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents DetailsPanel As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As Bridalio.Windows.Forms.BxPanel
    Private WithEvents ExitApplicationButton As Bridalio.Windows.Forms.BxButton
    Private WithEvents DetailsButton As Bridalio.Windows.Forms.BxButton
    Private WithEvents SubmitBugBtn As Bridalio.Windows.Forms.BxButton
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BxReport1 As Bridalio.Shared.Web.BxReport

End Class
End Namespace
