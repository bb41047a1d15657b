Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChooseProcessSteps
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
        Me.N_Copies = New System.Windows.Forms.NumericUpDown
        Me.StartProcessButton = New Bridalio.Windows.Forms.BxGdiButton
        CType(Me.N_Copies, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'N_Copies
        '
        Me.N_Copies.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.N_Copies.Location = New System.Drawing.Point(315, 25)
        Me.N_Copies.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.N_Copies.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.N_Copies.Name = "N_Copies"
        Me.N_Copies.Size = New System.Drawing.Size(60, 20)
        Me.N_Copies.TabIndex = 183
        Me.N_Copies.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.N_Copies.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'StartProcessButton
        '
        Me.StartProcessButton.BackColor = System.Drawing.Color.Transparent
        Me.StartProcessButton.DialogResult = System.Windows.Forms.DialogResult.None
        Me.StartProcessButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StartProcessButton.FakeEnabled = False
        Me.StartProcessButton.Image = My.Resources.Resources.media_play_pe_48x48
        Me.StartProcessButton.ImageOffset = New System.Drawing.Point(22, 1)
        Me.StartProcessButton.Location = New System.Drawing.Point(0, 0)
        Me.StartProcessButton.Name = "StartProcessButton"
        Me.StartProcessButton.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.StartProcessButton.ShowDropDownButton = True
        Me.StartProcessButton.Size = New System.Drawing.Size(398, 48)
        Me.StartProcessButton.TabIndex = 184
        Me.StartProcessButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StartProcessButton.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.StartProcessButton.TextWithColon = False
        Me.StartProcessButton.Title = "Starte Prozess"
        Me.StartProcessButton.TitleColor = System.Drawing.SystemColors.WindowText
        Me.StartProcessButton.TitleStringID = &H4B1
        '
        'ChooseProcessSteps
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.N_Copies)
        Me.Controls.Add(Me.StartProcessButton)
        Me.Name = "ChooseProcessSteps"
        Me.Size = New System.Drawing.Size(398, 48)
        CType(Me.N_Copies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents N_Copies As System.Windows.Forms.NumericUpDown
    Private WithEvents StartProcessButton As Bridalio.Windows.Forms.BxGdiButton

End Class
End Namespace
