Namespace Windows.Forms
Partial Public Class BxWebLabel
    Inherits Label

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'BxWebLabel
        '
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
