#Region "Imports statements"

Imports Bridalio.Shared.BxTypes
Imports Bridalio.Localizer

#End Region
Namespace Windows.Forms
''' <summary>
''' Dialog asking for one number to fill the selection; callers read OK or Cancel from the
''' DialogResult.
''' </summary>
Public Class SetSelectionDialog
    Inherits BxCustomForm
    Implements Bridalio.Localizer.ILanguageObserver

#Region "Members"
    Friend WordLength As BxWordLength
#End Region

#Region "Constructors"
    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        ' Registered so LanguageChanged retitles the dialog whenever the application language
        ' changes.
        StringProvider.AddLanguageObserver(Me)
        Me.BxNumberBox1.Value = 0


    End Sub
#End Region

#Region "Events"

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles BxRibbonButton1.Click

        'Some basic form settings
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles BxRibbonButton2.Click

        'Some basic form settings
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub
#End Region

#Region "Implements Bridalio.Localizer.ILanguageObserver"

    ''' <summary>
    '''  Update UI elements
    ''' </summary>
    Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
        Me.Text = StringProvider.Strings.Edit.FillSelection

    End Sub

#End Region


    ''' <summary>
    ''' Focus and selection only take effect once the form is visible, so this runs on Shown rather
    ''' than in the constructor.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)

        'Select number, so the user can enter a value without selecting the number first
        Me.BxNumberBox1.SelectAll()
        Me.BxNumberBox1.Focus()

    End Sub
End Class
End Namespace
