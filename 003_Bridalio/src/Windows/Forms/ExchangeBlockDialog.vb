' A modal OK/Cancel dialog whose title follows the current language. It registers itself as a
' language observer when constructed, and each button sets DialogResult before closing so the
' caller of ShowDialog can read the choice.
Imports System.Windows.Forms

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class ExchangeBlockDialog
    Implements Bridalio.Localizer.ILanguageObserver

    Public Sub New()
        InitializeComponent()
        Bridalio.Localizer.StringProvider.AddLanguageObserver(Me)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BxRibbonButton1.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BxRibbonButton2.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reached through the observer registration made in the constructor; only the window title is
    ''' retranslated.
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        Me.Text = Bridalio.Localizer.StringProvider.Strings.Edit.SwapDataBlocks
    End Sub

End Class
End Namespace
