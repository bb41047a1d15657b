Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxChipMemoryOptions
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BxChipMemoryOptions))
        Me.grpChipMemory = New Bridalio.Windows.Forms.BxGroupBox
        Me.numBufferLastAddress = New Bridalio.Windows.Forms.BxNumberBox
        Me.numChipLastAddress = New Bridalio.Windows.Forms.BxNumberBox
        Me.numBufferFirstAddress = New Bridalio.Windows.Forms.BxNumberBox
        Me.numChipFirstAddress = New Bridalio.Windows.Forms.BxNumberBox
        Me.pnlChipOptions = New System.Windows.Forms.Panel
        Me.lblBufferOrganisation = New Bridalio.Windows.Forms.BxLabel
        Me.lblChipMemoryOrganisation = New Bridalio.Windows.Forms.BxLabel
        Me.chkUseChipMemory = New Bridalio.Windows.Forms.BxCheckBox
        Me.picBuffer = New System.Windows.Forms.PictureBox
        Me.picChipMemory = New System.Windows.Forms.PictureBox
        Me.lblLastAddress = New Bridalio.Windows.Forms.BxLabel
        Me.lblStartAddress = New Bridalio.Windows.Forms.BxLabel
        Me.chkAdjustBuffer = New Bridalio.Windows.Forms.BxCheckBox
        Me.chkAdjustChipMemory = New Bridalio.Windows.Forms.BxCheckBox
        Me.MemoryOptionsShifter = New Bridalio.Windows.Forms.VShifter(Me.components)
        Me.grpChipMemory.SuspendLayout()
        CType(Me.picBuffer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picChipMemory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpChipMemory
        '
        Me.grpChipMemory.BackColor = System.Drawing.Color.Transparent
        Me.grpChipMemory.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.grpChipMemory.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.grpChipMemory.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.TopLine
        Me.grpChipMemory.Controls.Add(Me.numBufferLastAddress)
        Me.grpChipMemory.Controls.Add(Me.numChipLastAddress)
        Me.grpChipMemory.Controls.Add(Me.numBufferFirstAddress)
        Me.grpChipMemory.Controls.Add(Me.numChipFirstAddress)
        Me.grpChipMemory.Controls.Add(Me.pnlChipOptions)
        Me.grpChipMemory.Controls.Add(Me.lblBufferOrganisation)
        Me.grpChipMemory.Controls.Add(Me.lblChipMemoryOrganisation)
        Me.grpChipMemory.Controls.Add(Me.chkUseChipMemory)
        Me.grpChipMemory.Controls.Add(Me.picBuffer)
        Me.grpChipMemory.Controls.Add(Me.picChipMemory)
        Me.grpChipMemory.Controls.Add(Me.lblLastAddress)
        Me.grpChipMemory.Controls.Add(Me.lblStartAddress)
        Me.grpChipMemory.Controls.Add(Me.chkAdjustBuffer)
        Me.grpChipMemory.Controls.Add(Me.chkAdjustChipMemory)
        Me.grpChipMemory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpChipMemory.Location = New System.Drawing.Point(0, 0)
        Me.grpChipMemory.Name = "grpChipMemory"
        Me.grpChipMemory.Size = New System.Drawing.Size(556, 200)
        Me.grpChipMemory.TabIndex = 16
        Me.grpChipMemory.TabStop = False
        Me.grpChipMemory.Tag = ""
        Me.grpChipMemory.TextStringID = -1
        Me.grpChipMemory.TextWithColon = False
        '
        'numBufferLastAddress
        '
        Me.numBufferLastAddress.AllowedBases = Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal
        Me.numBufferLastAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numBufferLastAddress.BackColor = System.Drawing.SystemColors.Window
        Me.numBufferLastAddress.Enabled = False
        Me.numBufferLastAddress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.numBufferLastAddress.Location = New System.Drawing.Point(433, 55)
        Me.numBufferLastAddress.Maximum = CType(2147483647, ULong)
        Me.numBufferLastAddress.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.numBufferLastAddress.MinimumSize = New System.Drawing.Size(100, 20)
        Me.numBufferLastAddress.Name = "numBufferLastAddress"
        Me.numBufferLastAddress.NumberFont = New System.Drawing.Font("Courier New", 8.25!)
        Me.numBufferLastAddress.NumberText = "0"
        Me.numBufferLastAddress.SelectionLength = 0
        Me.numBufferLastAddress.SelectionStart = 0
        Me.numBufferLastAddress.Size = New System.Drawing.Size(117, 20)
        Me.numBufferLastAddress.TabIndex = 58
        Me.numBufferLastAddress.Value = CType(0, ULong)
        '
        'numChipLastAddress
        '
        Me.numChipLastAddress.AllowedBases = Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal
        Me.numChipLastAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numChipLastAddress.BackColor = System.Drawing.SystemColors.Window
        Me.numChipLastAddress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.numChipLastAddress.Location = New System.Drawing.Point(433, 32)
        Me.numChipLastAddress.Maximum = CType(2147483647, ULong)
        Me.numChipLastAddress.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.numChipLastAddress.MinimumSize = New System.Drawing.Size(100, 20)
        Me.numChipLastAddress.Name = "numChipLastAddress"
        Me.numChipLastAddress.NumberFont = New System.Drawing.Font("Courier New", 8.25!)
        Me.numChipLastAddress.NumberText = "0"
        Me.numChipLastAddress.SelectionLength = 0
        Me.numChipLastAddress.SelectionStart = 0
        Me.numChipLastAddress.Size = New System.Drawing.Size(117, 20)
        Me.numChipLastAddress.TabIndex = 57
        Me.numChipLastAddress.Value = CType(0, ULong)
        '
        'numBufferFirstAddress
        '
        Me.numBufferFirstAddress.AllowedBases = Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal
        Me.numBufferFirstAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numBufferFirstAddress.BackColor = System.Drawing.SystemColors.Window
        Me.numBufferFirstAddress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.numBufferFirstAddress.Location = New System.Drawing.Point(310, 55)
        Me.numBufferFirstAddress.Maximum = CType(2147483647, ULong)
        Me.numBufferFirstAddress.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.numBufferFirstAddress.MinimumSize = New System.Drawing.Size(100, 20)
        Me.numBufferFirstAddress.Name = "numBufferFirstAddress"
        Me.numBufferFirstAddress.NumberFont = New System.Drawing.Font("Courier New", 8.25!)
        Me.numBufferFirstAddress.NumberText = "0"
        Me.numBufferFirstAddress.SelectionLength = 0
        Me.numBufferFirstAddress.SelectionStart = 0
        Me.numBufferFirstAddress.Size = New System.Drawing.Size(117, 20)
        Me.numBufferFirstAddress.TabIndex = 56
        Me.numBufferFirstAddress.Value = CType(0, ULong)
        '
        'numChipFirstAddress
        '
        Me.numChipFirstAddress.AllowedBases = Bridalio.Windows.Forms.BxAllowedNumberBase.Decimal Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal
        Me.numChipFirstAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numChipFirstAddress.BackColor = System.Drawing.SystemColors.Window
        Me.numChipFirstAddress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.numChipFirstAddress.Location = New System.Drawing.Point(309, 32)
        Me.numChipFirstAddress.Maximum = CType(2147483647, ULong)
        Me.numChipFirstAddress.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.numChipFirstAddress.MinimumSize = New System.Drawing.Size(100, 20)
        Me.numChipFirstAddress.Name = "numChipFirstAddress"
        Me.numChipFirstAddress.NumberFont = New System.Drawing.Font("Courier New", 8.25!)
        Me.numChipFirstAddress.NumberText = "0"
        Me.numChipFirstAddress.SelectionLength = 0
        Me.numChipFirstAddress.SelectionStart = 0
        Me.numChipFirstAddress.Size = New System.Drawing.Size(118, 20)
        Me.numChipFirstAddress.TabIndex = 55
        Me.numChipFirstAddress.Value = CType(0, ULong)
        '
        'pnlChipOptions
        '
        Me.pnlChipOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlChipOptions.BackColor = System.Drawing.Color.Transparent
        Me.pnlChipOptions.Location = New System.Drawing.Point(6, 85)
        Me.pnlChipOptions.Name = "pnlChipOptions"
        Me.pnlChipOptions.Size = New System.Drawing.Size(544, 108)
        Me.pnlChipOptions.TabIndex = 54
        '
        'lblBufferOrganisation
        '
        Me.lblBufferOrganisation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBufferOrganisation.AutoSize = True
        Me.lblBufferOrganisation.Location = New System.Drawing.Point(280, 59)
        Me.lblBufferOrganisation.Name = "lblBufferOrganisation"
        Me.lblBufferOrganisation.Size = New System.Drawing.Size(24, 13)
        Me.lblBufferOrganisation.SkipEvents = False
        Me.lblBufferOrganisation.TabIndex = 53
        Me.lblBufferOrganisation.Tag = ""
        Me.lblBufferOrganisation.Text = "x16"
        '
        'lblChipMemoryOrganisation
        '
        Me.lblChipMemoryOrganisation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblChipMemoryOrganisation.AutoSize = True
        Me.lblChipMemoryOrganisation.Location = New System.Drawing.Point(279, 36)
        Me.lblChipMemoryOrganisation.Name = "lblChipMemoryOrganisation"
        Me.lblChipMemoryOrganisation.Size = New System.Drawing.Size(24, 13)
        Me.lblChipMemoryOrganisation.SkipEvents = False
        Me.lblChipMemoryOrganisation.TabIndex = 52
        Me.lblChipMemoryOrganisation.Tag = ""
        Me.lblChipMemoryOrganisation.Text = "x16"
        '
        'chkUseChipMemory
        '
        Me.chkUseChipMemory.AutoSize = True
        Me.chkUseChipMemory.BackColor = System.Drawing.Color.Transparent
        Me.chkUseChipMemory.Checked = True
        Me.chkUseChipMemory.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseChipMemory.Location = New System.Drawing.Point(7, 7)
        Me.chkUseChipMemory.Name = "chkUseChipMemory"
        Me.chkUseChipMemory.Size = New System.Drawing.Size(89, 17)
        Me.chkUseChipMemory.TabIndex = 32
        Me.chkUseChipMemory.Text = "Data Memory"
        Me.chkUseChipMemory.UseVisualStyleBackColor = False
        '
        'picBuffer
        '
        Me.picBuffer.Image = CType(resources.GetObject("picBuffer.Image"), System.Drawing.Image)
        Me.picBuffer.Location = New System.Drawing.Point(6, 55)
        Me.picBuffer.Name = "picBuffer"
        Me.picBuffer.Size = New System.Drawing.Size(24, 24)
        Me.picBuffer.TabIndex = 42
        Me.picBuffer.TabStop = False
        '
        'picChipMemory
        '
        Me.picChipMemory.Image = CType(resources.GetObject("picChipMemory.Image"), System.Drawing.Image)
        Me.picChipMemory.Location = New System.Drawing.Point(6, 30)
        Me.picChipMemory.Name = "picChipMemory"
        Me.picChipMemory.Size = New System.Drawing.Size(24, 24)
        Me.picChipMemory.TabIndex = 40
        Me.picChipMemory.TabStop = False
        '
        'lblLastAddress
        '
        Me.lblLastAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLastAddress.AutoSize = True
        Me.lblLastAddress.Location = New System.Drawing.Point(430, 11)
        Me.lblLastAddress.Name = "lblLastAddress"
        Me.lblLastAddress.Size = New System.Drawing.Size(63, 13)
        Me.lblLastAddress.SkipEvents = False
        Me.lblLastAddress.TabIndex = 34
        Me.lblLastAddress.Tag = ""
        Me.lblLastAddress.Text = "Endadresse"
        Me.lblLastAddress.TextStringID = 1607
        '
        'lblStartAddress
        '
        Me.lblStartAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStartAddress.AutoSize = True
        Me.lblStartAddress.Location = New System.Drawing.Point(306, 11)
        Me.lblStartAddress.Name = "lblStartAddress"
        Me.lblStartAddress.Size = New System.Drawing.Size(66, 13)
        Me.lblStartAddress.SkipEvents = False
        Me.lblStartAddress.TabIndex = 33
        Me.lblStartAddress.Tag = ""
        Me.lblStartAddress.Text = "Startadresse"
        Me.lblStartAddress.TextStringID = 1606
        '
        'chkAdjustBuffer
        '
        Me.chkAdjustBuffer.AutoSize = True
        Me.chkAdjustBuffer.Checked = True
        Me.chkAdjustBuffer.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAdjustBuffer.Location = New System.Drawing.Point(36, 58)
        Me.chkAdjustBuffer.Name = "chkAdjustBuffer"
        Me.chkAdjustBuffer.Size = New System.Drawing.Size(136, 17)
        Me.chkAdjustBuffer.TabIndex = 28
        Me.chkAdjustBuffer.Text = "Bufferbereich einstellen"
        Me.chkAdjustBuffer.TextStringID = 1604
        Me.chkAdjustBuffer.UseVisualStyleBackColor = False
        '
        'chkAdjustChipMemory
        '
        Me.chkAdjustChipMemory.AutoSize = True
        Me.chkAdjustChipMemory.Checked = True
        Me.chkAdjustChipMemory.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAdjustChipMemory.Location = New System.Drawing.Point(36, 35)
        Me.chkAdjustChipMemory.Name = "chkAdjustChipMemory"
        Me.chkAdjustChipMemory.Size = New System.Drawing.Size(126, 17)
        Me.chkAdjustChipMemory.TabIndex = 29
        Me.chkAdjustChipMemory.Text = "{0} Bereich einstellen"
        Me.chkAdjustChipMemory.TextStringID = 1605
        Me.chkAdjustChipMemory.UseVisualStyleBackColor = True
        '
        'MemoryOptionsShifter
        '
        Me.MemoryOptionsShifter.MaxHeight = 200
        Me.MemoryOptionsShifter.MinHeight = 24
        Me.MemoryOptionsShifter.TargetContainer = Me
        '
        'BxChipMemoryOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpChipMemory)
        Me.Name = "BxChipMemoryOptions"
        Me.Size = New System.Drawing.Size(556, 200)
        Me.grpChipMemory.ResumeLayout(False)
        Me.grpChipMemory.PerformLayout()
        CType(Me.picBuffer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picChipMemory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpChipMemory As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents chkAdjustBuffer As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents chkAdjustChipMemory As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents chkUseChipMemory As Bridalio.Windows.Forms.BxCheckBox
    Friend WithEvents lblLastAddress As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents picBuffer As System.Windows.Forms.PictureBox
    Friend WithEvents picChipMemory As System.Windows.Forms.PictureBox
    Friend WithEvents lblStartAddress As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents lblBufferOrganisation As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents lblChipMemoryOrganisation As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents pnlChipOptions As System.Windows.Forms.Panel
    Friend WithEvents MemoryOptionsShifter As Bridalio.Windows.Forms.VShifter
    Friend WithEvents numChipFirstAddress As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents numBufferFirstAddress As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents numChipLastAddress As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents numBufferLastAddress As Bridalio.Windows.Forms.BxNumberBox

End Class
End Namespace
