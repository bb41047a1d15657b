Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChooseFileMultiFileItem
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
        Me.BxNumberBox1 = New Bridalio.Windows.Forms.BxNumberBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.BxNumberBox2 = New Bridalio.Windows.Forms.BxNumberBox
        Me.BxNumberBox3 = New Bridalio.Windows.Forms.BxNumberBox
        Me.BxLabel2 = New Bridalio.Windows.Forms.BxLabel
        Me.BxLabel3 = New Bridalio.Windows.Forms.BxLabel
        Me.BxLabel4 = New Bridalio.Windows.Forms.BxLabel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.ChooseFile1 = New Bridalio.Hardware.ChooseFile
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'BxNumberBox1
        '
        Me.BxNumberBox1.AbsolutMinimum = CType(0, ULong)
        Me.BxNumberBox1.AllowedBases = Bridalio.Windows.Forms.BxAllowedNumberBase.[Decimal] Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal
        Me.BxNumberBox1.BackColor = System.Drawing.SystemColors.Window
        Me.BxNumberBox1.IntegerValue = 0
        Me.BxNumberBox1.Location = New System.Drawing.Point(80, 19)
        Me.BxNumberBox1.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.BxNumberBox1.Minimum = CType(0, Long)
        Me.BxNumberBox1.MinimumIsNegative = False
        Me.BxNumberBox1.MinimumSize = New System.Drawing.Size(100, 20)
        Me.BxNumberBox1.Name = "BxNumberBox1"
        Me.BxNumberBox1.NumberText = "0"
        Me.BxNumberBox1.SelectionLength = 0
        Me.BxNumberBox1.SelectionStart = 0
        Me.BxNumberBox1.Size = New System.Drawing.Size(115, 20)
        Me.BxNumberBox1.TabIndex = 0
        Me.BxNumberBox1.Value = CType(0, ULong)
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.minus2_16x16
        Me.PictureBox1.Location = New System.Drawing.Point(13, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'BxNumberBox2
        '
        Me.BxNumberBox2.AbsolutMinimum = CType(0, ULong)
        Me.BxNumberBox2.AllowedBases = Bridalio.Windows.Forms.BxAllowedNumberBase.[Decimal] Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal
        Me.BxNumberBox2.BackColor = System.Drawing.SystemColors.Window
        Me.BxNumberBox2.IntegerValue = 0
        Me.BxNumberBox2.Location = New System.Drawing.Point(211, 19)
        Me.BxNumberBox2.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.BxNumberBox2.Minimum = CType(0, Long)
        Me.BxNumberBox2.MinimumIsNegative = False
        Me.BxNumberBox2.MinimumSize = New System.Drawing.Size(100, 20)
        Me.BxNumberBox2.Name = "BxNumberBox2"
        Me.BxNumberBox2.NumberText = "0"
        Me.BxNumberBox2.SelectionLength = 0
        Me.BxNumberBox2.SelectionStart = 0
        Me.BxNumberBox2.Size = New System.Drawing.Size(109, 20)
        Me.BxNumberBox2.TabIndex = 0
        Me.BxNumberBox2.Value = CType(0, ULong)
        Me.BxNumberBox2.Visible = False
        '
        'BxNumberBox3
        '
        Me.BxNumberBox3.AbsolutMinimum = CType(0, ULong)
        Me.BxNumberBox3.AllowedBases = Bridalio.Windows.Forms.BxAllowedNumberBase.[Decimal] Or Bridalio.Windows.Forms.BxAllowedNumberBase.Hexadecimal
        Me.BxNumberBox3.AllowMinus = False
        Me.BxNumberBox3.BackColor = System.Drawing.SystemColors.Window
        Me.BxNumberBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BxNumberBox3.IntegerValue = 0
        Me.BxNumberBox3.Location = New System.Drawing.Point(333, 19)
        Me.BxNumberBox3.MaximumSize = New System.Drawing.Size(5000, 20)
        Me.BxNumberBox3.Minimum = CType(0, Long)
        Me.BxNumberBox3.MinimumIsNegative = False
        Me.BxNumberBox3.MinimumSize = New System.Drawing.Size(100, 20)
        Me.BxNumberBox3.Name = "BxNumberBox3"
        Me.BxNumberBox3.NumberText = "0"
        Me.BxNumberBox3.SelectionLength = 0
        Me.BxNumberBox3.SelectionStart = 0
        Me.BxNumberBox3.Size = New System.Drawing.Size(109, 20)
        Me.BxNumberBox3.TabIndex = 0
        Me.BxNumberBox3.Value = CType(0, ULong)
        Me.BxNumberBox3.Visible = False
        '
        'BxLabel2
        '
        Me.BxLabel2.AutoSize = True
        Me.BxLabel2.Location = New System.Drawing.Point(77, 3)
        Me.BxLabel2.Name = "BxLabel2"
        Me.BxLabel2.Size = New System.Drawing.Size(66, 13)
        Me.BxLabel2.SkipEvents = False
        Me.BxLabel2.TabIndex = 4
        Me.BxLabel2.Text = "Buffer Offset"
        Me.BxLabel2.TextStringID = 65
        '
        'BxLabel3
        '
        Me.BxLabel3.AutoSize = True
        Me.BxLabel3.Location = New System.Drawing.Point(208, 3)
        Me.BxLabel3.Name = "BxLabel3"
        Me.BxLabel3.Size = New System.Drawing.Size(63, 13)
        Me.BxLabel3.SkipEvents = False
        Me.BxLabel3.TabIndex = 4
        Me.BxLabel3.Text = "Datei Offset"
        Me.BxLabel3.TextStringID = 1833
        Me.BxLabel3.Visible = False
        '
        'BxLabel4
        '
        Me.BxLabel4.AutoSize = True
        Me.BxLabel4.Location = New System.Drawing.Point(330, 3)
        Me.BxLabel4.Name = "BxLabel4"
        Me.BxLabel4.Size = New System.Drawing.Size(37, 13)
        Me.BxLabel4.SkipEvents = False
        Me.BxLabel4.TabIndex = 4
        Me.BxLabel4.Text = "Länge"
        Me.BxLabel4.TextStringID = 1076
        Me.BxLabel4.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.Panel1.Size = New System.Drawing.Size(33, 103)
        Me.Panel1.TabIndex = 5
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BxNumberBox3)
        Me.Panel2.Controls.Add(Me.BxNumberBox1)
        Me.Panel2.Controls.Add(Me.BxNumberBox2)
        Me.Panel2.Controls.Add(Me.BxLabel2)
        Me.Panel2.Controls.Add(Me.BxLabel3)
        Me.Panel2.Controls.Add(Me.BxLabel4)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(33, 53)
        Me.Panel2.MinimumSize = New System.Drawing.Size(300, 50)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(464, 50)
        Me.Panel2.TabIndex = 9
        '
        'ChooseFile1
        '
        Me.ChooseFile1.UseMultiButtonToDisable = True
        Me.ChooseFile1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ChooseFile1.Location = New System.Drawing.Point(33, 0)
        Me.ChooseFile1.MultiFileMode = False
        Me.ChooseFile1.Name = "ChooseFile1"
        Me.ChooseFile1.Size = New System.Drawing.Size(464, 48)
        Me.ChooseFile1.TabIndex = 8
        '
        'ChooseFileMultiFileItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.ChooseFile1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "ChooseFileMultiFileItem"
        Me.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.Size = New System.Drawing.Size(497, 104)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BxNumberBox1 As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents BxNumberBox2 As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents BxNumberBox3 As Bridalio.Windows.Forms.BxNumberBox
    Friend WithEvents BxLabel2 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel3 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents BxLabel4 As Bridalio.Windows.Forms.BxLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ChooseFile1 As Bridalio.Hardware.ChooseFile
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
End Namespace
