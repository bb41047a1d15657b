Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxTextDataView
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
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DeleteButton = New System.Windows.Forms.PictureBox()
        Me.EditPictureBox = New System.Windows.Forms.PictureBox()
        Me.ContentToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ContentTextBox = New BxTextDataViewRichtextbox()
        Me.Panel1.SuspendLayout()
        CType(Me.DeleteButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EditPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.DeleteButton)
        Me.Panel1.Controls.Add(Me.EditPictureBox)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(23, 105)
        Me.Panel1.TabIndex = 3
        '
        'DeleteButton
        '
        Me.DeleteButton.Image = My.Resources.Resources.delete_16x16_32
        Me.DeleteButton.Location = New System.Drawing.Point(3, 29)
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Size = New System.Drawing.Size(16, 16)
        Me.DeleteButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.DeleteButton.TabIndex = 2
        Me.DeleteButton.TabStop = False
        Me.DeleteButton.Visible = False
        '
        'EditPictureBox
        '
        Me.EditPictureBox.Image = My.Resources.Resources.edit_16x16_32
        Me.EditPictureBox.Location = New System.Drawing.Point(3, 7)
        Me.EditPictureBox.Name = "EditPictureBox"
        Me.EditPictureBox.Size = New System.Drawing.Size(16, 16)
        Me.EditPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.EditPictureBox.TabIndex = 2
        Me.EditPictureBox.TabStop = False
        Me.EditPictureBox.Visible = False
        '
        'ContentToolTip
        '
        Me.ContentToolTip.ShowAlways = True
        Me.ContentToolTip.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ContentToolTip.ToolTipTitle = "Information"
        '
        'ContentTextBox
        '
        Me.ContentTextBox.BackColor = System.Drawing.Color.White
        Me.ContentTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ContentTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContentTextBox.Location = New System.Drawing.Point(23, 0)
        Me.ContentTextBox.Name = "ContentTextBox"
        Me.ContentTextBox.ReadOnly = True
        Me.ContentTextBox.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.ContentTextBox.Size = New System.Drawing.Size(535, 105)
        Me.ContentTextBox.TabIndex = 0
        Me.ContentTextBox.Text = ""
        '
        'BxTextDataView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ContentTextBox)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "BxTextDataView"
        Me.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.Size = New System.Drawing.Size(562, 105)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.DeleteButton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EditPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents EditPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents DeleteButton As System.Windows.Forms.PictureBox
    Friend WithEvents ContentToolTip As System.Windows.Forms.ToolTip
    Private WithEvents ContentTextBox As BxTextDataViewRichtextbox
End Class
End Namespace
