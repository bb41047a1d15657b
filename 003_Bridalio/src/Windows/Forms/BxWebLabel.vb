' Label that hands its URL to Process.Start when clicked and does nothing while URL is Nothing.
' For hover feedback, BxLinkLabel.ReplaceOwnFont swaps in an underlined copy of the current font
' on mouse enter and a copy without underline on leave, with myFont passed along each time.
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Partial Public Class BxWebLabel

    Private myURL As String
    Private myFont As Font

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Die URL, die bei einem Klick aufgerufen wird
    ''' </summary>
    Public Property URL() As String
        Get
            Return myURL
        End Get
        Set(ByVal value As String)
            myURL = value
        End Set
    End Property


    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)

        If myURL IsNot Nothing Then
            Process.Start(myURL)
        End If
    End Sub

    Private Sub BxWebLabel_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        BxLinkLabel.ReplaceOwnFont(Me, myFont, New Font(Font, Font.Style Or FontStyle.Underline))
    End Sub

    Private Sub BxWebLabel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        BxLinkLabel.ReplaceOwnFont(Me, myFont, New Font(Font, Font.Style And Not FontStyle.Underline))
    End Sub
End Class
End Namespace
