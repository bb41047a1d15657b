Namespace Windows.Forms
Partial Class FastGrid
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Private components As System.ComponentModel.IContainer
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.DragOverExpandTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'DragOverExpandTimer
        '
        Me.DragOverExpandTimer.Interval = 800
        '
        'FastGrid
        '
        Me.Name = "FastGrid"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DragOverExpandTimer As System.Windows.Forms.Timer
End Class
End Namespace
