Namespace Windows.Forms
Partial Public Class BxVSLikeTabControl
    Inherits UserControl

    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoScroll = True
        Me.Panel1.Location = New System.Drawing.Point(130, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(277, 402)
        Me.Panel1.TabIndex = 0
        '
        'BxPropertiesTabControl
        '
        Me.Controls.Add(Me.Panel1)
        Me.Name = "BxPropertiesTabControl"
        Me.Size = New System.Drawing.Size(412, 413)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
