Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxSplashscreen
    Inherits System.Windows.Forms.Form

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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxSplashscreen))
        Me.FadeTimer = New System.Windows.Forms.Timer(Me.components)
        Me.panelFooter = New System.Windows.Forms.Panel
        Me.LblStatus = New System.Windows.Forms.Label
        Me.ProductHeader = New Bridalio.Windows.Forms.BxProductBackground
        Me.lblProductInfo = New Bridalio.Windows.Forms.BxLabel
        Me.picProduct = New System.Windows.Forms.PictureBox
        Me.LblInfoText = New Bridalio.Windows.Forms.BxLabel
        Me.mProgressbar = New Bridalio.Windows.Forms.BxSplashscreenProgressbar
        Me.TopHeader = New Bridalio.Windows.Forms.BxHeader
        Me.panelFooter.SuspendLayout()
        Me.ProductHeader.SuspendLayout()
        CType(Me.picProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FadeTimer
        '
        Me.FadeTimer.Enabled = True
        Me.FadeTimer.Interval = 15
        '
        'panelFooter
        '
        Me.panelFooter.BackgroundImage = CType(resources.GetObject("panelFooter.BackgroundImage"), System.Drawing.Image)
        Me.panelFooter.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.panelFooter.Controls.Add(Me.LblStatus)
        Me.panelFooter.Location = New System.Drawing.Point(1, 299)
        Me.panelFooter.Name = "panelFooter"
        Me.panelFooter.Size = New System.Drawing.Size(528, 20)
        Me.panelFooter.TabIndex = 5
        '
        'LblStatus
        '
        Me.LblStatus.AutoSize = True
        Me.LblStatus.BackColor = System.Drawing.Color.Transparent
        Me.LblStatus.Location = New System.Drawing.Point(6, 3)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(16, 13)
        Me.LblStatus.TabIndex = 0
        Me.LblStatus.Text = "..."
        '
        'ProductHeader
        '
        Me.ProductHeader.BackColor = System.Drawing.SystemColors.Control
        Me.ProductHeader.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ProductHeader.Controls.Add(Me.lblProductInfo)
        Me.ProductHeader.Controls.Add(Me.picProduct)
        Me.ProductHeader.Controls.Add(Me.LblInfoText)
        Me.ProductHeader.Controls.Add(Me.mProgressbar)
        Me.ProductHeader.Location = New System.Drawing.Point(0, 31)
        Me.ProductHeader.Name = "ProductHeader"
        Me.ProductHeader.Product = Bridalio.Windows.Forms.BxProducts.ProgStudio
        Me.ProductHeader.Size = New System.Drawing.Size(530, 268)
        Me.ProductHeader.TabIndex = 4
        '
        'lblProductInfo
        '
        Me.lblProductInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblProductInfo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblProductInfo.Location = New System.Drawing.Point(12, 99)
        Me.lblProductInfo.Name = "lblProductInfo"
        Me.lblProductInfo.Size = New System.Drawing.Size(300, 142)
        Me.lblProductInfo.SkipEvents = False
        Me.lblProductInfo.TabIndex = 7
        Me.lblProductInfo.Text = "{0}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Dieses Produkt ist " & _
            "lizenziert für:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "{1}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "{2}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "{3}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alle Rechte vorb" & _
            "ehalten"
        Me.lblProductInfo.TextStringID = 943
        '
        'picProduct
        '
        Me.picProduct.BackColor = System.Drawing.Color.Transparent
        Me.picProduct.Image = My.Resources.Resources.Gears
        Me.picProduct.Location = New System.Drawing.Point(255, 45)
        Me.picProduct.Name = "picProduct"
        Me.picProduct.Size = New System.Drawing.Size(274, 200)
        Me.picProduct.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picProduct.TabIndex = 10
        Me.picProduct.TabStop = False
        '
        'LblInfoText
        '
        Me.LblInfoText.BackColor = System.Drawing.Color.Transparent
        Me.LblInfoText.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInfoText.ForeColor = System.Drawing.Color.Gray
        Me.LblInfoText.Location = New System.Drawing.Point(222, 254)
        Me.LblInfoText.Name = "LblInfoText"
        Me.LblInfoText.Size = New System.Drawing.Size(308, 13)
        Me.LblInfoText.SkipEvents = False
        Me.LblInfoText.TabIndex = 8
        Me.LblInfoText.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mProgressbar
        '
        Me.mProgressbar.BackColor = System.Drawing.Color.Black
        Me.mProgressbar.ForeColor = System.Drawing.Color.White
        Me.mProgressbar.Location = New System.Drawing.Point(0, 244)
        Me.mProgressbar.Name = "mProgressbar"
        Me.mProgressbar.Progress = 0
        Me.mProgressbar.Size = New System.Drawing.Size(530, 10)
        Me.mProgressbar.TabIndex = 9
        '
        'TopHeader
        '
        Me.TopHeader.BackColor = System.Drawing.SystemColors.Control
        Me.TopHeader.Location = New System.Drawing.Point(0, 0)
        Me.TopHeader.Name = "TopHeader"
        Me.TopHeader.Size = New System.Drawing.Size(530, 34)
        Me.TopHeader.TabIndex = 3
        '
        'BxSplashscreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(530, 320)
        Me.Controls.Add(Me.panelFooter)
        Me.Controls.Add(Me.ProductHeader)
        Me.Controls.Add(Me.TopHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "BxSplashscreen"
        Me.Opacity = 0
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.panelFooter.ResumeLayout(False)
        Me.panelFooter.PerformLayout()
        Me.ProductHeader.ResumeLayout(False)
        Me.ProductHeader.PerformLayout()
        CType(Me.picProduct, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents panelFooter As System.Windows.Forms.Panel
    Private WithEvents ProductHeader As BxProductBackground
    Friend WithEvents FadeTimer As System.Windows.Forms.Timer
    Friend WithEvents LblStatus As System.Windows.Forms.Label
    Friend WithEvents TopHeader As BxHeader
    Friend WithEvents lblProductInfo As BxLabel
    Friend WithEvents mProgressbar As BxSplashscreenProgressbar
    Friend WithEvents picProduct As System.Windows.Forms.PictureBox
    Private WithEvents LblInfoText As BxLabel
End Class
End Namespace
