Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChooseProcessStepJob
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
        Me.components = New System.ComponentModel.Container()
        Me.C_UseInProcess = New System.Windows.Forms.CheckBox()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.pboNotSupported = New System.Windows.Forms.PictureBox()
        Me.PB_Progress = New Bridalio.Windows.Forms.BxPercentProgressBar()
        Me.B_Process = New Bridalio.Windows.Forms.BxGdiButton()
        CType(Me.pboNotSupported, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C_UseInProcess
        '
        Me.C_UseInProcess.AutoSize = True
        Me.C_UseInProcess.Checked = True
        Me.C_UseInProcess.CheckState = System.Windows.Forms.CheckState.Checked
        Me.C_UseInProcess.Location = New System.Drawing.Point(3, 6)
        Me.C_UseInProcess.Name = "C_UseInProcess"
        Me.C_UseInProcess.Size = New System.Drawing.Size(15, 14)
        Me.C_UseInProcess.TabIndex = 179
        Me.C_UseInProcess.UseVisualStyleBackColor = True
        '
        'pboNotSupported
        '
        Me.pboNotSupported.BackColor = System.Drawing.Color.Transparent
        Me.pboNotSupported.Image = My.Resources.Resources.information16
        Me.pboNotSupported.Location = New System.Drawing.Point(3, 4)
        Me.pboNotSupported.Name = "pboNotSupported"
        Me.pboNotSupported.Size = New System.Drawing.Size(16, 16)
        Me.pboNotSupported.TabIndex = 180
        Me.pboNotSupported.TabStop = False
        Me.pboNotSupported.Visible = False
        '
        'PB_Progress
        '
        Me.PB_Progress.GrowOnly = True
        Me.PB_Progress.Location = New System.Drawing.Point(230, 3)
        Me.PB_Progress.Name = "PB_Progress"
        Me.PB_Progress.Size = New System.Drawing.Size(171, 20)
        Me.PB_Progress.TabIndex = 178
        Me.PB_Progress.Value = 100
        Me.PB_Progress.Visible = False
        '
        'B_Process
        '
        Me.B_Process.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.B_Process.BackColor = System.Drawing.Color.Transparent
        Me.B_Process.DialogResult = System.Windows.Forms.DialogResult.None
        Me.B_Process.FakeEnabled = False
        Me.B_Process.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.B_Process.ForeColor = System.Drawing.SystemColors.ControlText
        Me.B_Process.HideButtonBounds = True
        Me.B_Process.Image = Nothing
        Me.B_Process.Location = New System.Drawing.Point(24, 0)
        Me.B_Process.Name = "B_Process"
        Me.B_Process.Renderer = Bridalio.Windows.Forms.BxRenderer.ProgExpress
        Me.B_Process.Size = New System.Drawing.Size(380, 24)
        Me.B_Process.TabIndex = 177
        Me.B_Process.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.B_Process.TextAreaPadding = New System.Windows.Forms.Padding(0)
        Me.B_Process.TextWithColon = False
        Me.B_Process.Title = Nothing
        Me.B_Process.TitleColor = System.Drawing.SystemColors.ControlText
        '
        'ChooseProcessStepJob
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PB_Progress)
        Me.Controls.Add(Me.C_UseInProcess)
        Me.Controls.Add(Me.B_Process)
        Me.Controls.Add(Me.pboNotSupported)
        Me.Name = "ChooseProcessStepJob"
        Me.Size = New System.Drawing.Size(404, 24)
        CType(Me.pboNotSupported, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents C_UseInProcess As System.Windows.Forms.CheckBox
    Friend WithEvents PB_Progress As Bridalio.Windows.Forms.BxPercentProgressBar
    Friend WithEvents B_Process As Bridalio.Windows.Forms.BxGdiButton
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents pboNotSupported As System.Windows.Forms.PictureBox

End Class
End Namespace
