Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxSelectBaseEditor
    Inherits System.Windows.Forms.UserControl

    'Le contrôle UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.BinaryRadioButton = New System.Windows.Forms.RadioButton
        Me.OctalRadioButton = New System.Windows.Forms.RadioButton
        Me.DecimalRadioButton = New System.Windows.Forms.RadioButton
        Me.HexadecimalRadioButton = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.Location = New System.Drawing.Point(13, 7)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(205, 13)
        Me.TitleLabel.TabIndex = 9
        Me.TitleLabel.Text = "Wähle die eingestellte Zahlenbasis"
        '
        'BinaryRadioButton
        '
        Me.BinaryRadioButton.AutoSize = True
        Me.BinaryRadioButton.Location = New System.Drawing.Point(16, 26)
        Me.BinaryRadioButton.Name = "BinaryRadioButton"
        Me.BinaryRadioButton.Size = New System.Drawing.Size(92, 17)
        Me.BinaryRadioButton.TabIndex = 10
        Me.BinaryRadioButton.TabStop = True
        Me.BinaryRadioButton.Text = "Binar (Basis 2)"
        Me.BinaryRadioButton.UseVisualStyleBackColor = True
        '
        'OctalRadioButton
        '
        Me.OctalRadioButton.AutoSize = True
        Me.OctalRadioButton.Location = New System.Drawing.Point(16, 49)
        Me.OctalRadioButton.Name = "OctalRadioButton"
        Me.OctalRadioButton.Size = New System.Drawing.Size(93, 17)
        Me.OctalRadioButton.TabIndex = 10
        Me.OctalRadioButton.TabStop = True
        Me.OctalRadioButton.Text = "Oktal (Basis 8)"
        Me.OctalRadioButton.UseVisualStyleBackColor = True
        '
        'DecimalRadioButton
        '
        Me.DecimalRadioButton.AutoSize = True
        Me.DecimalRadioButton.Location = New System.Drawing.Point(113, 26)
        Me.DecimalRadioButton.Name = "DecimalRadioButton"
        Me.DecimalRadioButton.Size = New System.Drawing.Size(111, 17)
        Me.DecimalRadioButton.TabIndex = 10
        Me.DecimalRadioButton.TabStop = True
        Me.DecimalRadioButton.Text = "Dezimal (Basis 10)"
        Me.DecimalRadioButton.UseVisualStyleBackColor = True
        '
        'HexadecimalRadioButton
        '
        Me.HexadecimalRadioButton.AutoSize = True
        Me.HexadecimalRadioButton.Location = New System.Drawing.Point(113, 49)
        Me.HexadecimalRadioButton.Name = "HexadecimalRadioButton"
        Me.HexadecimalRadioButton.Size = New System.Drawing.Size(134, 17)
        Me.HexadecimalRadioButton.TabIndex = 10
        Me.HexadecimalRadioButton.TabStop = True
        Me.HexadecimalRadioButton.Text = "Hexadezimal (Basis 16)"
        Me.HexadecimalRadioButton.UseVisualStyleBackColor = True
        '
        'BxSelectBaseEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.HexadecimalRadioButton)
        Me.Controls.Add(Me.OctalRadioButton)
        Me.Controls.Add(Me.DecimalRadioButton)
        Me.Controls.Add(Me.BinaryRadioButton)
        Me.Controls.Add(Me.TitleLabel)
        Me.Name = "BxSelectBaseEditor"
        Me.Size = New System.Drawing.Size(274, 77)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents BinaryRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents OctalRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DecimalRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents HexadecimalRadioButton As System.Windows.Forms.RadioButton

End Class
End Namespace
