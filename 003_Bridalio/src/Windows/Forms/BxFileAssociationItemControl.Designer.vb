Imports Bridalio.Windows.Forms

Namespace Windows.Forms
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class BxFileAssociationItemControl
        Inherits System.Windows.Forms.UserControl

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
            Dim vr As IBxRenderer = ProgExpressRenderer.GetInstance
            Me.chkAssociateFileEnabled = New Bridalio.Windows.Forms.BxCheckBox()
            Me.picIconImage = New System.Windows.Forms.PictureBox()
            Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
            Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel()
            Me.btnBrowseIconFile = New Bridalio.Windows.Forms.BxGdiButton()
            CType(Me.picIconImage, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'chkAssociateFileEnabled
            '
            Me.chkAssociateFileEnabled.AutoSize = True
            Me.chkAssociateFileEnabled.Location = New System.Drawing.Point(3, 3)
            Me.chkAssociateFileEnabled.Name = "chkAssociateFileEnabled"
            Me.chkAssociateFileEnabled.Size = New System.Drawing.Size(189, 17)
            Me.chkAssociateFileEnabled.TabIndex = 0
            Me.chkAssociateFileEnabled.Text = "associate .xxx files with application"
            Me.chkAssociateFileEnabled.UseVisualStyleBackColor = True
            '
            'picIconImage
            '
            Me.picIconImage.Location = New System.Drawing.Point(142, 26)
            Me.picIconImage.Name = "picIconImage"
            Me.picIconImage.Size = New System.Drawing.Size(32, 32)
            Me.picIconImage.TabIndex = 12
            Me.picIconImage.TabStop = False
            '
            'BxLabel1
            '
            Me.BxLabel1.AutoSize = True
            Me.BxLabel1.Location = New System.Drawing.Point(26, 23)
            Me.BxLabel1.Name = "BxLabel1"
            Me.BxLabel1.Size = New System.Drawing.Size(85, 13)
            Me.BxLabel1.SkipEvents = False
            Me.BxLabel1.TabIndex = 13
            Me.BxLabel1.Text = "Verwende Icon: "
            Me.BxLabel1.TextStringID = 1290
            Me.BxLabel1.TextWithColon = True
            '
            'btnBrowseIconFile
            '
            Me.btnBrowseIconFile.BackColor = System.Drawing.Color.Transparent
            Me.btnBrowseIconFile.DialogResult = System.Windows.Forms.DialogResult.None
            Me.btnBrowseIconFile.FakeEnabled = False
            Me.btnBrowseIconFile.Image = Nothing
            Me.btnBrowseIconFile.Location = New System.Drawing.Point(29, 39)
            Me.btnBrowseIconFile.Name = "btnBrowseIconFile"
            Me.btnBrowseIconFile.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
            Me.btnBrowseIconFile.Size = New System.Drawing.Size(107, 21)
            Me.btnBrowseIconFile.TabIndex = 14
            Me.btnBrowseIconFile.TextAreaPadding = New System.Windows.Forms.Padding(0)
            Me.btnBrowseIconFile.TextStringID = 63
            Me.btnBrowseIconFile.TextWithColon = False
            Me.btnBrowseIconFile.Title = Nothing
            Me.btnBrowseIconFile.TitleColor = System.Drawing.SystemColors.WindowText
            Me.btnBrowseIconFile.vr = vr
            '
            'BxFileAssociationItemControl
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.btnBrowseIconFile)
            Me.Controls.Add(Me.BxLabel1)
            Me.Controls.Add(Me.picIconImage)
            Me.Controls.Add(Me.chkAssociateFileEnabled)
            Me.Name = "BxFileAssociationItemControl"
            Me.Size = New System.Drawing.Size(398, 65)
            CType(Me.picIconImage, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
        Private WithEvents chkAssociateFileEnabled As Bridalio.Windows.Forms.BxCheckBox
        Friend WithEvents picIconImage As System.Windows.Forms.PictureBox
        Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
        Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
        Friend WithEvents btnBrowseIconFile As Bridalio.Windows.Forms.BxGdiButton
    End Class
End Namespace
