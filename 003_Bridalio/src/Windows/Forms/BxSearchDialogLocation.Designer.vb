Option Explicit On
Option Strict On

Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class BxSearchDialogLocation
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
    Me.ComboLocation = New System.Windows.Forms.ComboBox
    Me.BxLabelSearchIn = New Bridalio.Windows.Forms.BxLabel
    Me.SuspendLayout()
    '
    'ComboLocation
    '
    Me.ComboLocation.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ComboLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ComboLocation.FormattingEnabled = True
    Me.ComboLocation.Location = New System.Drawing.Point(5, 18)
    Me.ComboLocation.Name = "ComboLocation"
    Me.ComboLocation.Size = New System.Drawing.Size(190, 21)
    Me.ComboLocation.TabIndex = 0
    '
    'BxLabelSearchIn
    '
    Me.BxLabelSearchIn.AutoSize = True
    Me.BxLabelSearchIn.Dock = System.Windows.Forms.DockStyle.Top
    Me.BxLabelSearchIn.Location = New System.Drawing.Point(5, 5)
    Me.BxLabelSearchIn.Name = "BxLabelSearchIn"
    Me.BxLabelSearchIn.Size = New System.Drawing.Size(58, 13)
    Me.BxLabelSearchIn.TabIndex = 1
    Me.BxLabelSearchIn.Text = "Search in: "
    Me.BxLabelSearchIn.TextStringID = 986
    Me.BxLabelSearchIn.TextWithColon = True
    '
    'BxSearchDialogLocation
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.ComboLocation)
    Me.Controls.Add(Me.BxLabelSearchIn)
    Me.MinimumSize = New System.Drawing.Size(200, 47)
    Me.Name = "BxSearchDialogLocation"
    Me.Padding = New System.Windows.Forms.Padding(5)
    Me.Size = New System.Drawing.Size(200, 47)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Private WithEvents ComboLocation As System.Windows.Forms.ComboBox
  Private WithEvents BxLabelSearchIn As Bridalio.Windows.Forms.BxLabel

End Class
End Namespace
