Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChooseProgrammer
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
        Me.RefreshButton = New Bridalio.Windows.Forms.BxGdiButton
        Me.BxGdiCombobox1 = New Bridalio.Windows.Forms.BxGdiCombobox
        Me.SuspendLayout()
        '
        'RefreshButton
        '
        Me.RefreshButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RefreshButton.BackColor = System.Drawing.Color.Transparent
        Me.RefreshButton.DialogResult = System.Windows.Forms.DialogResult.None
        Me.RefreshButton.FakeEnabled = False
        Me.RefreshButton.Image = Nothing
        Me.RefreshButton.Location = New System.Drawing.Point(228, 22)
        Me.RefreshButton.Name = "RefreshButton"
        Me.RefreshButton.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.RefreshButton.Size = New System.Drawing.Size(130, 23)
        Me.RefreshButton.TabIndex = 59
        Me.RefreshButton.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.RefreshButton.TextStringID = 170
        Me.RefreshButton.TextWithColon = False
        Me.RefreshButton.Title = Nothing
        Me.RefreshButton.TitleColor = System.Drawing.SystemColors.WindowText
        '
        'BxGdiCombobox1
        '
        Me.BxGdiCombobox1.AutoShowDropDown = True
        Me.BxGdiCombobox1.AutoShowDropDownThreshold = 1
        Me.BxGdiCombobox1.BackColor = System.Drawing.Color.Transparent
        Me.BxGdiCombobox1.ComboBoxItemTextOffset = New System.Drawing.Point(22, 0)
        Me.BxGdiCombobox1.DialogResult = System.Windows.Forms.DialogResult.None
        Me.BxGdiCombobox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BxGdiCombobox1.FakeEnabled = False
        Me.BxGdiCombobox1.ForeColor = System.Drawing.Color.Teal
        Me.BxGdiCombobox1.HideButtonBounds = True
        Me.BxGdiCombobox1.Image = My.Resources.Resources.bx_programmer_pe_48x48_3241
        Me.BxGdiCombobox1.ImageOffset = New System.Drawing.Point(22, 2)
        Me.BxGdiCombobox1.Location = New System.Drawing.Point(0, 0)
        Me.BxGdiCombobox1.Name = "BxGdiCombobox1"
        Me.BxGdiCombobox1.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.BxGdiCombobox1.ShowDropDownButton = True
        Me.BxGdiCombobox1.Size = New System.Drawing.Size(388, 48)
        Me.BxGdiCombobox1.TabIndex = 57
        Me.BxGdiCombobox1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BxGdiCombobox1.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.BxGdiCombobox1.TextWithColon = False
        Me.BxGdiCombobox1.Title = "Bitte wählen Sie zunächst ein Programmiergerät aus!"
        Me.BxGdiCombobox1.TitleColor = System.Drawing.SystemColors.WindowText
        Me.BxGdiCombobox1.TitleStringID = 269
        '
        'ChooseProgrammer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RefreshButton)
        Me.Controls.Add(Me.BxGdiCombobox1)
        Me.Name = "ChooseProgrammer"
        Me.Size = New System.Drawing.Size(388, 48)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BxGdiCombobox1 As Bridalio.Windows.Forms.BxGdiCombobox
    Friend WithEvents RefreshButton As Bridalio.Windows.Forms.BxGdiButton

End Class
End Namespace
