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
        Me.AlgorithmComboBox = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New Bridalio.Windows.Forms.BxGroupBox()
        Me.ChecksumTextBox = New System.Windows.Forms.TextBox()
        Me.CalculateButton = New Bridalio.Windows.Forms.BxButton()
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
        Me.Groupbox1.Controls.Add(Me.AlgorithmComboBox)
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
        'AlgorithmComboBox
        '
        Me.AlgorithmComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AlgorithmComboBox.FormattingEnabled = True
        Me.AlgorithmComboBox.Items.AddRange(New Object() {"SUM-16", "SUM-32", "MD5", "SHA-1", "CRC32", "EPT1CRC16"})
        Me.AlgorithmComboBox.Location = New System.Drawing.Point(10, 17)
        Me.AlgorithmComboBox.Name = "AlgorithmComboBox"
        Me.AlgorithmComboBox.Size = New System.Drawing.Size(121, 21)
        Me.AlgorithmComboBox.TabIndex = 3
        '
        'GroupBox2
        '
        Me.GroupBox2.BorderLineColor1 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.GroupBox2.BorderLineColor2 = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox2.BorderStyle = Bridalio.Windows.Forms.BxGroupBox.BorderStyleEnum.Standard
        Me.GroupBox2.Controls.Add(Me.ChecksumTextBox)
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
        'ChecksumTextBox
        '
        Me.ChecksumTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChecksumTextBox.Location = New System.Drawing.Point(6, 16)
        Me.ChecksumTextBox.Name = "ChecksumTextBox"
        Me.ChecksumTextBox.ReadOnly = True
        Me.ChecksumTextBox.Size = New System.Drawing.Size(412, 20)
        Me.ChecksumTextBox.TabIndex = 0
        Me.ChecksumTextBox.Text = "---"
        Me.ChecksumTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CalculateButton
        '
        Me.CalculateButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CalculateButton.Location = New System.Drawing.Point(117, 132)
        Me.CalculateButton.Name = "CalculateButton"
        Me.CalculateButton.Size = New System.Drawing.Size(194, 38)
        Me.CalculateButton.TabIndex = 4
        Me.CalculateButton.Text = "Checksumme berechnen"
        Me.CalculateButton.TextStringID = 69
        Me.CalculateButton.TextWithColon = False
        Me.CalculateButton.UseVisualStyleBackColor = True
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
        Me.Controls.Add(Me.CalculateButton)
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
    Friend WithEvents ChecksumTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AlgorithmComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CalculateButton As Bridalio.Windows.Forms.BxButton
End Class
End Namespace
