' Collects a five-part product key and the licensee's name and company in a registration dialog.
' Text changes in the five boxes enable the register button once their joined text reaches 25
' characters. A full box moves focus to the next, and Ctrl+V in the first box spreads a matching
' clipboard key over all five. Register builds a new licence, checks the key against the assigned
' licence stream, and on success fills the licence for the caller to read through SelectedLicence.
Option Strict On

Imports Bridalio.Localizer

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class RegistrationForm

    ''' <summary>
    ''' Counts failed register clicks for the dialog's lifetime and is never reset, so the third and
    ''' every later failure sets Cancel.
    ''' </summary>
    Private mRetryCount As Integer
    Private myLicence As BxLicence
    Private myLicenseStream As IO.Stream

#Region " Properties "

    ''' <summary>
    ''' Nothing until register is first clicked; after a rejected key it still holds the new
    ''' licence, without any captured data.
    ''' </summary>
    Public ReadOnly Property SelectedLicence() As BxLicence
        Get
            Return myLicence
        End Get
    End Property

    Private ReadOnly Property FullKey() As String
        Get
            ' Joins the boxes without separators, so a key pasted as E1234-AAAAA-BBBBB-CCCCC-DDDDD
            ' becomes E1234AAAAABBBBBCCCCCDDDDD, 25 characters.
            Return TextBox1.Text & TextBox2.Text & TextBox3.Text & TextBox4.Text & TextBox5.Text
        End Get
    End Property

    ' #Issue M014
    Public Property LicenseStream() As IO.Stream
        Get
            Return myLicenseStream
        End Get
        Set(ByVal Value As IO.Stream)
            myLicenseStream = Value
        End Set
    End Property

#End Region

#Region " Events "

    Private Sub Register_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRegister.Click
        myLicence = New BxLicence
        ' Blocks the UI thread for one second on every attempt before the key is checked.
        Threading.Thread.Sleep(1000)

        ' VALIDATE THE FULLKEY

        ' #Issue M014: Check the license file whenever the fullkey is being validated
        If myLicence.IsFullKeyValid(LicenseStream, FullKey) Then
            ' CAPTURE SOME LICENSE RELEVANT DATA 
            myLicence.DateOfFirstProgrammStart = Now.Date
            myLicence.ProductKey = FullKey
            ' Surrounding blanks are trimmed from name and company, while the key is stored
            ' exactly as typed.
            myLicence.Licensee = Trim(TextboxLicensee.Text)
            myLicence.Company = Trim(TextboxCompany.Text)

            ' CLOSE DIALOG
            DialogResult = System.Windows.Forms.DialogResult.OK
            Hide()
            Close()
        Else
            ' Invalid FULLKEY
            MsgBox(StringProvider.Strings.Dialogs.Activation.TheEnteredFullkeyIsInvalid, MsgBoxStyle.Critical, My.Application.Info.ProductName)

            mRetryCount += 1
            ' On a form shown with ShowDialog, setting DialogResult closes it, so the third
            ' failure ends the dialog.
            If mRetryCount >= 3 Then
                MsgBox(StringProvider.Strings.Dialogs.Activation.YouEnteredThreeInvalidFullKeys, MsgBoxStyle.Critical, My.Application.Info.ProductName)
                DialogResult = System.Windows.Forms.DialogResult.Cancel
            End If
        End If
    End Sub

    Private Sub TextBox1_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyUp, TextBox3.KeyUp, TextBox2.KeyUp, TextBox1.KeyUp
        ' If sender is Textbox then: Shifting automatically to the next Textbox
        If TypeOf sender Is TextBox Then TryNextTextboxShifting(sender)
    End Sub

    Private Sub TryNextTextboxShifting(ByVal sender As Object)
        Dim tb As TextBox = CType(sender, TextBox)
        ' Moves on only when the box holds exactly five characters; TextBox5 is not wired to
        ' KeyUp, so focus stays there.
        If tb.Text.Length = 5 Then
            If tb Is TextBox1 Then
                TextBox2.Focus()
            ElseIf tb Is TextBox2 Then
                TextBox3.Focus()
            ElseIf tb Is TextBox3 Then
                TextBox4.Focus()
            ElseIf tb Is TextBox4 Then
                TextBox5.Focus()
            End If
        End If
    End Sub

#End Region

#Region " Initializations "

    Private Sub RegistrationForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Initialize
        Me.Text = My.Application.Info.ProductName
        TextBox1.Focus()
    End Sub

#End Region

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged, TextBox5.TextChanged, TextBox4.TextChanged, TextBox3.TextChanged, TextBox2.TextChanged
        ' Enables at 25 or more characters in total, however they are spread over the boxes.
        BtnRegister.Enabled = FullKey.Length >= 25
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Restores the shortcuts that the paste handler below switches off.
        TextBox1.ShortcutsEnabled = True
    End Sub

    ' Issue M017: fix bug [ 3154811 ] Paste License Key from Clipboard
    Private Sub TextBox1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles TextBox1.PreviewKeyDown
        If e.Control = True AndAlso e.KeyCode = System.Windows.Forms.Keys.V AndAlso System.Windows.Forms.Clipboard.ContainsText Then
            Dim s = System.Windows.Forms.Clipboard.GetText
            ' Accepts one of five letters and four digits, then four groups of five word
            ' characters, each preceded by a single whitespace character or hyphen.
            If System.Text.RegularExpressions.Regex.IsMatch(s, "^[EHPTS]\d{4}[\s-]\w{5}[\s-]\w{5}[\s-]\w{5}[\s-]\w{5}$") Then
                ' PreviewKeyDown runs before the box handles Ctrl+V itself, so turning shortcuts
                ' off here keeps the raw clipboard text from landing in TextBox1 over the split
                ' part.
                TextBox1.ShortcutsEnabled = False
                ' The pattern guarantees exactly five parts of five characters each, so indexes 0
                ' to 4 all exist.
                Dim parts() = System.Text.RegularExpressions.Regex.Split(s, "[\s-]")
                TextBox1.Text = parts(0)
                TextBox2.Text = parts(1)
                TextBox3.Text = parts(2)
                TextBox4.Text = parts(3)
                TextBox5.Text = parts(4)
                BtnRegister.Focus()
            End If
        End If
    End Sub

End Class
End Namespace
