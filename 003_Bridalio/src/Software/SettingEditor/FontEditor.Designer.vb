Namespace Software.SettingEditor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FontEditor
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
        Me.SampleLabel = New System.Windows.Forms.Label()
        Me.ChangeButton = New System.Windows.Forms.Button()
        Me.FontNameLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'SampleLabel
        '
        Me.SampleLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SampleLabel.BackColor = System.Drawing.SystemColors.Window
        Me.SampleLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SampleLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SampleLabel.Location = New System.Drawing.Point(0, 0)
        Me.SampleLabel.Name = "SampleLabel"
        Me.SampleLabel.Size = New System.Drawing.Size(348, 62)
        Me.SampleLabel.TabIndex = 1
        Me.SampleLabel.Text = "Beispiel"
        Me.SampleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ChangeButton
        '
        Me.ChangeButton.Location = New System.Drawing.Point(0, 78)
        Me.ChangeButton.Name = "ChangeButton"
        Me.ChangeButton.Size = New System.Drawing.Size(225, 35)
        Me.ChangeButton.TabIndex = 3
        Me.ChangeButton.Text = "Ändern"
        Me.ChangeButton.UseVisualStyleBackColor = True
        '
        'FontNameLabel
        '
        Me.FontNameLabel.AutoSize = True
        Me.FontNameLabel.Location = New System.Drawing.Point(0, 62)
        Me.FontNameLabel.Name = "FontNameLabel"
        Me.FontNameLabel.Size = New System.Drawing.Size(39, 13)
        Me.FontNameLabel.TabIndex = 4
        Me.FontNameLabel.Text = "Label1"
        '
        'FontEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FontNameLabel)
        Me.Controls.Add(Me.ChangeButton)
        Me.Controls.Add(Me.SampleLabel)
        Me.Name = "FontEditor"
        Me.Size = New System.Drawing.Size(348, 150)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SampleLabel As System.Windows.Forms.Label
    Friend WithEvents ChangeButton As System.Windows.Forms.Button
    Friend WithEvents FontNameLabel As System.Windows.Forms.Label

End Class
End Namespace
