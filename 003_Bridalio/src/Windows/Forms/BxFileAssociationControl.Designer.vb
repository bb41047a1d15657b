Namespace Windows.Forms
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class BxFileAssociationControl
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
            Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
            Me.panelFileAssociations = New System.Windows.Forms.Panel()
            Me.lblRequiresReboot = New BxLabel()
            Me.SuspendLayout()
            '
            'OpenFileDialog1
            '
            Me.OpenFileDialog1.FileName = "OpenFileDialog1"
            '
            'panelFileAssociations
            '
            Me.panelFileAssociations.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.panelFileAssociations.AutoScroll = True
            Me.panelFileAssociations.Location = New System.Drawing.Point(6, 64)
            Me.panelFileAssociations.Name = "panelFileAssociations"
            Me.panelFileAssociations.Size = New System.Drawing.Size(621, 284)
            Me.panelFileAssociations.TabIndex = 17
            '
            'lblRequiresReboot
            '
            Me.lblRequiresReboot.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.lblRequiresReboot.Location = New System.Drawing.Point(6, 9)
            Me.lblRequiresReboot.Name = "lblRequiresReboot"
            Me.lblRequiresReboot.Size = New System.Drawing.Size(618, 52)
            Me.lblRequiresReboot.SkipEvents = False
            Me.lblRequiresReboot.TabIndex = 18
            '
            'BxFileAssociationControl
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.lblRequiresReboot)
            Me.Controls.Add(Me.panelFileAssociations)
            Me.Name = "BxFileAssociationControl"
            Me.Size = New System.Drawing.Size(627, 348)
            Me.ResumeLayout(False)

        End Sub
        Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
        Friend WithEvents panelFileAssociations As System.Windows.Forms.Panel
        Friend WithEvents lblRequiresReboot As Bridalio.Windows.Forms.BxLabel

    End Class
End Namespace
