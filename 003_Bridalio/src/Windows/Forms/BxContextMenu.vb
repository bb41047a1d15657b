' Context menu strip that offers both base constructors, the second letting an IContainer hold it
' as a component. Its message and command-key overrides leave all handling to the base class, so
' it behaves like a plain ContextMenuStrip.
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxContextMenu
    Inherits System.Windows.Forms.ContextMenuStrip

#Region "constructeur"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub
#End Region

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)


        ' Every message, these two included, still
        ' reaches the base unchanged.
        Select Case m.Msg
            Case SafeNativeMethods.WindowMessage.WM_CONTEXTMENU ' Aufruf
                Exit Select
            Case SafeNativeMethods.WindowMessage.WM_KEYUP  ' Verlassen
                Dim ID As Integer = m.WParam.ToInt32()
        End Select
        MyBase.WndProc(m)
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef m As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Return MyBase.ProcessCmdKey(m, keyData)
    End Function
End Class
End Namespace
