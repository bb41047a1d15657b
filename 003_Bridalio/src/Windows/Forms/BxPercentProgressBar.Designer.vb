Namespace Windows.Forms
Partial Class BxPercentProgressBar

    Friend WithEvents AnimationTimer As System.Windows.Forms.Timer
    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.AnimationTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'AnimationTimer
        '
        Me.AnimationTimer.Enabled = True
        Me.AnimationTimer.Interval = 30
        '
        'MyBase
        '
        Me.Name = "BxPercentProgressBar"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
