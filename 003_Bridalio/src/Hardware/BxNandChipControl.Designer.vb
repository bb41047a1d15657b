Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxNandChipControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.cboInvalidBlockManagement = New System.Windows.Forms.ComboBox()
        Me.cboSpareAreaUsage = New System.Windows.Forms.ComboBox()
        Me.lblAllowedInvalidBlocks = New Bridalio.Windows.Forms.BxLabel()
        Me.numAllowedNumberOfInvalidBlocksInDevice = New Bridalio.Windows.Forms.BxNumberBox()
        Me.chkCheckForMaxInvalidBlocksInDevice = New Bridalio.Windows.Forms.BxCheckBox()
        Me.lblUserArea = New Bridalio.Windows.Forms.BxLabel()
        Me.numUserAreaNumberOfBlocks = New Bridalio.Windows.Forms.BxNumberBox()
        Me.numUserAreaStartBlock = New Bridalio.Windows.Forms.BxNumberBox()
        Me.BxLabel5 = New Bridalio.Windows.Forms.BxLabel()
        Me.BxLabel4 = New Bridalio.Windows.Forms.BxLabel()
        Me.numRequiredValidBlockAreaNumberOfBlocks = New Bridalio.Windows.Forms.BxNumberBox()
        Me.numRequiredValidBlockAreaStartBlock = New Bridalio.Windows.Forms.BxNumberBox()
        Me.chkCheckForRequiredValidBlockArea = New Bridalio.Windows.Forms.BxCheckBox()
        Me.numAllowedNumberOfInvalidBlocksInUserArea = New Bridalio.Windows.Forms.BxNumberBox()
        Me.chkCheckForMaxInvalidBlocksInUserArea = New Bridalio.Windows.Forms.BxCheckBox()
        Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel()
        Me.lblBufferLastAddress = New Bridalio.Windows.Forms.BxLabel()
        Me.SuspendLayout()
        '
        'cboInvalidBlockManagement
        '
        Me.cboInvalidBlockManagement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInvalidBlockManagement.FormattingEnabled = True
        Me.cboInvalidBlockManagement.Location = New System.Drawing.Point(323, 3)
        Me.cboInvalidBlockManagement.Name = "cboInvalidBlockManagement"
        Me.cboInvalidBlockManagement.Size = New System.Drawing.Size(229, 21)
        Me.cboInvalidBlockManagement.TabIndex = 1
        '
        'cboSpareAreaUsage
        '
        Me.cboSpareAreaUsage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSpareAreaUsage.FormattingEnabled = True
        Me.cboSpareAreaUsage.Location = New System.Drawing.Point(323, 30)
        Me.cboSpareAreaUsage.Name = "cboSpareAreaUsage"
        Me.cboSpareAreaUsage.Size = New System.Drawing.Size(229, 21)
        Me.cboSpareAreaUsage.TabIndex = 2
        '
        'lblAllowedInvalidBlocks
        '
        Me.lblAllowedInvalidBlocks.AutoSize = True
        Me.lblAllowedInvalidBlocks.Location = New System.Drawing.Point(437, 142)
        Me.lblAllowedInvalidBlocks.Name = "lblAllowedInvalidBlocks"
        Me.lblAllowedInvalidBlocks.Size = New System.Drawing.Size(93, 13)
        Me.lblAllowedInvalidBlocks.SkipEvents = False
        Me.lblAllowedInvalidBlocks.TabIndex = 49
        Me.lblAllowedInvalidBlocks.Tag = ""
        Me.lblAllowedInvalidBlocks.Text = "Anzahl der Blöcke"
        Me.lblAllowedInvalidBlocks.TextStringID = 1798
        '
        'numAllowedNumberOfInvalidBlocksInDevice
        '
        Me.numAllowedNumberOfInvalidBlocksInDevice.AbsolutMinimum = CType(0UL, ULong)
        Me.numAllowedNumberOfInvalidBlocksInDevice.AllowedBases = CType((Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal), Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.numAllowedNumberOfInvalidBlocksInDevice.AllowMinus = False
        Me.numAllowedNumberOfInvalidBlocksInDevice.BackColor = System.Drawing.SystemColors.Window
        Me.numAllowedNumberOfInvalidBlocksInDevice.CurrentBase = Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal
        Me.numAllowedNumberOfInvalidBlocksInDevice.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.numAllowedNumberOfInvalidBlocksInDevice.IntegerValue = 0
        Me.numAllowedNumberOfInvalidBlocksInDevice.Location = New System.Drawing.Point(439, 184)
        Me.numAllowedNumberOfInvalidBlocksInDevice.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.numAllowedNumberOfInvalidBlocksInDevice.Minimum = 0L
        Me.numAllowedNumberOfInvalidBlocksInDevice.MinimumIsNegative = False
        Me.numAllowedNumberOfInvalidBlocksInDevice.MinimumSize = New System.Drawing.Size(100, 20)
        Me.numAllowedNumberOfInvalidBlocksInDevice.Name = "numAllowedNumberOfInvalidBlocksInDevice"
        Me.numAllowedNumberOfInvalidBlocksInDevice.NumberText = "0"
        Me.numAllowedNumberOfInvalidBlocksInDevice.SelectionLength = 0
        Me.numAllowedNumberOfInvalidBlocksInDevice.SelectionStart = 0
        Me.numAllowedNumberOfInvalidBlocksInDevice.Size = New System.Drawing.Size(113, 20)
        Me.numAllowedNumberOfInvalidBlocksInDevice.TabIndex = 8
        Me.numAllowedNumberOfInvalidBlocksInDevice.Value = CType(0UL, ULong)
        '
        'chkCheckForMaxInvalidBlocksInDevice
        '
        Me.chkCheckForMaxInvalidBlocksInDevice.AutoSize = True
        Me.chkCheckForMaxInvalidBlocksInDevice.Location = New System.Drawing.Point(11, 186)
        Me.chkCheckForMaxInvalidBlocksInDevice.Name = "chkCheckForMaxInvalidBlocksInDevice"
        Me.chkCheckForMaxInvalidBlocksInDevice.Size = New System.Drawing.Size(367, 17)
        Me.chkCheckForMaxInvalidBlocksInDevice.TabIndex = 47
        Me.chkCheckForMaxInvalidBlocksInDevice.Text = "Die max. erlaubte Anzahl von ungültigen Blöcken für den Chip festlegen:"
        Me.chkCheckForMaxInvalidBlocksInDevice.TextStringID = 1800
        Me.chkCheckForMaxInvalidBlocksInDevice.UseVisualStyleBackColor = True
        '
        'lblUserArea
        '
        Me.lblUserArea.AutoSize = True
        Me.lblUserArea.Location = New System.Drawing.Point(8, 86)
        Me.lblUserArea.Name = "lblUserArea"
        Me.lblUserArea.Size = New System.Drawing.Size(84, 13)
        Me.lblUserArea.SkipEvents = False
        Me.lblUserArea.TabIndex = 45
        Me.lblUserArea.Tag = ""
        Me.lblUserArea.Text = "Benutzerbereich"
        Me.lblUserArea.TextStringID = 1795
        '
        'numUserAreaNumberOfBlocks
        '
        Me.numUserAreaNumberOfBlocks.AbsolutMinimum = CType(0UL, ULong)
        Me.numUserAreaNumberOfBlocks.AllowedBases = CType((Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal), Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.numUserAreaNumberOfBlocks.AllowMinus = False
        Me.numUserAreaNumberOfBlocks.BackColor = System.Drawing.SystemColors.Window
        Me.numUserAreaNumberOfBlocks.CurrentBase = Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal
        Me.numUserAreaNumberOfBlocks.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.numUserAreaNumberOfBlocks.IntegerValue = 0
        Me.numUserAreaNumberOfBlocks.Location = New System.Drawing.Point(439, 82)
        Me.numUserAreaNumberOfBlocks.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.numUserAreaNumberOfBlocks.Minimum = 0L
        Me.numUserAreaNumberOfBlocks.MinimumIsNegative = False
        Me.numUserAreaNumberOfBlocks.MinimumSize = New System.Drawing.Size(100, 20)
        Me.numUserAreaNumberOfBlocks.Name = "numUserAreaNumberOfBlocks"
        Me.numUserAreaNumberOfBlocks.NumberText = "0"
        Me.numUserAreaNumberOfBlocks.SelectionLength = 0
        Me.numUserAreaNumberOfBlocks.SelectionStart = 0
        Me.numUserAreaNumberOfBlocks.Size = New System.Drawing.Size(113, 20)
        Me.numUserAreaNumberOfBlocks.TabIndex = 4
        Me.numUserAreaNumberOfBlocks.Value = CType(0UL, ULong)
        '
        'numUserAreaStartBlock
        '
        Me.numUserAreaStartBlock.AbsolutMinimum = CType(0UL, ULong)
        Me.numUserAreaStartBlock.AllowedBases = CType((Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal), Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.numUserAreaStartBlock.AllowMinus = False
        Me.numUserAreaStartBlock.BackColor = System.Drawing.SystemColors.Window
        Me.numUserAreaStartBlock.CurrentBase = Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal
        Me.numUserAreaStartBlock.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.numUserAreaStartBlock.IntegerValue = 0
        Me.numUserAreaStartBlock.Location = New System.Drawing.Point(323, 82)
        Me.numUserAreaStartBlock.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.numUserAreaStartBlock.Minimum = 0L
        Me.numUserAreaStartBlock.MinimumIsNegative = False
        Me.numUserAreaStartBlock.MinimumSize = New System.Drawing.Size(100, 20)
        Me.numUserAreaStartBlock.Name = "numUserAreaStartBlock"
        Me.numUserAreaStartBlock.NumberText = "0"
        Me.numUserAreaStartBlock.SelectionLength = 0
        Me.numUserAreaStartBlock.SelectionStart = 0
        Me.numUserAreaStartBlock.Size = New System.Drawing.Size(113, 20)
        Me.numUserAreaStartBlock.TabIndex = 3
        Me.numUserAreaStartBlock.Value = CType(0UL, ULong)
        '
        'BxLabel5
        '
        Me.BxLabel5.AutoSize = True
        Me.BxLabel5.Location = New System.Drawing.Point(437, 66)
        Me.BxLabel5.Name = "BxLabel5"
        Me.BxLabel5.Size = New System.Drawing.Size(93, 13)
        Me.BxLabel5.SkipEvents = False
        Me.BxLabel5.TabIndex = 42
        Me.BxLabel5.Tag = ""
        Me.BxLabel5.Text = "Anzahl der Blöcke"
        Me.BxLabel5.TextStringID = 1798
        '
        'BxLabel4
        '
        Me.BxLabel4.AutoSize = True
        Me.BxLabel4.Location = New System.Drawing.Point(320, 66)
        Me.BxLabel4.Name = "BxLabel4"
        Me.BxLabel4.Size = New System.Drawing.Size(59, 13)
        Me.BxLabel4.SkipEvents = False
        Me.BxLabel4.TabIndex = 41
        Me.BxLabel4.Tag = ""
        Me.BxLabel4.Text = "Start Block"
        Me.BxLabel4.TextStringID = 1794
        '
        'numRequiredValidBlockAreaNumberOfBlocks
        '
        Me.numRequiredValidBlockAreaNumberOfBlocks.AbsolutMinimum = CType(0UL, ULong)
        Me.numRequiredValidBlockAreaNumberOfBlocks.AllowedBases = CType((Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal), Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.numRequiredValidBlockAreaNumberOfBlocks.AllowMinus = False
        Me.numRequiredValidBlockAreaNumberOfBlocks.BackColor = System.Drawing.SystemColors.Window
        Me.numRequiredValidBlockAreaNumberOfBlocks.CurrentBase = Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal
        Me.numRequiredValidBlockAreaNumberOfBlocks.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.numRequiredValidBlockAreaNumberOfBlocks.IntegerValue = 0
        Me.numRequiredValidBlockAreaNumberOfBlocks.Location = New System.Drawing.Point(439, 108)
        Me.numRequiredValidBlockAreaNumberOfBlocks.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.numRequiredValidBlockAreaNumberOfBlocks.Minimum = 0L
        Me.numRequiredValidBlockAreaNumberOfBlocks.MinimumIsNegative = False
        Me.numRequiredValidBlockAreaNumberOfBlocks.MinimumSize = New System.Drawing.Size(100, 20)
        Me.numRequiredValidBlockAreaNumberOfBlocks.Name = "numRequiredValidBlockAreaNumberOfBlocks"
        Me.numRequiredValidBlockAreaNumberOfBlocks.NumberText = "0"
        Me.numRequiredValidBlockAreaNumberOfBlocks.SelectionLength = 0
        Me.numRequiredValidBlockAreaNumberOfBlocks.SelectionStart = 0
        Me.numRequiredValidBlockAreaNumberOfBlocks.Size = New System.Drawing.Size(113, 20)
        Me.numRequiredValidBlockAreaNumberOfBlocks.TabIndex = 6
        Me.numRequiredValidBlockAreaNumberOfBlocks.Value = CType(0UL, ULong)
        '
        'numRequiredValidBlockAreaStartBlock
        '
        Me.numRequiredValidBlockAreaStartBlock.AbsolutMinimum = CType(0UL, ULong)
        Me.numRequiredValidBlockAreaStartBlock.AllowedBases = CType((Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal), Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.numRequiredValidBlockAreaStartBlock.AllowMinus = False
        Me.numRequiredValidBlockAreaStartBlock.BackColor = System.Drawing.SystemColors.Window
        Me.numRequiredValidBlockAreaStartBlock.CurrentBase = Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal
        Me.numRequiredValidBlockAreaStartBlock.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.numRequiredValidBlockAreaStartBlock.IntegerValue = 0
        Me.numRequiredValidBlockAreaStartBlock.Location = New System.Drawing.Point(323, 108)
        Me.numRequiredValidBlockAreaStartBlock.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.numRequiredValidBlockAreaStartBlock.Minimum = 0L
        Me.numRequiredValidBlockAreaStartBlock.MinimumIsNegative = False
        Me.numRequiredValidBlockAreaStartBlock.MinimumSize = New System.Drawing.Size(100, 20)
        Me.numRequiredValidBlockAreaStartBlock.Name = "numRequiredValidBlockAreaStartBlock"
        Me.numRequiredValidBlockAreaStartBlock.NumberText = "0"
        Me.numRequiredValidBlockAreaStartBlock.SelectionLength = 0
        Me.numRequiredValidBlockAreaStartBlock.SelectionStart = 0
        Me.numRequiredValidBlockAreaStartBlock.Size = New System.Drawing.Size(113, 20)
        Me.numRequiredValidBlockAreaStartBlock.TabIndex = 5
        Me.numRequiredValidBlockAreaStartBlock.Value = CType(0UL, ULong)
        '
        'chkCheckForRequiredValidBlockArea
        '
        Me.chkCheckForRequiredValidBlockArea.AutoSize = True
        Me.chkCheckForRequiredValidBlockArea.Location = New System.Drawing.Point(11, 110)
        Me.chkCheckForRequiredValidBlockArea.Name = "chkCheckForRequiredValidBlockArea"
        Me.chkCheckForRequiredValidBlockArea.Size = New System.Drawing.Size(189, 17)
        Me.chkCheckForRequiredValidBlockArea.TabIndex = 38
        Me.chkCheckForRequiredValidBlockArea.Text = "Folgender Bereich muss gültig sein"
        Me.chkCheckForRequiredValidBlockArea.TextStringID = 1796
        Me.chkCheckForRequiredValidBlockArea.UseVisualStyleBackColor = True
        '
        'numAllowedNumberOfInvalidBlocksInUserArea
        '
        Me.numAllowedNumberOfInvalidBlocksInUserArea.AbsolutMinimum = CType(0UL, ULong)
        Me.numAllowedNumberOfInvalidBlocksInUserArea.AllowedBases = CType((Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal), Bridalio.Windows.Forms.BxAllowedNumberBase)
        Me.numAllowedNumberOfInvalidBlocksInUserArea.AllowMinus = False
        Me.numAllowedNumberOfInvalidBlocksInUserArea.BackColor = System.Drawing.SystemColors.Window
        Me.numAllowedNumberOfInvalidBlocksInUserArea.CurrentBase = Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal
        Me.numAllowedNumberOfInvalidBlocksInUserArea.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.numAllowedNumberOfInvalidBlocksInUserArea.IntegerValue = 0
        Me.numAllowedNumberOfInvalidBlocksInUserArea.Location = New System.Drawing.Point(439, 158)
        Me.numAllowedNumberOfInvalidBlocksInUserArea.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.numAllowedNumberOfInvalidBlocksInUserArea.Minimum = 0L
        Me.numAllowedNumberOfInvalidBlocksInUserArea.MinimumIsNegative = False
        Me.numAllowedNumberOfInvalidBlocksInUserArea.MinimumSize = New System.Drawing.Size(100, 20)
        Me.numAllowedNumberOfInvalidBlocksInUserArea.Name = "numAllowedNumberOfInvalidBlocksInUserArea"
        Me.numAllowedNumberOfInvalidBlocksInUserArea.NumberText = "0"
        Me.numAllowedNumberOfInvalidBlocksInUserArea.SelectionLength = 0
        Me.numAllowedNumberOfInvalidBlocksInUserArea.SelectionStart = 0
        Me.numAllowedNumberOfInvalidBlocksInUserArea.Size = New System.Drawing.Size(113, 20)
        Me.numAllowedNumberOfInvalidBlocksInUserArea.TabIndex = 7
        Me.numAllowedNumberOfInvalidBlocksInUserArea.Value = CType(0UL, ULong)
        '
        'chkCheckForMaxInvalidBlocksInUserArea
        '
        Me.chkCheckForMaxInvalidBlocksInUserArea.AutoSize = True
        Me.chkCheckForMaxInvalidBlocksInUserArea.Location = New System.Drawing.Point(11, 160)
        Me.chkCheckForMaxInvalidBlocksInUserArea.Name = "chkCheckForMaxInvalidBlocksInUserArea"
        Me.chkCheckForMaxInvalidBlocksInUserArea.Size = New System.Drawing.Size(423, 17)
        Me.chkCheckForMaxInvalidBlocksInUserArea.TabIndex = 34
        Me.chkCheckForMaxInvalidBlocksInUserArea.Text = "Die max. erlaubte Anzahl von ungültigen Blöcken für den Benutzerbereich festlegen:"
        Me.chkCheckForMaxInvalidBlocksInUserArea.TextStringID = 1799
        Me.chkCheckForMaxInvalidBlocksInUserArea.UseVisualStyleBackColor = True
        '
        'BxLabel1
        '
        Me.BxLabel1.AutoSize = True
        Me.BxLabel1.Location = New System.Drawing.Point(8, 8)
        Me.BxLabel1.Name = "BxLabel1"
        Me.BxLabel1.Size = New System.Drawing.Size(179, 13)
        Me.BxLabel1.SkipEvents = False
        Me.BxLabel1.TabIndex = 28
        Me.BxLabel1.Tag = ""
        Me.BxLabel1.Text = "Behandlung von ungültigen Blöcken"
        Me.BxLabel1.TextStringID = 1793
        '
        'lblBufferLastAddress
        '
        Me.lblBufferLastAddress.AutoSize = True
        Me.lblBufferLastAddress.Location = New System.Drawing.Point(8, 35)
        Me.lblBufferLastAddress.Name = "lblBufferLastAddress"
        Me.lblBufferLastAddress.Size = New System.Drawing.Size(151, 13)
        Me.lblBufferLastAddress.SkipEvents = False
        Me.lblBufferLastAddress.TabIndex = 26
        Me.lblBufferLastAddress.Tag = ""
        Me.lblBufferLastAddress.Text = "Verwendung der ""Spare Area"""
        Me.lblBufferLastAddress.TextStringID = 1797
        '
        'BxNandChipControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblAllowedInvalidBlocks)
        Me.Controls.Add(Me.numAllowedNumberOfInvalidBlocksInDevice)
        Me.Controls.Add(Me.chkCheckForMaxInvalidBlocksInDevice)
        Me.Controls.Add(Me.lblUserArea)
        Me.Controls.Add(Me.numUserAreaNumberOfBlocks)
        Me.Controls.Add(Me.numUserAreaStartBlock)
        Me.Controls.Add(Me.BxLabel5)
        Me.Controls.Add(Me.BxLabel4)
        Me.Controls.Add(Me.numRequiredValidBlockAreaNumberOfBlocks)
        Me.Controls.Add(Me.numRequiredValidBlockAreaStartBlock)
        Me.Controls.Add(Me.chkCheckForRequiredValidBlockArea)
        Me.Controls.Add(Me.numAllowedNumberOfInvalidBlocksInUserArea)
        Me.Controls.Add(Me.chkCheckForMaxInvalidBlocksInUserArea)
        Me.Controls.Add(Me.cboInvalidBlockManagement)
        Me.Controls.Add(Me.BxLabel1)
        Me.Controls.Add(Me.cboSpareAreaUsage)
        Me.Controls.Add(Me.lblBufferLastAddress)
        Me.Name = "BxNandChipControl"
        Me.Size = New System.Drawing.Size(560, 223)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblBufferLastAddress As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents cboSpareAreaUsage As System.Windows.Forms.ComboBox
    Friend WithEvents cboInvalidBlockManagement As System.Windows.Forms.ComboBox
    Friend WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents chkCheckForMaxInvalidBlocksInUserArea As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents numAllowedNumberOfInvalidBlocksInUserArea As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents chkCheckForRequiredValidBlockArea As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents numRequiredValidBlockAreaStartBlock As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents numRequiredValidBlockAreaNumberOfBlocks As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents BxLabel4 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel5 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents numUserAreaNumberOfBlocks As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents numUserAreaStartBlock As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents lblUserArea As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents numAllowedNumberOfInvalidBlocksInDevice As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents chkCheckForMaxInvalidBlocksInDevice As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents lblAllowedInvalidBlocks As Bridalio.Windows.Forms.BxLabel

End Class
End Namespace
