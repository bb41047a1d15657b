' Sets WS_EX_COMPOSITED on the ListView window when the OS major version is 6 or higher, so the
' window and its children are painted double-buffered and flicker less.
Namespace Windows.Forms
''' <summary>
''' Bx Listview
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxListView
    Inherits System.Windows.Forms.ListView

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            If System.Environment.OSVersion.Version.Major >= 6 Then
                cp.ExStyle = cp.ExStyle Or &H2000000 ' WS_EX_COMPOSITED
            End If
            Return cp
        End Get
    End Property

End Class
End Namespace
