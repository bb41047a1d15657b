Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DiffControl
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DiffControl))
        Me.BxBinaryDocument1 = New Bridalio.Shared.BXIO.BxBinaryDocument()
        Me.BxBinaryDocument2 = New Bridalio.Shared.BXIO.BxBinaryDocument()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.B_JumpFirst = New System.Windows.Forms.ToolStripButton()
        Me.B_JumpBack = New System.Windows.Forms.ToolStripButton()
        Me.B_JumpNext = New System.Windows.Forms.ToolStripButton()
        Me.B_JumpLast = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.L_Position = New System.Windows.Forms.ToolStripLabel()
        Me.GroupBox1 = New Bridalio.Windows.Forms.BxGroupBox()
        Me.HexEditor1_Expected = New Bridalio.Windows.Forms.BxHexeditor()
        Me.GroupBox2 = New Bridalio.Windows.Forms.BxGroupBox()
        Me.HexEditor2_Read = New Bridalio.Windows.Forms.BxHexeditor()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.L_Differences = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.L_Address = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TimerMove = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BxBinaryDocument1
        '
        Me.BxBinaryDocument1.Position = CType(0, Long)
        '
        'BxBinaryDocument2
        '
        Me.BxBinaryDocument2.Position = CType(0, Long)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.B_JumpFirst, Me.B_JumpBack, Me.B_JumpNext, Me.B_JumpLast, Me.ToolStripSeparator1, Me.L_Position})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(665, 25)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'B_JumpFirst
        '
        Me.B_JumpFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.B_JumpFirst.Image = CType(resources.GetObject("B_JumpFirst.Image"), System.Drawing.Image)
        Me.B_JumpFirst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.B_JumpFirst.Name = "B_JumpFirst"
        Me.B_JumpFirst.Size = New System.Drawing.Size(23, 22)
        '
        'B_JumpBack
        '
        Me.B_JumpBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.B_JumpBack.Image = CType(resources.GetObject("B_JumpBack.Image"), System.Drawing.Image)
        Me.B_JumpBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.B_JumpBack.Name = "B_JumpBack"
        Me.B_JumpBack.Size = New System.Drawing.Size(23, 22)
        '
        'B_JumpNext
        '
        Me.B_JumpNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.B_JumpNext.Image = CType(resources.GetObject("B_JumpNext.Image"), System.Drawing.Image)
        Me.B_JumpNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.B_JumpNext.Name = "B_JumpNext"
        Me.B_JumpNext.Size = New System.Drawing.Size(23, 22)
        '
        'B_JumpLast
        '
        Me.B_JumpLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.B_JumpLast.Image = CType(resources.GetObject("B_JumpLast.Image"), System.Drawing.Image)
        Me.B_JumpLast.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.B_JumpLast.Name = "B_JumpLast"
        Me.B_JumpLast.Size = New System.Drawing.Size(23, 22)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'L_Position
        '
        Me.L_Position.Name = "L_Position"
        Me.L_Position.Size = New System.Drawing.Size(24, 22)
        Me.L_Position.Text = "0/0"
        Me.L_Position.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GroupBox1.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox1.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.LineOnly
        Me.GroupBox1.Controls.Add(Me.HexEditor1_Expected)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(665, 254)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Erwartete Daten:"
        Me.GroupBox1.TextStringID = 317
        Me.GroupBox1.TextWithColon = True
        '
        'HexEditor1_Expected
        '
        Me.HexEditor1_Expected.AllowBitEditor = True
        Me.HexEditor1_Expected.BackColor = System.Drawing.SystemColors.Window
        Me.HexEditor1_Expected.ByteOrder = Bridalio.Shared.BxTypes.BxByteOrder.BigEndian
        Me.HexEditor1_Expected.Cursor = System.Windows.Forms.Cursors.Default
        Me.HexEditor1_Expected.DisplayAddressesAsHexnumbers = True
        Me.HexEditor1_Expected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HexEditor1_Expected.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HexEditor1_Expected.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.HexEditor1_Expected.LeftEditorType = Bridalio.Windows.Forms.UIViewType.ByteEdit
        Me.HexEditor1_Expected.Location = New System.Drawing.Point(3, 16)
        Me.HexEditor1_Expected.MaximumBarValue = CType(255, ULong)
        Me.HexEditor1_Expected.MinimumBarValue = CType(0, ULong)
        Me.HexEditor1_Expected.Mode = Bridalio.Windows.Forms.HexeditorMode.Normal
        Me.HexEditor1_Expected.ModificationBackcolor = System.Drawing.Color.Transparent
        Me.HexEditor1_Expected.ModificationForecolor = System.Drawing.Color.DarkRed
        Me.HexEditor1_Expected.Name = "HexEditor1_Expected"
        Me.HexEditor1_Expected.PaintContentAreas = False
        Me.HexEditor1_Expected.Readonly = True
        Me.HexEditor1_Expected.RightEditorType = Bridalio.Windows.Forms.UIViewType.TextByte
        Me.HexEditor1_Expected.SelectedText = ""
        Me.HexEditor1_Expected.ShowLeadingZeros = True
        Me.HexEditor1_Expected.ShowOffsetInsteadOfAddresses = False
        Me.HexEditor1_Expected.Size = New System.Drawing.Size(659, 235)
        Me.HexEditor1_Expected.TabIndex = 1
        Me.HexEditor1_Expected.Text = ""
        Me.HexEditor1_Expected.TopLine = CType(0, Long)
        Me.HexEditor1_Expected.WordsPerLine = 16
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GroupBox2.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox2.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.LineOnly
        Me.GroupBox2.Controls.Add(Me.HexEditor2_Read)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(665, 257)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Chip Daten"
        Me.GroupBox2.TextStringID = 309
        Me.GroupBox2.TextWithColon = True
        '
        'HexEditor2_Read
        '
        Me.HexEditor2_Read.AllowBitEditor = True
        Me.HexEditor2_Read.BackColor = System.Drawing.SystemColors.Window
        Me.HexEditor2_Read.ByteOrder = Bridalio.Shared.BxTypes.BxByteOrder.BigEndian
        Me.HexEditor2_Read.Cursor = System.Windows.Forms.Cursors.Default
        Me.HexEditor2_Read.DisplayAddressesAsHexnumbers = True
        Me.HexEditor2_Read.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HexEditor2_Read.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HexEditor2_Read.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.HexEditor2_Read.LeftEditorType = Bridalio.Windows.Forms.UIViewType.ByteEdit
        Me.HexEditor2_Read.Location = New System.Drawing.Point(3, 16)
        Me.HexEditor2_Read.MaximumBarValue = CType(255, ULong)
        Me.HexEditor2_Read.MinimumBarValue = CType(0, ULong)
        Me.HexEditor2_Read.Mode = Bridalio.Windows.Forms.HexeditorMode.Normal
        Me.HexEditor2_Read.ModificationBackcolor = System.Drawing.Color.Transparent
        Me.HexEditor2_Read.ModificationForecolor = System.Drawing.Color.DarkRed
        Me.HexEditor2_Read.Name = "HexEditor2_Read"
        Me.HexEditor2_Read.PaintContentAreas = False
        Me.HexEditor2_Read.Readonly = True
        Me.HexEditor2_Read.RightEditorType = Bridalio.Windows.Forms.UIViewType.TextByte
        Me.HexEditor2_Read.SelectedText = ""
        Me.HexEditor2_Read.ShowLeadingZeros = True
        Me.HexEditor2_Read.ShowOffsetInsteadOfAddresses = False
        Me.HexEditor2_Read.Size = New System.Drawing.Size(659, 238)
        Me.HexEditor2_Read.TabIndex = 2
        Me.HexEditor2_Read.Text = ""
        Me.HexEditor2_Read.TopLine = CType(0, Long)
        Me.HexEditor2_Read.WordsPerLine = 16
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.L_Differences, Me.ToolStripStatusLabel2, Me.L_Address})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 540)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(665, 22)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(118, 17)
        Me.ToolStripStatusLabel1.Text = "Differences detected:"
        '
        'L_Differences
        '
        Me.L_Differences.Name = "L_Differences"
        Me.L_Differences.Size = New System.Drawing.Size(13, 17)
        Me.L_Differences.Text = "1"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(52, 17)
        Me.ToolStripStatusLabel2.Text = "Address:"
        '
        'L_Address
        '
        Me.L_Address.Name = "L_Address"
        Me.L_Address.Size = New System.Drawing.Size(13, 17)
        Me.L_Address.Text = "0"
        '
        'TimerMove
        '
        Me.TimerMove.Interval = 500
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel1MinSize = 50
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Panel2MinSize = 50
        Me.SplitContainer1.Size = New System.Drawing.Size(665, 515)
        Me.SplitContainer1.SplitterDistance = 254
        Me.SplitContainer1.TabIndex = 2
        '
        'DiffControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(665, 562)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DiffControl"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Difference visualization tool"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents B_JumpFirst As System.Windows.Forms.ToolStripButton
    Friend WithEvents B_JumpBack As System.Windows.Forms.ToolStripButton
    Friend WithEvents B_JumpNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents B_JumpLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GroupBox1 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents HexEditor1_Expected As Bridalio.Windows.Forms.BxHexeditor
    Friend WithEvents GroupBox2 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents HexEditor2_Read As Bridalio.Windows.Forms.BxHexeditor
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents L_Differences As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents L_Address As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents L_Position As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TimerMove As System.Windows.Forms.Timer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents BxBinaryDocument1 As Bridalio.Shared.BXIO.BxBinaryDocument
    Friend WithEvents BxBinaryDocument2 As Bridalio.Shared.BXIO.BxBinaryDocument
End Class
End Namespace
