Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxFileChooser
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
    Me.BxTextboxWithButton1 = New Bridalio.Windows.Forms.BxTextboxWithButton()
    Me.SuspendLayout()
    '
    'BxTextboxWithButton1
    '
    Me.BxTextboxWithButton1.ButtonImage = My.Resources.Resources.dotdotdot_16x16_32bbp
    Me.BxTextboxWithButton1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.BxTextboxWithButton1.Location = New System.Drawing.Point(0, 0)
    Me.BxTextboxWithButton1.Name = "BxTextboxWithButton1"
    Me.BxTextboxWithButton1.Size = New System.Drawing.Size(374, 21)
    Me.BxTextboxWithButton1.TabIndex = 0
    '
    'BxFileChooser
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.BxTextboxWithButton1)
    Me.Name = "BxFileChooser"
    Me.Size = New System.Drawing.Size(374, 21)
    Me.ResumeLayout(False)

  End Sub

  Friend WithEvents BxTextboxWithButton1 As Bridalio.Windows.Forms.BxTextboxWithButton

End Class
End Namespace
