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
    Me.ComboBox1 = New System.Windows.Forms.ComboBox
    Me.BxLabel1 = New Bridalio.Windows.Forms.BxLabel
    Me.SuspendLayout()
    '
    'ComboBox1
    '
    Me.ComboBox1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ComboBox1.FormattingEnabled = True
    Me.ComboBox1.Location = New System.Drawing.Point(5, 18)
    Me.ComboBox1.Name = "ComboBox1"
    Me.ComboBox1.Size = New System.Drawing.Size(190, 21)
    Me.ComboBox1.TabIndex = 0
    '
    'BxLabel1
    '
    Me.BxLabel1.AutoSize = True
    Me.BxLabel1.Dock = System.Windows.Forms.DockStyle.Top
    Me.BxLabel1.Location = New System.Drawing.Point(5, 5)
    Me.BxLabel1.Name = "BxLabel1"
    Me.BxLabel1.Size = New System.Drawing.Size(58, 13)
    Me.BxLabel1.TabIndex = 1
    Me.BxLabel1.Text = "Search in: "
    Me.BxLabel1.TextStringID = 986
    Me.BxLabel1.TextWithColon = True
    '
    'BxSearchDialogLocation
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.ComboBox1)
    Me.Controls.Add(Me.BxLabel1)
    Me.MinimumSize = New System.Drawing.Size(200, 47)
    Me.Name = "BxSearchDialogLocation"
    Me.Padding = New System.Windows.Forms.Padding(5)
    Me.Size = New System.Drawing.Size(200, 47)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Private WithEvents ComboBox1 As System.Windows.Forms.ComboBox
  Private WithEvents BxLabel1 As Bridalio.Windows.Forms.BxLabel

End Class
End Namespace
