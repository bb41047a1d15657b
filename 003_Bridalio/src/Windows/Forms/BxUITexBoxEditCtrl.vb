' Text box control that only forwards its constructor and overrides the text-change hook without
' adding behaviour.
Namespace Windows.Forms

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxUITexBoxEditCtrl
        Inherits BxUITextboxCtrl
        Public Sub New(ByVal host As IBxUIHost, ByVal theBounds As Rectangle, ByVal theText As String)
            MyBase.New(host, theBounds, theText)
        End Sub

        Protected Overrides Sub OnTextChanged()
            MyBase.OnTextChanged()

        End Sub

    End Class
End Namespace
