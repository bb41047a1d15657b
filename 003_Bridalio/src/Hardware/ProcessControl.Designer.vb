Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProcessControl
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        Try
            If disposing AndAlso (Not Me.components Is Nothing) Then
                Me.components.Dispose()

            End If

        Finally
            MyBase.Dispose(disposing)

        End Try

    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.JobPanel = New System.Windows.Forms.Panel()
        Me.btnChooseProcessSteps = New Bridalio.Hardware.ChooseProcessSteps()
        Me.ButtonPanel = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'JobPanel
        '
        Me.JobPanel.AutoScroll = True
        Me.JobPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.JobPanel.Location = New System.Drawing.Point(0, 48)
        Me.JobPanel.Name = "JobPanel"
        Me.JobPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.JobPanel.Size = New System.Drawing.Size(410, 167)
        Me.JobPanel.TabIndex = 181
        Me.JobPanel.Visible = True
        '
        'btnChooseProcessSteps
        '
        Me.btnChooseProcessSteps.Appeareance = Bridalio.Hardware.ProcessControlMode.NotSpecified
        Me.btnChooseProcessSteps.BackColor = System.Drawing.Color.Transparent
        Me.btnChooseProcessSteps.Copies = 1
        Me.btnChooseProcessSteps.CopiesVisible = True
        Me.btnChooseProcessSteps.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnChooseProcessSteps.Location = New System.Drawing.Point(0, 0)
        Me.btnChooseProcessSteps.Mode = Bridalio.Hardware.ChooseProcessStepsMode.Normal
        Me.btnChooseProcessSteps.Name = "btnChooseProcessSteps"
        Me.btnChooseProcessSteps.Size = New System.Drawing.Size(410, 48)
        Me.btnChooseProcessSteps.TabIndex = 180
        Me.btnChooseProcessSteps.UseCopySetsLabelInsteadOfCopy = False
        '
        'ButtonPanel
        '
        Me.ButtonPanel.AutoSize = True
        Me.ButtonPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.ButtonPanel.Location = New System.Drawing.Point(5, 10)
        Me.ButtonPanel.Name = "ButtonPanel"
        Me.ButtonPanel.Size = New System.Drawing.Size(410, 0)
        Me.ButtonPanel.TabIndex = 182
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.JobPanel)
        Me.Panel1.Controls.Add(Me.btnChooseProcessSteps)
        Me.Panel1.Location = New System.Drawing.Point(5, 280)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(410, 215)
        Me.Panel1.TabIndex = 0
        '
        'ProcessControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonPanel)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.Name = "ProcessControl"
        Me.Padding = New System.Windows.Forms.Padding(5, 10, 5, 0)
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Size = New System.Drawing.Size(420, 515)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents JobPanel As System.Windows.Forms.Panel
    Friend WithEvents btnChooseProcessSteps As ChooseProcessSteps
    Friend WithEvents ButtonPanel As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
End Namespace
