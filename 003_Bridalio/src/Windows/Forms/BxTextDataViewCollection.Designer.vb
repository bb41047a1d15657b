Option Strict On
Option Explicit On
Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxTextDataViewCollection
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
        Me.LeftPanel = New System.Windows.Forms.Panel
        Me.PrevButton = New System.Windows.Forms.PictureBox
        Me.NewButton = New System.Windows.Forms.PictureBox
        Me.RightPanel = New System.Windows.Forms.Panel
        Me.NextButton = New System.Windows.Forms.PictureBox
        Me.ContentArea = New System.Windows.Forms.Panel
        Me.LeftPanel.SuspendLayout()
        CType(Me.PrevButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NewButton, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RightPanel.SuspendLayout()
        CType(Me.NextButton, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LeftPanel
        '
        Me.LeftPanel.BackColor = System.Drawing.Color.White
        Me.LeftPanel.Controls.Add(Me.PrevButton)
        Me.LeftPanel.Controls.Add(Me.NewButton)
        Me.LeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.LeftPanel.Name = "Panel1"
        Me.LeftPanel.Size = New System.Drawing.Size(24, 231)
        Me.LeftPanel.TabIndex = 0
        '
        'PrevButton
        '
        Me.PrevButton.Image = My.Resources.Resources.arrow_left_blue_16x16
        Me.PrevButton.Location = New System.Drawing.Point(5, 88)
        Me.PrevButton.Name = "PrevButton"
        Me.PrevButton.Size = New System.Drawing.Size(16, 16)
        Me.PrevButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PrevButton.TabIndex = 0
        Me.PrevButton.TabStop = False
        '
        'NewButton
        '
        Me.NewButton.Image = My.Resources.Resources.document_new_16x16_32
        Me.NewButton.Location = New System.Drawing.Point(5, 6)
        Me.NewButton.Name = "NewButton"
        Me.NewButton.Size = New System.Drawing.Size(16, 16)
        Me.NewButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.NewButton.TabIndex = 0
        Me.NewButton.TabStop = False
        '
        'RightPanel
        '
        Me.RightPanel.BackColor = System.Drawing.Color.White
        Me.RightPanel.Controls.Add(Me.NextButton)
        Me.RightPanel.Location = New System.Drawing.Point(775, 0)
        Me.RightPanel.Name = "RightPanel"
        Me.RightPanel.Size = New System.Drawing.Size(24, 231)
        Me.RightPanel.TabIndex = 1
        '
        'NextButton
        '
        Me.NextButton.Image = My.Resources.Resources.arrow_right_blue_16x16
        Me.NextButton.Location = New System.Drawing.Point(5, 88)
        Me.NextButton.Name = "NextButton"
        Me.NextButton.Size = New System.Drawing.Size(16, 16)
        Me.NextButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.NextButton.TabIndex = 0
        Me.NextButton.TabStop = False
        '
        'ContentArea
        '
        Me.ContentArea.BackColor = System.Drawing.Color.White
        Me.ContentArea.Location = New System.Drawing.Point(24, 0)
        Me.ContentArea.Name = "ContentArea"
        Me.ContentArea.Size = New System.Drawing.Size(753, 231)
        Me.ContentArea.TabIndex = 2
        '
        'BxTextDataViewCollection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ContentArea)
        Me.Controls.Add(Me.RightPanel)
        Me.Controls.Add(Me.LeftPanel)
        Me.Name = "BxTextDataViewCollection"
        Me.Size = New System.Drawing.Size(801, 231)
        Me.LeftPanel.ResumeLayout(False)
        Me.LeftPanel.PerformLayout()
        CType(Me.PrevButton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NewButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RightPanel.ResumeLayout(False)
        Me.RightPanel.PerformLayout()
        CType(Me.NextButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LeftPanel As System.Windows.Forms.Panel
    Friend WithEvents RightPanel As System.Windows.Forms.Panel
    Friend WithEvents ContentArea As System.Windows.Forms.Panel
    Friend WithEvents NewButton As System.Windows.Forms.PictureBox
    Friend WithEvents PrevButton As System.Windows.Forms.PictureBox
    Friend WithEvents NextButton As System.Windows.Forms.PictureBox

End Class
End Namespace
