Namespace Hardware
Partial Class ChooseChip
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
        Me.btnAutoIdentify = New Bridalio.Windows.Forms.BxGdiButton()
        Me.btnChooseChip = New Bridalio.Windows.Forms.BxGdiCombobox()
        Me.SuspendLayout()
        '
        'btnAutoIdentify
        '
        Me.btnAutoIdentify.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAutoIdentify.BackColor = System.Drawing.Color.Transparent
        Me.btnAutoIdentify.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnAutoIdentify.FakeEnabled = False
        Me.btnAutoIdentify.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAutoIdentify.Image = Nothing
        Me.btnAutoIdentify.Location = New System.Drawing.Point(228, 22)
        Me.btnAutoIdentify.Name = "btnAutoIdentify"
        Me.btnAutoIdentify.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.btnAutoIdentify.Size = New System.Drawing.Size(130, 23)
        Me.btnAutoIdentify.TabIndex = 55
        Me.btnAutoIdentify.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.btnAutoIdentify.TextStringID = 54
        Me.btnAutoIdentify.TextWithColon = False
        Me.btnAutoIdentify.Title = Nothing
        Me.btnAutoIdentify.TitleColor = System.Drawing.SystemColors.ControlText
        '
        'btnChooseChip
        '
        Me.btnChooseChip.AutoShowDropDown = False
        Me.btnChooseChip.AutoShowDropDownThreshold = 0
        Me.btnChooseChip.BackColor = System.Drawing.Color.Transparent
        Me.btnChooseChip.ComboBoxItemTextOffset = New System.Drawing.Point(22, 0)
        Me.btnChooseChip.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnChooseChip.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnChooseChip.FakeEnabled = False
        Me.btnChooseChip.ForeColor = System.Drawing.Color.Teal
        Me.btnChooseChip.HideButtonBounds = True
        Me.btnChooseChip.Image = My.Resources.Resources.cpu_pe_48x48_32
        Me.btnChooseChip.ImageOffset = New System.Drawing.Point(22, 0)
        Me.btnChooseChip.Location = New System.Drawing.Point(0, 0)
        Me.btnChooseChip.Name = "btnChooseChip"
        Me.btnChooseChip.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.btnChooseChip.ShowDropDownButton = True
        Me.btnChooseChip.Size = New System.Drawing.Size(388, 48)
        Me.btnChooseChip.TabIndex = 56
        Me.btnChooseChip.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnChooseChip.TextAreaPadding = New System.Windows.Forms.Padding(0, 0, 160, 0)
        Me.btnChooseChip.TextWithColon = False
        Me.btnChooseChip.Title = "Name des Chips"
        Me.btnChooseChip.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'ChooseChip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnAutoIdentify)
        Me.Controls.Add(Me.btnChooseChip)
        Me.Name = "ChooseChip"
        Me.Size = New System.Drawing.Size(388, 48)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnChooseChip As Bridalio.Windows.Forms.BxGdiCombobox
    Private WithEvents btnAutoIdentify As Bridalio.Windows.Forms.BxGdiButton

End Class
End Namespace
