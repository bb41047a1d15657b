' Dialog form that shows one exception's message, stack trace, help link, source and type name.
' Assigning ChoosenException fills every field. The inner-exception button opens a new modal
' instance of this same form for the nested exception, so a chain is walked one level per dialog.
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxExceptionDetails


    Private myException As Exception
    Public Property ChoosenException() As Exception
        Get
            Return myException
        End Get
        Set(ByVal value As Exception)

            myException = value

            MessageTextbox.Text = myException.Message
            StackTextbox.Text = myException.StackTrace
            HelpTextBox.Text = myException.HelpLink
            SourceTextBox.Text = myException.Source

            ' The button shows only when a deeper exception exists, so its click handler never
            ' passes Nothing into the next dialog's setter.
            InnerExceptionBtn.Visible = Not (myException.InnerException Is Nothing)
            Me.Text = "Exception Type=""" & myException.GetType().Name & """"
        End Set
    End Property

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub InnerExceptionBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InnerExceptionBtn.Click
        Using nextException As New BxExceptionDetails()
            nextException.ChoosenException = myException.InnerException
            nextException.ShowDialog()
        End Using
    End Sub
End Class
End Namespace
