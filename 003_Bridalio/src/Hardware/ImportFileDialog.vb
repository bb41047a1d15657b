' Shows a dialog where the user picks an existing file and an integer offset, then hands both back
' through public fields after the form closes. The caller opens it and then reads ButtonImport:
' only when that field is True are FilePath and Offset freshly set. The constructor registers the
' form with StringProvider as a language observer, and the Disposed handler unregisters it. In
' between, LanguageChanged refreshes the title.
Imports Bridalio.Localizer

Namespace Hardware
Public Class ImportFileDialog
    Inherits Bridalio.Windows.Forms.BxCustomForm
    Implements Localizer.ILanguageObserver

    Public Sub New()
        InitializeComponent()
        ' Each filter entry is a localized description followed by "|" and its wildcard patterns,
        ' and the entries are chained with "|".
        BxFileChooser1.FileFilter = Bridalio.Localizer.StringProvider.Strings.Files.Extensions.AllFiles & " (*.*)|*.*|" & Bridalio.Localizer.StringProvider.Strings.Files.Extensions.BinaryFiles & " (*.bin; *._51)|*.bin;*._51|" & Bridalio.Localizer.StringProvider.Strings.Files.Extensions.IntelHexFiles & " (*.hex; *.ihx)|*.hex;*ihx|" & Bridalio.Localizer.StringProvider.Strings.Files.Extensions.MotorolaSRecordFiles & " (*.mhx; *.s19; *.mcd; *.tcd; *.gcc)|*.mhx;*.s19;*.mcd;*.tcd;*.gcc"
        BxFileChooser1.CheckFileExists = True
        ' Raising the maximum lets the offset go up to the largest value the Integer Offset field
        ' can hold.
        numOffset.Maximum = Integer.MaxValue
        StringProvider.AddLanguageObserver(Me)

    End Sub

    ''' <summary>
    ''' Set to True only by a validated OK click and to False by the close button. Closing the form
    ''' any other way leaves it at its previous value, which is False on a new instance.
    ''' </summary>
    Public ButtonImport As Boolean
    Public FilePath As String
    Public Offset As Integer

    ''' <summary>
    ''' An empty path or a path to a file that no longer exists keeps the dialog open. It focuses
    ''' the chooser and shows a message, leaving the result fields untouched.
    ''' </summary>
    Private Sub btnImportFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKBtn.ButtonClicked
        If BxFileChooser1.SelectedPath = "" Then
            BxFileChooser1.Focus()
            Windows.Forms.BxMsgBox.ShowDialog(StringProvider.Strings.Files.Messages.PleaseChooseAnExistingFile)
            Return
        Else
            Dim Finfo As New System.IO.FileInfo(BxFileChooser1.SelectedPath)
            If Finfo.Exists = False Then
                BxFileChooser1.Focus()
                Windows.Forms.BxMsgBox.ShowDialog(StringProvider.Strings.Files.Messages.PleaseChooseAnExistingFile)
                Return
            End If
        End If

        FilePath = BxFileChooser1.SelectedPath
        Offset = numOffset.IntegerValue
        ButtonImport = True
        Me.Close()
    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseBtn.ButtonClicked
        ButtonImport = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Pairs with AddLanguageObserver in the constructor, so the provider stops notifying a form
    ''' that has been disposed.
    ''' </summary>
    Private Sub ImportFileDialog_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        StringProvider.RemoveLanguageObserver(Me)
    End Sub

    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        Me.Text = StringProvider.Strings.Files.ImportFile
    End Sub

End Class
End Namespace
