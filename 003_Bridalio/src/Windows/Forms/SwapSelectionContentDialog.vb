' A dialog whose two buttons close it with an OK or Cancel result, and which registers with the
' string provider so its caption follows language changes.
Imports Bridalio.Localizer

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class SwapSelectionContentDialog
    Implements ILanguageObserver

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BxRibbonButton1.Click
        ' Setting DialogResult before Close lets a ShowDialog caller read OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BxRibbonButton2.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub New()
        'Dieser Aufruf ist für den Designer.
        InitializeComponent()

        ' Registration comes after InitializeComponent, so the form is built before any language
        ' callback can set its caption.
        StringProvider.AddLanguageObserver(Me)

    End Sub

    Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
        'Texte setzen
        Me.Text = StringProvider.Strings.Edit.SwapData
    End Sub
End Class
End Namespace
