Namespace Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BxCaptionPanel
    Inherits System.Windows.Forms.Panel

    Private components As System.ComponentModel.IContainer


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

    'Hinzugefügt für Wisseneinlage: WinFormDesigner verlangt diese Methode
    'Bearbeiten Sie die Prozedur mithilfe des Windows Form-Designers.  
    'Der Code kann mit dem Code-Editor nicht geändert werden.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

End Class
End Namespace
