Imports Bridalio.Shared.BxTypes
Imports Bridalio.Localizer

Namespace Windows.Forms
''' <summary>
''' Dialog zum Erhöhen / Verringern von Werten
''' </summary>
Public Class IncreaseDecreaseDialog
    Inherits BxCustomForm
    Implements ILanguageObserver ' Interface zur Sprachumstellung

    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()


        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        ComboBox1.SelectedIndex = 0
        ' Registers this dialog so LanguageChanged updates the title when the language switches.
        StringProvider.AddLanguageObserver(Me)
    End Sub

    ''' <summary>
    ''' Klick auf OK
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BxRibbonButton1.Click
        ' Set before Close so ShowDialog returns OK.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Klick auf Cancel
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BxRibbonButton2.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Gibt die Rundungsmethode zurück
    ''' </summary>
    Public ReadOnly Property Rounding() As Bridalio.Shared.BxRounding
        Get
            ' Exact, or no checked button, yields Normal.
            Rounding = Bridalio.Shared.BxRounding.Normal

            If RadioCeiling.Checked Then
                Rounding = Bridalio.Shared.BxRounding.Ceiling
            ElseIf RadioFloor.Checked Then
                Rounding = Bridalio.Shared.BxRounding.Floor
            End If
        End Get
    End Property


    ''' <summary>
    ''' Min-Max festlegen
    ''' </summary>
    Private Sub RadioPercentOrValue_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioPercent.CheckedChanged, RadioValue.CheckedChanged
        Dim radioButton As System.Windows.Forms.RadioButton = TryCast(sender, System.Windows.Forms.RadioButton)

        ' Rounding matters only for percentages. Enabling follows which button raised the event,
        ' not its Checked state.
        GroupBox3.Enabled = sender Is RadioPercent

        Dim min, max As Integer

        ' Both buttons raise the event on a toggle. Only the newly checked one sets the range, so
        ' the unchecked one cannot overwrite it.
        If Not radioButton Is Nothing AndAlso radioButton.Checked Then
            If radioButton Is RadioPercent Then
                min = -500
                max = 500
            ElseIf radioButton Is RadioValue Then
                min = -255
                max = 255
            End If

            BxNumberBox1.Minimum = min
            ' Maximum is a ULong. max is positive in both branches, so this conversion does not
            ' fail.
            BxNumberBox1.Maximum = CULng(max)
        End If
    End Sub


    ''' <summary>
    ''' Strings ändern
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
        Me.Text = StringProvider.Strings.HexEditor.IncreaseDecrease
    End Sub

End Class
End Namespace
