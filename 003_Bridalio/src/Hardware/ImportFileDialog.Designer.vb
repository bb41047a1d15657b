Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportFileDialog
    Inherits Bridalio.Windows.Forms.BxCustomForm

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
        Me.Label1 = New Bridalio.Windows.Forms.BxLabel()
        Me.Label2 = New Bridalio.Windows.Forms.BxLabel()
        Me.numOffset = New Bridalio.Windows.Forms.BxNumberBox()
        Me.CloseBtn = New Bridalio.Windows.Forms.BxGdiButton()
        Me.OKBtn = New Bridalio.Windows.Forms.BxGdiButton()
        Me.BxFileChooser1 = New Bridalio.Windows.Forms.BxFileChooser()
        Me.BxPanel1 = New Bridalio.Windows.Forms.BxPanel()
        Me.BxPanel2 = New Bridalio.Windows.Forms.BxPanel()
        Me.BxPanel1.SuspendLayout()
        Me.BxPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.SkipEvents = False
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Datei: "
        Me.Label1.TextStringID = 318
        Me.Label1.TextWithColon = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(9, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 13)
        Me.Label2.SkipEvents = False
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Mit Offset einladen:"
        Me.Label2.TextStringID = 332
        '
        'numOffset
        '
        Me.numOffset.AbsolutMinimum = CType(0, ULong)
        Me.numOffset.AllowedBases = CType((Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal), Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.numOffset.AllowMinus = False
        Me.numOffset.BackColor = System.Drawing.SystemColors.Window
        Me.numOffset.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.numOffset.Location = New System.Drawing.Point(12, 65)
        Me.numOffset.Maximum = CType(2147483647, ULong)
        Me.numOffset.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.numOffset.MinimumIsNegative = False
        Me.numOffset.MinimumSize = New System.Drawing.Size(100, 20)
        Me.numOffset.Name = "numOffset"
        Me.numOffset.NumberText = "0"
        Me.numOffset.SelectionLength = 0
        Me.numOffset.SelectionStart = 0
        Me.numOffset.Size = New System.Drawing.Size(248, 20)
        Me.numOffset.TabIndex = 67
        Me.numOffset.Value = CType(0, ULong)
        '
        'CloseBtn
        '
        Me.CloseBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseBtn.BackColor = System.Drawing.Color.Transparent
        Me.CloseBtn.DialogResult = System.Windows.Forms.DialogResult.None
        Me.CloseBtn.FakeEnabled = False
        Me.CloseBtn.Image = Nothing
        Me.CloseBtn.Location = New System.Drawing.Point(258, 13)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.RaiseClickedOnButtonClicked = False
        Me.CloseBtn.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.CloseBtn.Size = New System.Drawing.Size(107, 30)
        Me.CloseBtn.TabIndex = 191
        Me.CloseBtn.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.CloseBtn.TextStringID = 303
        Me.CloseBtn.TextWithColon = False
        Me.CloseBtn.Title = Nothing
        Me.CloseBtn.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'OKBtn
        '
        Me.OKBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKBtn.BackColor = System.Drawing.Color.Transparent
        Me.OKBtn.DialogResult = System.Windows.Forms.DialogResult.None
        Me.OKBtn.FakeEnabled = False
        Me.OKBtn.Image = Nothing
        Me.OKBtn.Location = New System.Drawing.Point(145, 13)
        Me.OKBtn.Name = "OKBtn"
        Me.OKBtn.RaiseClickedOnButtonClicked = False
        Me.OKBtn.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.OKBtn.Size = New System.Drawing.Size(107, 30)
        Me.OKBtn.TabIndex = 190
        Me.OKBtn.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.OKBtn.TextStringID = 112
        Me.OKBtn.TextWithColon = False
        Me.OKBtn.Title = Nothing
        Me.OKBtn.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'BxFileChooser1
        '
        Me.BxFileChooser1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxFileChooser1.CheckFileExists = False
        Me.BxFileChooser1.InitialDirectory = Nothing
        Me.BxFileChooser1.Location = New System.Drawing.Point(12, 24)
        Me.BxFileChooser1.Name = "BxFileChooser1"
        Me.BxFileChooser1.SelectedPath = ""
        Me.BxFileChooser1.Size = New System.Drawing.Size(353, 21)
        Me.BxFileChooser1.Style = Bridalio.Windows.Forms.BxFileChooserStyle.ChooseFile
        Me.BxFileChooser1.TabIndex = 192
        '
        'BxPanel1
        '
        Me.BxPanel1.Controls.Add(Me.CloseBtn)
        Me.BxPanel1.Controls.Add(Me.OKBtn)
        Me.BxPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BxPanel1.Location = New System.Drawing.Point(0, 115)
        Me.BxPanel1.Name = "BxPanel1"
        Me.BxPanel1.PaintBackgroundGradient = False
        Me.BxPanel1.PaintTopBorder = True
        Me.BxPanel1.Size = New System.Drawing.Size(377, 55)
        Me.BxPanel1.TabIndex = 193
        '
        'BxPanel2
        '
        Me.BxPanel2.BackColor = System.Drawing.Color.White
        Me.BxPanel2.Controls.Add(Me.BxFileChooser1)
        Me.BxPanel2.Controls.Add(Me.numOffset)
        Me.BxPanel2.Controls.Add(Me.Label2)
        Me.BxPanel2.Controls.Add(Me.Label1)
        Me.BxPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BxPanel2.Location = New System.Drawing.Point(0, 0)
        Me.BxPanel2.Name = "BxPanel2"
        Me.BxPanel2.PaintBackgroundGradient = False
        Me.BxPanel2.PaintTopBorder = False
        Me.BxPanel2.Size = New System.Drawing.Size(377, 115)
        Me.BxPanel2.TabIndex = 194
        '
        'ImportFileDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(377, 170)
        Me.Controls.Add(Me.BxPanel2)
        Me.Controls.Add(Me.BxPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImportFileDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Import File"
        Me.BxPanel1.ResumeLayout(False)
        Me.BxPanel2.ResumeLayout(False)
        Me.BxPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents Label2 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents numOffset As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents CloseBtn As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents OKBtn As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents BxFileChooser1 As Bridalio.Windows.Forms.BxFileChooser
    Friend WithEvents BxPanel1 As Bridalio.Windows.Forms.BxPanel
    Friend WithEvents BxPanel2 As Bridalio.Windows.Forms.BxPanel
End Class
End Namespace
