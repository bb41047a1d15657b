' Wraps a text-with-button control so that pressing its button opens the FTP browser dialog and,
' on OK, writes the chosen URI into the text. Host, user name and password are only passed through
' to that dialog, so they must be set before the button is clicked.
Imports System.ComponentModel

Namespace Windows.Forms
<Designer(GetType(BxFtpPathChooserDesigner))>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxFtpPathChooser

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub TextButtonCtrl_ButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextButtonCtrl.ButtonClicked
        ' On cancel the text keeps its previous value; only OK overwrites it.
        If FtpBrowserDialog.ShowDialog() = DialogResult.OK Then
            Me.AbsoluteUri = FtpBrowserDialog.SelectedFtpUri
        End If
    End Sub

    ''' <summary>
    ''' Reads and writes the text directly, so a value typed by hand is returned unchanged.
    ''' </summary>
    Property AbsoluteUri() As String
        Get
            Return Me.TextButtonCtrl.Text
        End Get
        Set(ByVal value As String)
            Me.TextButtonCtrl.Text = value
        End Set
    End Property

    Property FtpHost() As System.Uri
        Get
            Return FtpBrowserDialog.FtpHost
        End Get
        Set(ByVal value As System.Uri)
            FtpBrowserDialog.FtpHost = value
        End Set
    End Property

    Property UserName() As String
        Get
            Return FtpBrowserDialog.UserName
        End Get
        Set(ByVal value As String)
            FtpBrowserDialog.UserName = value
        End Set
    End Property

    Property Password() As String
        Get
            Return FtpBrowserDialog.Password
        End Get
        Set(ByVal value As String)
            FtpBrowserDialog.Password = value
        End Set
    End Property

End Class
End Namespace
