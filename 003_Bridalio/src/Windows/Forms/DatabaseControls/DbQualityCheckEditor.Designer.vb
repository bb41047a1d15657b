Namespace Windows.Forms.DatabaseControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Runtime.InteropServices.ComVisible(True)> _
Partial Class DbQualityCheckEditor
    Inherits Bridalio.Windows.Forms.DatabaseControls.DbDataEditor

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Me.numStopDisplayAtResultNumber = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.lblSqlQuery = New System.Windows.Forms.Label()
        Me.txtSqlQuery = New System.Windows.Forms.TextBox()
        Me.numIsWarningIfResultNumberReaches = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numIsErrorIfResultNumberReaches = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.numStopDisplayAtResultNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIsWarningIfResultNumberReaches, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numIsErrorIfResultNumberReaches, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'numStopDisplayAtResultNumber
        '
        Me.numStopDisplayAtResultNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.numStopDisplayAtResultNumber.Location = New System.Drawing.Point(6, 339)
        Me.numStopDisplayAtResultNumber.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.numStopDisplayAtResultNumber.Name = "numStopDisplayAtResultNumber"
        Me.numStopDisplayAtResultNumber.Size = New System.Drawing.Size(90, 20)
        Me.numStopDisplayAtResultNumber.TabIndex = 106
        Me.numStopDisplayAtResultNumber.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 323)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(211, 13)
        Me.Label1.TabIndex = 105
        Me.Label1.Text = "Stop display at result number (0=display all):"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(104, 13)
        Me.Label8.TabIndex = 104
        Me.Label8.Text = "Quality check name:"
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(6, 16)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(428, 20)
        Me.txtName.TabIndex = 103
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 108
        Me.Label2.Text = "Description:"
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(6, 55)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(428, 71)
        Me.txtDescription.TabIndex = 107
        '
        'lblSqlQuery
        '
        Me.lblSqlQuery.AutoSize = True
        Me.lblSqlQuery.Location = New System.Drawing.Point(3, 129)
        Me.lblSqlQuery.Name = "lblSqlQuery"
        Me.lblSqlQuery.Size = New System.Drawing.Size(62, 13)
        Me.lblSqlQuery.TabIndex = 110
        Me.lblSqlQuery.Text = "SQL Query:"
        '
        'txtSqlQuery
        '
        Me.txtSqlQuery.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSqlQuery.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSqlQuery.Location = New System.Drawing.Point(6, 145)
        Me.txtSqlQuery.Multiline = True
        Me.txtSqlQuery.Name = "txtSqlQuery"
        Me.txtSqlQuery.Size = New System.Drawing.Size(428, 97)
        Me.txtSqlQuery.TabIndex = 109
        '
        'numIsWarningIfResultNumberReaches
        '
        Me.numIsWarningIfResultNumberReaches.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.numIsWarningIfResultNumberReaches.Location = New System.Drawing.Point(6, 261)
        Me.numIsWarningIfResultNumberReaches.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.numIsWarningIfResultNumberReaches.Name = "numIsWarningIfResultNumberReaches"
        Me.numIsWarningIfResultNumberReaches.Size = New System.Drawing.Size(90, 20)
        Me.numIsWarningIfResultNumberReaches.TabIndex = 112
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 245)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(276, 13)
        Me.Label3.TabIndex = 111
        Me.Label3.Text = "Display warning when number of results reaches (0 = off):"
        '
        'numIsErrorIfResultNumberReaches
        '
        Me.numIsErrorIfResultNumberReaches.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.numIsErrorIfResultNumberReaches.Location = New System.Drawing.Point(6, 300)
        Me.numIsErrorIfResultNumberReaches.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.numIsErrorIfResultNumberReaches.Name = "numIsErrorIfResultNumberReaches"
        Me.numIsErrorIfResultNumberReaches.Size = New System.Drawing.Size(90, 20)
        Me.numIsErrorIfResultNumberReaches.TabIndex = 114
        Me.numIsErrorIfResultNumberReaches.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 284)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(260, 13)
        Me.Label4.TabIndex = 113
        Me.Label4.Text = "Display error when number of results reaches (0 = off):"
        '
        'DbQualityCheckEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.numIsErrorIfResultNumberReaches)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.numIsWarningIfResultNumberReaches)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblSqlQuery)
        Me.Controls.Add(Me.txtSqlQuery)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.numStopDisplayAtResultNumber)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtName)
        Me.Name = "DbQualityCheckEditor"
        Me.Size = New System.Drawing.Size(437, 362)
        CType(Me.numStopDisplayAtResultNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIsWarningIfResultNumberReaches, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numIsErrorIfResultNumberReaches, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents numStopDisplayAtResultNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblSqlQuery As System.Windows.Forms.Label
    Friend WithEvents txtSqlQuery As System.Windows.Forms.TextBox
    Friend WithEvents numIsWarningIfResultNumberReaches As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numIsErrorIfResultNumberReaches As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
End Namespace
