Namespace Hardware
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JobLogView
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
        Dim FastColumn1 As Bridalio.Windows.Forms.FastColumn = New Bridalio.Windows.Forms.FastColumn
        Me.FastGrid1 = New Bridalio.Windows.Forms.FastGrid
        Me.SuspendLayout()
        '
        'FastGrid1
        '
        Me.FastGrid1.BackColor = System.Drawing.SystemColors.Window
        FastColumn1.ImageIndex = -1
        FastColumn1.Name = "Column"
        FastColumn1.Text = "Column"
        FastColumn1.Width = 100
        Me.FastGrid1.Columns.AddRange(New Bridalio.Windows.Forms.FastColumn() {FastColumn1})
        Me.FastGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FastGrid1.DragBox = New System.Drawing.Rectangle(0, 0, 0, 0)
        Me.FastGrid1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.FastGrid1.HideSelection = True
        Me.FastGrid1.HotColumn = Nothing
        Me.FastGrid1.Location = New System.Drawing.Point(0, 0)
        Me.FastGrid1.Name = "FastGrid1"
        Me.FastGrid1.Readonly = True
        Me.FastGrid1.RowHeaderWidth = 0
        Me.FastGrid1.ShowColumnHeaders = False
        Me.FastGrid1.ShowFullGrid = False
        Me.FastGrid1.ShowRowHeaders = False
        Me.FastGrid1.ShowTreeLines = True
        Me.FastGrid1.Size = New System.Drawing.Size(256, 303)
        Me.FastGrid1.TabIndex = 144
        Me.FastGrid1.TopRow = Nothing
        '
        'JobLogView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FastGrid1)
        Me.Name = "JobLogView"
        Me.Size = New System.Drawing.Size(256, 303)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FastGrid1 As Bridalio.Windows.Forms.FastGrid

End Class
End Namespace
