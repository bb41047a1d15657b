Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChooseSerials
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
        Me.AdjustButton = New Bridalio.Windows.Forms.BxGdiButton
        Me.ChooseSerialSettingsButton = New Bridalio.Windows.Forms.BxGdiButton
        Me.SuspendLayout()
        '
        'AdjustButton
        '
        Me.AdjustButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AdjustButton.BackColor = System.Drawing.Color.Transparent
        Me.AdjustButton.DialogResult = System.Windows.Forms.DialogResult.None
        Me.AdjustButton.FakeEnabled = False
        Me.AdjustButton.Image = Nothing
        Me.AdjustButton.Location = New System.Drawing.Point(228, 22)
        Me.AdjustButton.Name = "AdjustButton"
        Me.AdjustButton.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.AdjustButton.Size = New System.Drawing.Size(130, 23)
        Me.AdjustButton.TabIndex = 148
        Me.AdjustButton.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.AdjustButton.TextStringID = 48
        Me.AdjustButton.TextWithColon = False
        Me.AdjustButton.Title = Nothing
        Me.AdjustButton.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'ChooseSerialSettingsButton
        '
        Me.ChooseSerialSettingsButton.BackColor = System.Drawing.Color.Transparent
        Me.ChooseSerialSettingsButton.DialogResult = System.Windows.Forms.DialogResult.None
        Me.ChooseSerialSettingsButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChooseSerialSettingsButton.FakeEnabled = False
        Me.ChooseSerialSettingsButton.HideButtonBounds = True
        Me.ChooseSerialSettingsButton.Image = My.Resources.Resources.serial_no_48x48_32
        Me.ChooseSerialSettingsButton.ImageOffset = New System.Drawing.Point(22, 0)
        Me.ChooseSerialSettingsButton.Location = New System.Drawing.Point(0, 0)
        Me.ChooseSerialSettingsButton.Name = "ChooseSerialSettingsButton"
        Me.ChooseSerialSettingsButton.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.ChooseSerialSettingsButton.Size = New System.Drawing.Size(388, 48)
        Me.ChooseSerialSettingsButton.TabIndex = 147
        Me.ChooseSerialSettingsButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ChooseSerialSettingsButton.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.ChooseSerialSettingsButton.TextWithColon = False
        Me.ChooseSerialSettingsButton.Title = "Seriennummern"
        Me.ChooseSerialSettingsButton.TitleColor = System.Drawing.SystemColors.WindowText
        Me.ChooseSerialSettingsButton.TitleStringID = 193
        '
        'ChooseSerials
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.AdjustButton)
        Me.Controls.Add(Me.ChooseSerialSettingsButton)
        Me.Name = "ChooseSerials"
        Me.Size = New System.Drawing.Size(388, 48)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ChooseSerialSettingsButton As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents AdjustButton As Bridalio.Windows.Forms.BxGdiButton

End Class
End Namespace
