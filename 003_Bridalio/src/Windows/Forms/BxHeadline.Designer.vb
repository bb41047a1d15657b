Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxHeadline
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.HeadlineLabel = New Bridalio.Windows.Forms.BxLabel()
        Me.SuspendLayout()
        '
        'HeadlineLabel
        '
        Me.HeadlineLabel.AutoSize = True
        Me.HeadlineLabel.Font = New System.Drawing.Font("Calibri", 12.0!)
        Me.HeadlineLabel.ForeColor = System.Drawing.Color.DimGray
        Me.HeadlineLabel.Location = New System.Drawing.Point(29, 5)
        Me.HeadlineLabel.Name = "HeadlineLabel"
        Me.HeadlineLabel.Size = New System.Drawing.Size(85, 19)
        Me.HeadlineLabel.SkipEvents = False
        Me.HeadlineLabel.TabIndex = 0
        Me.HeadlineLabel.Text = "Überschrift:"
        '
        'BxHeadline
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.HeadlineLabel)
        Me.MaximumSize = New System.Drawing.Size(2000, 28)
        Me.MinimumSize = New System.Drawing.Size(100, 28)
        Me.Name = "BxHeadline"
        Me.Size = New System.Drawing.Size(481, 28)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents HeadlineLabel As BxLabel

End Class
End Namespace
