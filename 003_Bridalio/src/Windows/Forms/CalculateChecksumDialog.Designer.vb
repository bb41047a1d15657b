Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalculateChecksumDialog
    Inherits BxCustomForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblRange = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Groupbox1 = New Bridalio.Windows.Forms.BxGroupBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New Bridalio.Windows.Forms.BxGroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.BxButton1 = New Bridalio.Windows.Forms.BxButton()
        Me.Cancel_Button = New Bridalio.Windows.Forms.BxButton()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Groupbox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblRange
        '
        Me.LblRange.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblRange.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRange.Location = New System.Drawing.Point(3, 0)
        Me.LblRange.Name = "LblRange"
        Me.LblRange.Size = New System.Drawing.Size(427, 23)
        Me.LblRange.TabIndex = 1
        Me.LblRange.Text = "RANGE"
        Me.LblRange.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.LblRange, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Groupbox1, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.GroupBox2, 0, 2)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(-1, -3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 51.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(433, 126)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'Groupbox1
        '
        Me.Groupbox1.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Groupbox1.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Groupbox1.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Standard
        Me.Groupbox1.Controls.Add(Me.ComboBox1)
        Me.Groupbox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Groupbox1.Location = New System.Drawing.Point(3, 26)
        Me.Groupbox1.Name = "Groupbox1"
        Me.Groupbox1.Size = New System.Drawing.Size(427, 46)
        Me.Groupbox1.TabIndex = 2
        Me.Groupbox1.TabStop = False
        Me.Groupbox1.Text = "Algorithmus"
        Me.Groupbox1.TextStringID = 456
        Me.Groupbox1.TextWithColon = False
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"SUM-16", "SUM-32", "MD5", "SHA-1", "CRC32", "EPT1CRC16"})
        Me.ComboBox1.Location = New System.Drawing.Point(10, 17)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox1.TabIndex = 3
        '
        'GroupBox2
        '
        Me.GroupBox2.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GroupBox2.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox2.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Standard
        Me.GroupBox2.Controls.Add(Me.TextBox1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(3, 78)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(427, 45)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Ergebnis"
        Me.GroupBox2.TextStringID = 472
        Me.GroupBox2.TextWithColon = False
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(6, 16)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(412, 20)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Text = "---"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BxButton1
        '
        Me.BxButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxButton1.Location = New System.Drawing.Point(117, 132)
        Me.BxButton1.Name = "BxButton1"
        Me.BxButton1.Size = New System.Drawing.Size(194, 38)
        Me.BxButton1.TabIndex = 4
        Me.BxButton1.Text = "Checksumme berechnen"
        Me.BxButton1.TextStringID = 69
        Me.BxButton1.TextWithColon = False
        Me.BxButton1.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(317, 132)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(103, 38)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Schließen"
        Me.Cancel_Button.TextStringID = 81
        Me.Cancel_Button.TextWithColon = False
        '
        'CalculateChecksumDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(432, 189)
        Me.Controls.Add(Me.BxButton1)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CalculateChecksumDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Calculate Checksum ..."
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Groupbox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Cancel_Button As Bridalio.Windows.Forms.BxButton
    Friend WithEvents LblRange As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Groupbox1 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents GroupBox2 As Bridalio.Windows.Forms.BxGroupBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents BxButton1 As Bridalio.Windows.Forms.BxButton
End Class
End Namespace
