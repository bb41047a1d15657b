Namespace Windows.Forms
Partial Public Class BxVSLikeTabControl
    Inherits UserControl

    Friend WithEvents ContentPanel As System.Windows.Forms.Panel

    Private Sub InitializeComponent()
        Me.ContentPanel = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'ContentPanel
        '
        Me.ContentPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ContentPanel.AutoScroll = True
        Me.ContentPanel.Location = New System.Drawing.Point(130, 6)
        Me.ContentPanel.Name = "ContentPanel"
        Me.ContentPanel.Size = New System.Drawing.Size(277, 402)
        Me.ContentPanel.TabIndex = 0
        '
        'BxPropertiesTabControl
        '
        Me.Controls.Add(Me.ContentPanel)
        Me.Name = "BxPropertiesTabControl"
        Me.Size = New System.Drawing.Size(412, 413)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
