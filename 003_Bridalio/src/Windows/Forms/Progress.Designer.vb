Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Progress
	Inherits System.Windows.Forms.UserControl

	'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.BxMarquee1 = New Bridalio.Windows.Forms.BxMarquee
        Me.SuspendLayout()
        '
        'BxMarquee1
        '
        Me.BxMarquee1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BxMarquee1.Location = New System.Drawing.Point(0, 0)
        Me.BxMarquee1.Name = "BxMarquee1"
        Me.BxMarquee1.Size = New System.Drawing.Size(361, 73)
        Me.BxMarquee1.TabIndex = 0
        '
        'Progress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.BxMarquee1)
        Me.Name = "Progress"
        Me.Size = New System.Drawing.Size(361, 73)
        Me.ResumeLayout(False)

    End Sub
	Private WithEvents BxMarquee1 As Bridalio.Windows.Forms.BxMarquee

End Class
End Namespace
