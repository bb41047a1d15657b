Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChooseAutodetectChipVariant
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
        Me.L_AutoDetectChoice = New Bridalio.Windows.Forms.BxLabel
        Me.L_Chiplist = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.CloseBtn = New Bridalio.Windows.Forms.BxGdiButton
        Me.OKBtn = New Bridalio.Windows.Forms.BxGdiButton
        Me.BxPanel1 = New Bridalio.Windows.Forms.BxPanel
        Me.BxPanel2 = New Bridalio.Windows.Forms.BxPanel
        Me.BxPanel1.SuspendLayout()
        Me.BxPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'L_AutoDetectChoice
        '
        Me.L_AutoDetectChoice.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_AutoDetectChoice.BackColor = System.Drawing.Color.Transparent
        Me.L_AutoDetectChoice.Location = New System.Drawing.Point(8, 5)
        Me.L_AutoDetectChoice.Name = "L_AutoDetectChoice"
        Me.L_AutoDetectChoice.Size = New System.Drawing.Size(373, 56)
        Me.L_AutoDetectChoice.SkipEvents = False
        Me.L_AutoDetectChoice.TabIndex = 0
        Me.L_AutoDetectChoice.Text = "Die erkannte Chip Signatur passt zu mehreren Chips bzw. Chipvarianten der Datenba" & _
            "nk. Bitte wählen Sie die passende Variante aus:"
        Me.L_AutoDetectChoice.TextStringID = 306
        '
        'L_Chiplist
        '
        Me.L_Chiplist.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.L_Chiplist.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.L_Chiplist.FullRowSelect = True
        Me.L_Chiplist.GridLines = True
        Me.L_Chiplist.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.L_Chiplist.Location = New System.Drawing.Point(8, 64)
        Me.L_Chiplist.MultiSelect = False
        Me.L_Chiplist.Name = "L_Chiplist"
        Me.L_Chiplist.Size = New System.Drawing.Size(373, 243)
        Me.L_Chiplist.TabIndex = 5
        Me.L_Chiplist.UseCompatibleStateImageBehavior = False
        Me.L_Chiplist.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Manufacturer"
        Me.ColumnHeader1.Width = 110
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Chip"
        Me.ColumnHeader2.Width = 100
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Variant"
        Me.ColumnHeader3.Width = 110
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Pins"
        Me.ColumnHeader4.Width = 45
        '
        'CloseBtn
        '
        Me.CloseBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseBtn.BackColor = System.Drawing.Color.Transparent
        Me.CloseBtn.DialogResult = System.Windows.Forms.DialogResult.None
        Me.CloseBtn.FakeEnabled = False
        Me.CloseBtn.Image = Nothing
        Me.CloseBtn.Location = New System.Drawing.Point(274, 13)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.CloseBtn.Size = New System.Drawing.Size(107, 30)
        Me.CloseBtn.TabIndex = 189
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
        Me.OKBtn.Location = New System.Drawing.Point(161, 13)
        Me.OKBtn.Name = "OKBtn"
        Me.OKBtn.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.OKBtn.Size = New System.Drawing.Size(107, 30)
        Me.OKBtn.TabIndex = 188
        Me.OKBtn.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.OKBtn.TextStringID = 148
        Me.OKBtn.TextWithColon = False
        Me.OKBtn.Title = Nothing
        Me.OKBtn.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'BxPanel1
        '
        Me.BxPanel1.Controls.Add(Me.CloseBtn)
        Me.BxPanel1.Controls.Add(Me.OKBtn)
        Me.BxPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BxPanel1.Location = New System.Drawing.Point(0, 313)
        Me.BxPanel1.Name = "BxPanel1"
        Me.BxPanel1.PaintBackgroundGradient = False
        Me.BxPanel1.PaintTopBorder = True
        Me.BxPanel1.Size = New System.Drawing.Size(393, 55)
        Me.BxPanel1.TabIndex = 190
        '
        'BxPanel2
        '
        Me.BxPanel2.BackColor = System.Drawing.Color.White
        Me.BxPanel2.Controls.Add(Me.L_AutoDetectChoice)
        Me.BxPanel2.Controls.Add(Me.L_Chiplist)
        Me.BxPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BxPanel2.Location = New System.Drawing.Point(0, 0)
        Me.BxPanel2.Name = "BxPanel2"
        Me.BxPanel2.PaintBackgroundGradient = False
        Me.BxPanel2.PaintTopBorder = False
        Me.BxPanel2.Size = New System.Drawing.Size(393, 313)
        Me.BxPanel2.TabIndex = 191
        '
        'ChooseAutodetectChipVariant
        '
        Me.AcceptButton = Me.OKBtn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseBtn
        Me.ClientSize = New System.Drawing.Size(393, 368)
        Me.Controls.Add(Me.BxPanel2)
        Me.Controls.Add(Me.BxPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChooseAutodetectChipVariant"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Chip auto identify"
        Me.BxPanel1.ResumeLayout(False)
        Me.BxPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents L_AutoDetectChoice As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents L_Chiplist As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CloseBtn As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents OKBtn As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents BxPanel1 As Bridalio.Windows.Forms.BxPanel
    Friend WithEvents BxPanel2 As Bridalio.Windows.Forms.BxPanel
End Class
End Namespace
