' Reports an exception to the user. One buffer holds the optional start text and the top-level
' message. A second buffer collects the stack trace plus the message and stack trace of up to two
' inner exceptions. The clipboard gets both parts joined, while the dialog shows only the first
' part followed by a localized string.
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Windows.Forms

    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxErrorMessageGenerator

        ''' <summary>Shows the entire exception message to the user.</summary>
        ''' <param name="ex">Exception with inforamtions.</param>
        ''' <remarks>Call this when an exception occures and You want to show it to the user.</remarks>
        Public Shared Sub ShowErrorMessage(ByVal ex As Exception, ByVal StartText As String)
            Dim msgBoxText As StringBuilder = New StringBuilder
            Dim clipboardText As StringBuilder = New StringBuilder
            ' Null or empty start text is skipped, so the message has no leading blank line.
            If Not String.IsNullOrEmpty(StartText) Then
                msgBoxText.AppendLine(StartText)
                msgBoxText.AppendLine()
            End If
            msgBoxText.AppendLine(ex.Message)
            msgBoxText.AppendLine()
            clipboardText.AppendLine(ex.StackTrace)
            If ex.InnerException IsNot Nothing Then
                clipboardText.AppendLine(ex.InnerException.Message)
                clipboardText.AppendLine()
                clipboardText.AppendLine(ex.InnerException.StackTrace)
                ' Exceptions nested deeper than two levels are not included.
                If ex.InnerException.InnerException IsNot Nothing Then
                    clipboardText.AppendLine(ex.InnerException.InnerException.Message)
                    clipboardText.AppendLine()
                    clipboardText.AppendLine(ex.InnerException.InnerException.StackTrace)
                End If
            End If


            ' Cleared first so the clipboard holds nothing but this report.
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(msgBoxText.ToString & clipboardText.ToString)
            BxMsgBox.ShowDialog(msgBoxText.ToString & Localizer.StringProvider.Strings.Common.ErrorSendDetailsToBridalio)

        End Sub

    End Class


End Namespace
