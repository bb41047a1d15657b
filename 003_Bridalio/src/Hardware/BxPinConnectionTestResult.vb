#Region "imports"
Imports Bridalio.Localizer
#End Region

Namespace Hardware
''' <summary>
''' Window that shows an warning because of incorrect contact of the μC while pin connection test
''' </summary>
Public Class BxPinConnectionTestResult
    Implements Bridalio.Localizer.ILanguageObserver
    ' Declarations
    Private mTitleText As String
    ''' <summary>
    ''' Also refreshes the caption at once, so the new title shows without waiting for a language
    ''' change.
    ''' </summary>
    Public Sub SetErrorText(ByVal Text As String, ByVal TitleText As String)
        txtError.Text = Text
        mTitleText = TitleText
        Me.LanguageChanged(Me)
    End Sub

    ' Functions
    Public Sub New()
        ' Der Aufruf ist für den Windows Form-Designer erforderlich.
        Me.InitializeComponent()
        StringProvider.AddLanguageObserver(Me)
        ' Setting TopMost and then clearing it brings the dialog to the front once without keeping
        ' it above other windows.
        Me.TopMost = True
        Me.TopMost = False
    End Sub

    Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
        ' If SetErrorText was never called, mTitleText is Nothing, so the caption ends in ": ".
        Me.Text = StringProvider.Strings.Chip.Methods.PinConnectTest.PinContactErrorsTitle & ": " & Me.mTitleText
    End Sub
End Class
End Namespace
