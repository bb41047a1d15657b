' Text control type that adds nothing to its base: the constructor only forwards the host, bounds
' and text.
Imports System.Drawing.Text

Namespace Windows.Forms

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxUITextboxCtrl
        Inherits BxUITextCtrl

        Public Sub New(ByVal host As IBxUIHost, ByVal theBounds As Rectangle, ByVal aText As String)
            MyBase.New(host, theBounds, aText)

        End Sub
    End Class
End Namespace
