Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxAllowedNumberBaseEditor
    Inherits System.Windows.Forms.UserControl

    'Das UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.BinCheckBox = New System.Windows.Forms.CheckBox
        Me.OctCheckBox = New System.Windows.Forms.CheckBox
        Me.DecCheckBox = New System.Windows.Forms.CheckBox
        Me.HexCheckBox = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'BinCheckBox
        '
        Me.BinCheckBox.AutoSize = True
        Me.BinCheckBox.Location = New System.Drawing.Point(16, 26)
        Me.BinCheckBox.Name = "BinCheckBox"
        Me.BinCheckBox.Size = New System.Drawing.Size(93, 17)
        Me.BinCheckBox.TabIndex = 0
        Me.BinCheckBox.Text = "Binar (Basis 2)"
        Me.BinCheckBox.UseVisualStyleBackColor = True
        '
        'OctCheckBox
        '
        Me.OctCheckBox.AutoSize = True
        Me.OctCheckBox.Location = New System.Drawing.Point(16, 49)
        Me.OctCheckBox.Name = "OctCheckBox"
        Me.OctCheckBox.Size = New System.Drawing.Size(94, 17)
        Me.OctCheckBox.TabIndex = 1
        Me.OctCheckBox.Text = "Oktal (Basis 8)"
        Me.OctCheckBox.UseVisualStyleBackColor = True
        '
        'DecCheckBox
        '
        Me.DecCheckBox.AutoSize = True
        Me.DecCheckBox.Location = New System.Drawing.Point(113, 26)
        Me.DecCheckBox.Name = "DecCheckBox"
        Me.DecCheckBox.Size = New System.Drawing.Size(112, 17)
        Me.DecCheckBox.TabIndex = 2
        Me.DecCheckBox.Text = "Dezimal (Basis 10)"
        Me.DecCheckBox.UseVisualStyleBackColor = True
        '
        'HexCheckBox
        '
        Me.HexCheckBox.AutoSize = True
        Me.HexCheckBox.Location = New System.Drawing.Point(113, 49)
        Me.HexCheckBox.Name = "HexCheckBox"
        Me.HexCheckBox.Size = New System.Drawing.Size(135, 17)
        Me.HexCheckBox.TabIndex = 3
        Me.HexCheckBox.Text = "Hexadezimal (Basis 16)"
        Me.HexCheckBox.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(198, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Wähle die erlaubten Zahlenbasen"
        '
        'BxAllowedNumberBaseEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.HexCheckBox)
        Me.Controls.Add(Me.DecCheckBox)
        Me.Controls.Add(Me.OctCheckBox)
        Me.Controls.Add(Me.BinCheckBox)
        Me.Name = "BxAllowedNumberBaseEditor"
        Me.Size = New System.Drawing.Size(274, 77)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BinCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents OctCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DecCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents HexCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
End Namespace
