Namespace Windows.Forms

    Partial Class BxFastCombobox(Of T)
        Inherits System.Windows.Forms.UserControl

        Private Sub InitializeComponent()
            SuspendLayout()
            ' 
            ' BxCombobox
            ' 
            Name = "BxCombobox"
            Size = New System.Drawing.Size(150, 24)
            ResumeLayout(False)

        End Sub

        <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
        Partial Private Class BxComboboxDropList
            Inherits BxPopupWindow

            'Required by the Windows Form Designer
            Private components As System.ComponentModel.IContainer

            Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar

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

            <System.Diagnostics.DebuggerStepThrough()> _
            Private Sub InitializeComponent()
                Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
                Me.SuspendLayout()
                ' 
                ' BxComboboxDropList
                ' 
                Me.BackColor = System.Drawing.SystemColors.Window
                Me.ClientSize = New System.Drawing.Size(232, 264)
                Me.Name = "BxComboboxDropList"
                Me.Text = "BxComboboxDropList"
                ' 
                ' VScrollBar1
                ' 
                Me.VScrollBar1.Dock = System.Windows.Forms.DockStyle.Right
                Me.VScrollBar1.Location = New System.Drawing.Point(133, 0)
                Me.VScrollBar1.Name = "VScrollBar1"
                Me.VScrollBar1.Size = New System.Drawing.Size(17, 150)
                Me.VScrollBar1.TabIndex = 0
                Me.VScrollBar1.Visible = False
                Me.Controls.Add(Me.VScrollBar1)
                Me.ResumeLayout(False)
            End Sub

        End Class

    End Class
End Namespace
