' Shows a modal dialog that reports OK or Cancel through DialogResult and keeps its title in the
' current language by registering itself with the string provider.
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> Public Class CopySelectionDialog
    Inherits BxCustomForm
    Implements Bridalio.Localizer.ILanguageObserver

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Localizer.StringProvider.AddLanguageObserver(Me)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BxRibbonButton1.Click
        ' Setting DialogResult before Close lets a ShowDialog caller read which button dismissed
        ' the form.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BxRibbonButton2.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The string provider calls this on a language change; the argument is ignored and only the
    ''' title is reset.
    ''' </summary>
    Public Sub LanguageChanged(ByVal cObject As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
        Me.Text = Localizer.StringProvider.Strings.Edit.CopySelection
    End Sub
End Class
End Namespace
