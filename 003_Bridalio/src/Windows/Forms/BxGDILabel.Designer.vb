Namespace Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxGDILabel
    ''' <summary> 
    ''' Erforderliche Designervariable.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary> 
    ''' Alle verwendeten Ressourcen bereinigen.
    ''' </summary>
    ''' <param name="disposing">True, wenn verwaltete Ressourcen gelöscht werden sollen; andernfalls False.</param>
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

#Region "Vom Komponenten-Designer generierter Code"

    ''' <summary> 
    ''' Erforderliche Methode für die Designerunterstützung.
    ''' Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'BxGDILabel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "BxGDILabel"
        Me.Size = New System.Drawing.Size(407, 119)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

End Namespace
