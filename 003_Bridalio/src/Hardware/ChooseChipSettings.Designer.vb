Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChooseChipSettings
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
        Me.btnAdjustOptions = New Bridalio.Windows.Forms.BxGdiButton
        Me.btnChooseSettings = New Bridalio.Windows.Forms.BxGdiButton
        Me.SuspendLayout()
        '
        'btnAdjustOptions
        '
        Me.btnAdjustOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdjustOptions.BackColor = System.Drawing.Color.Transparent
        Me.btnAdjustOptions.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnAdjustOptions.FakeEnabled = False
        Me.btnAdjustOptions.Image = Nothing
        Me.btnAdjustOptions.Location = New System.Drawing.Point(228, 22)
        Me.btnAdjustOptions.Name = "btnAdjustOptions"
        Me.btnAdjustOptions.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.btnAdjustOptions.Size = New System.Drawing.Size(130, 23)
        Me.btnAdjustOptions.TabIndex = 143
        Me.btnAdjustOptions.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnAdjustOptions.TextStringID = 48
        Me.btnAdjustOptions.TextWithColon = False
        Me.btnAdjustOptions.Title = Nothing
        Me.btnAdjustOptions.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'btnChooseSettings
        '
        Me.btnChooseSettings.BackColor = System.Drawing.Color.Transparent
        Me.btnChooseSettings.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnChooseSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnChooseSettings.FakeEnabled = False
        Me.btnChooseSettings.HideButtonBounds = True
        Me.btnChooseSettings.Image = My.Resources.Resources.wrench_pe_48x48_32
        Me.btnChooseSettings.ImageOffset = New System.Drawing.Point(22, 0)
        Me.btnChooseSettings.Location = New System.Drawing.Point(0, 0)
        Me.btnChooseSettings.Name = "btnChooseSettings"
        Me.btnChooseSettings.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.btnChooseSettings.Size = New System.Drawing.Size(388, 48)
        Me.btnChooseSettings.TabIndex = 142
        Me.btnChooseSettings.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnChooseSettings.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnChooseSettings.TextWithColon = False
        Me.btnChooseSettings.Title = Nothing
        Me.btnChooseSettings.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'ChooseChipSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnAdjustOptions)
        Me.Controls.Add(Me.btnChooseSettings)
        Me.Name = "ChooseChipSettings"
        Me.Size = New System.Drawing.Size(388, 48)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnChooseSettings As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents btnAdjustOptions As Bridalio.Windows.Forms.BxGdiButton

End Class
End Namespace
