Namespace Windows.Forms
Partial Class BxMarquee
    Inherits System.Windows.Forms.UserControl

    Private Sub InitializeComponent()
        Me.ProgressTextLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ProgressTextLabel
        '
        Me.ProgressTextLabel.AutoSize = True
        Me.ProgressTextLabel.BackColor = System.Drawing.Color.Transparent
        Me.ProgressTextLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProgressTextLabel.ForeColor = System.Drawing.Color.Black
        Me.ProgressTextLabel.Location = New System.Drawing.Point(55, 26)
        Me.ProgressTextLabel.Name = "ProgressTextLabel"
        Me.ProgressTextLabel.Size = New System.Drawing.Size(51, 18)
        Me.ProgressTextLabel.TabIndex = 0
        Me.ProgressTextLabel.Text = "Label1"
        '
        'BxMarquee
        '
        Me.Controls.Add(Me.ProgressTextLabel)
        Me.Name = "BxMarquee"
        Me.Size = New System.Drawing.Size(369, 71)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProgressTextLabel As System.Windows.Forms.Label

End Class
End Namespace
