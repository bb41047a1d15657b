Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxComboBox
    Inherits System.Windows.Forms.ComboBox

    Public Sub New()

    End Sub

    ''' <summary>Deaktiviert das Scrollen über dieses Element</summary>
    ''' <param name="m">The Windows <see cref="T:System.Windows.Forms.Message" /> to process.</param>
    ''' <remarks>OI! Nicht ändern!</remarks>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The wheel changes the selection only while the pointer is over the
        ' box. Elsewhere, or when there is no parent, the message is swallowed with result 0.
        If (Me.Parent IsNot Nothing AndAlso Me.Bounds.Contains(Me.Parent.PointToClient(Control.MousePosition))) OrElse m.Msg <> SafeNativeMethods.WindowMessage.WM_MOUSEWHEEL Then
            MyBase.WndProc(m)
        Else
            m.Result = IntPtr.Zero
        End If
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        MyBase.OnMouseEnter(e)
    End Sub

End Class
End Namespace
