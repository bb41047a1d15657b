' Collects a bug report (summary, description, reply address, optional exception and file
' attachments) and posts it through the BxReport1 component. Setting TheException shows the
' details panel and sets whether submission is allowed, and the text and attachment handlers
' recompute that state whenever the inputs change. Submitting copies the form's fields into
' BxReport1, forwards only attachments whose files still exist, and closes the form once
' PostReport returns a non-null identifier, which LastReportGuid then exposes. The exit button
' closes the form with DialogResult.Abort instead of the default result.
Imports System.ComponentModel
Imports System.IO
Imports Bridalio.Localizer
Imports Bridalio.Shared.Web

Namespace Windows.Forms

<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxBugReportDialog
    Inherits BxForm

    Private myException As Exception = Nothing

    Private myShowExitApplicationButton As Boolean = False

    <DefaultValue(False)> _
    Public Property ShowExitApplicationButton() As Boolean
        Get
            ' This keeps the requested value, which starts hidden as the designer sets it, matching
            ' DefaultValue(False).
            Return myShowExitApplicationButton
        End Get
        Set(ByVal value As Boolean)
            myShowExitApplicationButton = value
            ' Showing or hiding the button here keeps it in step with the stored flag.
            Me.ExitApplicationButton.Visible = value
        End Set
    End Property

    Public Property TheException() As Exception
        Get
            Return myException
        End Get
        Set(ByVal value As Exception)
            myException = value

            ' Clearing the exception also disables submission, even if text was already typed,
            ' until the next text or attachment change re-evaluates it.
            Dim hasException As Boolean = (myException IsNot Nothing)

            Me.DetailsPanel.Visible = hasException
            Me.SubmitBugBtn.Enabled = hasException
        End Set
    End Property

    Private Sub DetailsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailsButton.Click
        Using dialog As New BxExceptionDetails
            dialog.ChoosenException = myException
            dialog.ShowDialog()
        End Using
    End Sub

    Private Sub AddAttachmentsLinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles AddAttachmentsLinkLabel.LinkClicked
        Using dialog As New OpenFileDialog
            dialog.Multiselect = True
            If dialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                For Each file As String In dialog.FileNames
                    If IO.File.Exists(file) Then
                        Dim ext As String = IO.Path.GetExtension(file)
                        ' The comparison ignores case, so ".EXE" is caught as well as ".exe".
                        If Not String.IsNullOrEmpty(ext) AndAlso ext.Equals(".exe", StringComparison.OrdinalIgnoreCase) Then
                            'it is an executable, warn user
                            If MsgBox(String.Format(Localizer.StringProvider.Strings.Bugs.ExeWarning, IO.Path.GetFileName(file)), MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, My.Application.Info.ProductName) = MsgBoxResult.Cancel Then
                                ' Cancel stops the whole loop, so later files are not added and
                                ' the submit state is not recomputed. For example, picking a.txt,
                                ' b.exe and c.txt and then pressing Cancel adds only a.txt.
                                Return
                            End If
                            ' OK skips only this executable, which is never added to the list.
                            Continue For
                        End If

                        Me.AttachmentsListBox.Items.Add(file)
                    End If
                Next
                ' An attachment on its own is enough to allow submission, so the button state is
                ' recomputed after the list changes.
                SubjectTextbox_TextChanged(Me, EventArgs.Empty)
            End If
        End Using
    End Sub

    Public Property Email() As String
        Get
            Return ReplyAddressTextbox.Text
        End Get
        Set(ByVal value As String)
            Me.ReplyAddressTextbox.Text = value
        End Set
    End Property

    Public Property StoreEmailAddress() As Boolean
        Get
            Return StoreEmailAddressCheckBox.Checked
        End Get
        Set(ByVal value As Boolean)
            StoreEmailAddressCheckBox.Checked = value
        End Set
    End Property

    Private Sub AttachmentsListBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles AttachmentsListBox.KeyDown
        If e.KeyCode = Keys.Delete Then
            AttachmentsListBox.Items.Remove(AttachmentsListBox.SelectedItem)
            SubjectTextbox_TextChanged(Me, EventArgs.Empty)
        End If
    End Sub

    Private myLastReportGuid As String

    Public ReadOnly Property LastReportGuid() As String
        Get
            Return myLastReportGuid
        End Get
    End Property

    Private Sub AttachmentsListBox_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles AttachmentsListBox.DoubleClick
        If AttachmentsListBox.SelectedItem IsNot Nothing Then
            Try
                ' This opens the file with the shell's associated program, and any failure is
                ' shown to the user instead of being thrown.
                Process.Start(CStr(AttachmentsListBox.SelectedItem))
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
    End Sub

    Private Sub SubmitBugBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubmitBugBtn.Click
        Me.BxReport1.Summary = Me.SubjectTextbox.Text
        Me.BxReport1.Description = Me.BodyTextBox.Text
        Me.BxReport1.ReplyAddress = Me.Email
        Me.BxReport1.ThrownException = Me.TheException

        ' Clearing first means a retry after a failed post does not add the same attachments
        ' twice.
        Me.BxReport1.Attachments.Clear()
        For Each attachment As String In Me.AttachmentsListBox.Items()
            ' Files deleted since they were listed are silently left out of the report.
            If File.Exists(attachment) Then
                Me.BxReport1.Attachments.Add(attachment)
            End If
        Next

        Dim reportGuid As String = Me.BxReport1.PostReport()

        Dim success As Boolean = False
        ' A Nothing result counts as failure, so the form stays open for a retry and
        ' LastReportGuid keeps its previous value.
        If reportGuid IsNot Nothing Then
            'success
            myLastReportGuid = reportGuid
            success = True
        End If

        If success = True Then
            Me.Close()
        Else
            MsgBox("I'm sorry: We failed to commit your bug report. Maybe this problem persists only temporary.", MsgBoxStyle.Critical, "Commit failed!")
        End If
    End Sub

    ''' <summary>
    ''' This is also called directly after attachment changes. Submission is allowed when any one
    ''' input is present; for example, an empty subject and body with a single attachment still
    ''' enables the button.
    ''' </summary>
    Private Sub SubjectTextbox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubjectTextbox.TextChanged, BodyTextBox.TextChanged
        'enable Commit button if there is something entered for the bug report
        Me.SubmitBugBtn.Enabled = Not String.IsNullOrEmpty(Me.SubjectTextbox.Text) OrElse Not String.IsNullOrEmpty(Me.BodyTextBox.Text) OrElse Me.AttachmentsListBox.Items.Count > 0 OrElse Me.TheException IsNot Nothing
    End Sub

    Private Sub ExitApplicationButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitApplicationButton.Click
        ' Abort marks this close as an explicit request to exit, separate from a successful
        ' submit.
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub

End Class
End Namespace
