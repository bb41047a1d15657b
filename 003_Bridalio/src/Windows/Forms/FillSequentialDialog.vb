' Modal dialog that closes with OK or Cancel, and parses and formats unsigned 64-bit values as
' hexadecimal or decimal depending on one shared flag. The title follows the localizer's current
' language.
Imports System.Globalization

Namespace Windows.Forms
Public Class FillSequentialDialog
    Implements Bridalio.Localizer.ILanguageObserver
    ''' <summary>
    ''' Starts as hexadecimal, so parsing and formatting agree on the base until this changes.
    ''' </summary>
    Private m_NumbersAreHexBased As Boolean = True
    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Bridalio.Localizer.StringProvider.AddLanguageObserver(Me)
        ' Sets the title right away instead of waiting for a language change.
        LanguageChanged(Me)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BxRibbonButton1.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BxRibbonButton2.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Function TryGetValue(ByVal textbox As TextBox, ByRef value As ULong) As Boolean
        Dim style As NumberStyles = NumberStyles.None
        If m_NumbersAreHexBased Then style = NumberStyles.HexNumber
        ' With HexNumber, "1F" gives 31. With None, only plain decimal digits parse, so "1F"
        ' fails. Values above ULong.MaxValue fail in both bases.
        Return UInt64.TryParse(Trim(textbox.Text), style, CultureInfo.InvariantCulture, value)
    End Function

    Private Function GetValueText(ByVal value As ULong) As String
        If m_NumbersAreHexBased Then
            ' Uppercase with no prefix, for example 255 becomes "FF".
            Return value.ToString("X")
        Else
            Return value.ToString()
        End If
    End Function

    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        Me.Text = Bridalio.Localizer.StringProvider.Strings.HexEditor.FillSelectionSequential
    End Sub
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
    End Sub


End Class
End Namespace
