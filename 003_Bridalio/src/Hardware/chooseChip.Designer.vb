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
        Me.BxGdiButton1 = New Bridalio.Windows.Forms.BxGdiCombobox()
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
        'BxGdiButton1
        '
        Me.BxGdiButton1.AutoShowDropDown = False
        Me.BxGdiButton1.AutoShowDropDownThreshold = 0
        Me.BxGdiButton1.BackColor = System.Drawing.Color.Transparent
        Me.BxGdiButton1.ComboBoxItemTextOffset = New System.Drawing.Point(22, 0)
        Me.BxGdiButton1.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BxGdiButton1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BxGdiButton1.FakeEnabled = False
        Me.BxGdiButton1.ForeColor = System.Drawing.Color.Teal
        Me.BxGdiButton1.HideButtonBounds = True
        Me.BxGdiButton1.Image = My.Resources.Resources.cpu_pe_48x48_32
        Me.BxGdiButton1.ImageOffset = New System.Drawing.Point(22, 0)
        Me.BxGdiButton1.Location = New System.Drawing.Point(0, 0)
        Me.BxGdiButton1.Name = "BxGdiButton1"
        Me.BxGdiButton1.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.BxGdiButton1.ShowDropDownButton = True
        Me.BxGdiButton1.Size = New System.Drawing.Size(388, 48)
        Me.BxGdiButton1.TabIndex = 56
        Me.BxGdiButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BxGdiButton1.TextAreaPadding = New System.Windows.Forms.Padding(0, 0, 160, 0)
        Me.BxGdiButton1.TextWithColon = False
        Me.BxGdiButton1.Title = "Name des Chips"
        Me.BxGdiButton1.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'ChooseChip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnAutoIdentify)
        Me.Controls.Add(Me.BxGdiButton1)
        Me.Name = "ChooseChip"
        Me.Size = New System.Drawing.Size(388, 48)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BxGdiButton1 As Bridalio.Windows.Forms.BxGdiCombobox
    Private WithEvents btnAutoIdentify As Bridalio.Windows.Forms.BxGdiButton

End Class
End Namespace
