Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Runtime.InteropServices.ComVisible(True)> _
Partial Class BxListBoxControl(Of T)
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
        Me.ButtonToolStrip = New System.Windows.Forms.ToolStrip
        Me.AddButton = New BxToolStripButton
        Me.DeleteButton = New BxToolStripButton
        Me.ItemListBox = New System.Windows.Forms.ListBox
        Me.ButtonToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonToolStrip
        '
        Me.ButtonToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ButtonToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddButton, Me.DeleteButton})
        Me.ButtonToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.ButtonToolStrip.Name = "ButtonToolStrip"
        Me.ButtonToolStrip.Size = New System.Drawing.Size(365, 25)
        Me.ButtonToolStrip.TabIndex = 0
        Me.ButtonToolStrip.Text = "ToolStrip1"
        '
        'AddButton
        '
        Me.AddButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AddButton.Image = My.Resources.add_16x16_32
        Me.AddButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(23, 22)
        Me.AddButton.Text = "Hinzufügen"
        '
        'DeleteButton
        '
        Me.DeleteButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteButton.Image = My.Resources.delete_16x16_32
        Me.DeleteButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Size = New System.Drawing.Size(23, 22)
        Me.DeleteButton.Text = "DeleteButton"
        '
        'ItemListBox
        '
        Me.ItemListBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ItemListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ItemListBox.FormattingEnabled = True
        Me.ItemListBox.IntegralHeight = False
        Me.ItemListBox.Location = New System.Drawing.Point(0, 25)
        Me.ItemListBox.Name = "ItemListBox"
        Me.ItemListBox.Size = New System.Drawing.Size(365, 283)
        Me.ItemListBox.TabIndex = 1
        '
        'BxListBoxControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ItemListBox)
        Me.Controls.Add(Me.ButtonToolStrip)
        Me.Name = "BxListBoxControl"
        Me.Size = New System.Drawing.Size(365, 308)
        Me.ButtonToolStrip.ResumeLayout(False)
        Me.ButtonToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents AddButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents DeleteButton As Bridalio.Windows.Forms.BxToolStripButton
    Friend WithEvents ItemListBox As System.Windows.Forms.ListBox

End Class
End Namespace
