Namespace Windows.Forms.DatabaseControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DbFilter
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
        Me.cbFilterColumn = New System.Windows.Forms.ComboBox()
        Me.txtFilterText = New System.Windows.Forms.TextBox()
        Me.cbFilterType = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BxLinkLabel1 = New Bridalio.Windows.Forms.BxLinkLabel()
        Me.chkFilterActiv = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbFilterColumn
        '
        Me.cbFilterColumn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbFilterColumn.FormattingEnabled = True
        Me.cbFilterColumn.Location = New System.Drawing.Point(6, 23)
        Me.cbFilterColumn.Name = "cbFilterColumn"
        Me.cbFilterColumn.Size = New System.Drawing.Size(198, 21)
        Me.cbFilterColumn.TabIndex = 0
        '
        'txtFilterText
        '
        Me.txtFilterText.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtFilterText.Location = New System.Drawing.Point(6, 50)
        Me.txtFilterText.Multiline = True
        Me.txtFilterText.Name = "txtFilterText"
        Me.txtFilterText.Size = New System.Drawing.Size(291, 44)
        Me.txtFilterText.TabIndex = 1
        '
        'cbFilterType
        '
        Me.cbFilterType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbFilterType.FormattingEnabled = True
        Me.cbFilterType.Items.AddRange(New Object() {"Enthält", "Beginnt mit", "Entspricht", "Enthält nicht"})
        Me.cbFilterType.Location = New System.Drawing.Point(210, 23)
        Me.cbFilterType.Name = "cbFilterType"
        Me.cbFilterType.Size = New System.Drawing.Size(87, 21)
        Me.cbFilterType.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BxLinkLabel1)
        Me.GroupBox1.Controls.Add(Me.chkFilterActiv)
        Me.GroupBox1.Controls.Add(Me.cbFilterColumn)
        Me.GroupBox1.Controls.Add(Me.txtFilterText)
        Me.GroupBox1.Controls.Add(Me.cbFilterType)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(303, 100)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filter"
        '
        'BxLinkLabel1
        '
        Me.BxLinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxLinkLabel1.AutoSize = True
        Me.BxLinkLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.BxLinkLabel1.DisabledLinkColor = System.Drawing.SystemColors.ControlDarkDark
        Me.BxLinkLabel1.Location = New System.Drawing.Point(244, 0)
        Me.BxLinkLabel1.Name = "BxLinkLabel1"
        Me.BxLinkLabel1.Size = New System.Drawing.Size(53, 13)
        Me.BxLinkLabel1.TabIndex = 6
        Me.BxLinkLabel1.TabStop = True
        Me.BxLinkLabel1.Text = "Entfernen"
        Me.BxLinkLabel1.TextStringID = -1
        Me.BxLinkLabel1.TextWithColon = False
        '
        'chkFilterActiv
        '
        Me.chkFilterActiv.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkFilterActiv.AutoSize = True
        Me.chkFilterActiv.Checked = True
        Me.chkFilterActiv.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFilterActiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFilterActiv.ForeColor = System.Drawing.Color.Blue
        Me.chkFilterActiv.Location = New System.Drawing.Point(175, -1)
        Me.chkFilterActiv.Name = "chkFilterActiv"
        Me.chkFilterActiv.Size = New System.Drawing.Size(63, 17)
        Me.chkFilterActiv.TabIndex = 5
        Me.chkFilterActiv.Text = "aktiviert"
        Me.chkFilterActiv.UseVisualStyleBackColor = True
        '
        'DbFilter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "DbFilter"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(309, 106)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbFilterColumn As System.Windows.Forms.ComboBox
    Friend WithEvents txtFilterText As System.Windows.Forms.TextBox
    Friend WithEvents cbFilterType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkFilterActiv As System.Windows.Forms.CheckBox
    Friend WithEvents BxLinkLabel1 As Bridalio.Windows.Forms.BxLinkLabel
End Class
End Namespace
