' Modal password prompt. The caller sets DescriptionID to choose the label text, shows the dialog,
' and then reads DialogResult and the trimmed Password. OK is enabled only while the box holds
' non-whitespace text. Each button sets the result before closing.
Namespace Windows.Forms
Partial Public Class BxPasswordDialog

    Public Property Password As String
        Get
            ' Spaces are dropped on both read and write, so "  ab " comes back as "ab".
            Return PasswordTextBox.Text.Trim()
        End Get
        Set(value As String)
            PasswordTextBox.Text = value.Trim()
        End Set
    End Property

    Public Property DescriptionID As Integer
        Get
            Return DescriptionLabel.TextStringID
        End Get
        Set(value As Integer)
            DescriptionLabel.TextStringID = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKBtn.ButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseBtn.ButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Public Sub New()
        InitializeComponent()
        PasswordTextBox.PasswordChar = "*"c
    End Sub

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
        PasswordTextBox.Focus()
    End Sub

    Private Sub PasswordTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PasswordTextBox.TextChanged
        ' Whitespace-only input such as "   " trims to length 0, which keeps OK disabled.
        OKBtn.Enabled = Password.Trim().Length > 0
    End Sub
End Class
End Namespace
