Namespace Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Runtime.InteropServices.ComVisibleAttribute(True)> _
Partial Class BxTextDataPile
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
        Me.myNewLinkLabel = New BxLinkLabel()
        Me.SuspendLayout()
        '
        'myNewLinkLabel
        '
        Me.myNewLinkLabel.AutoHideUnderline = False
        Me.myNewLinkLabel.ForeColor = System.Drawing.Color.DimGray
        Me.myNewLinkLabel.LinkColor = System.Drawing.Color.DimGray
        Me.myNewLinkLabel.Location = New System.Drawing.Point(-3, 180)
        Me.myNewLinkLabel.Name = "myNewLinkLabel"
        Me.myNewLinkLabel.Size = New System.Drawing.Size(100, 18)
        Me.myNewLinkLabel.TabIndex = 0
        Me.myNewLinkLabel.TabStop = True
        Me.myNewLinkLabel.Text = "Person hinzufügen"
        Me.myNewLinkLabel.TextStringID = -1
        Me.myNewLinkLabel.TextWithColon = False
        '
        'BxTextDataPile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.myNewLinkLabel)
        Me.Name = "BxTextDataPile"
        Me.Size = New System.Drawing.Size(278, 262)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents myNewLinkLabel As Bridalio.Windows.Forms.BxLinkLabel

End Class

End Namespace
