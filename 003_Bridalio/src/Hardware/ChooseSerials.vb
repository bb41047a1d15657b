' A user control shows the current serial number settings on a button and opens the SerialNumbers
' dialog to edit them from either of its two buttons. The SerNumSet setter and language changes
' both lead to RefreshDisplay, which sets the button's title, text, font, colour and padding.
' Editing is blocked while the operator lock or the in-use lock is on.
Option Strict Off

Imports Bridalio.Hardware
Imports Bridalio.Localizer
Imports Bridalio.Windows
Imports Bridalio.Windows.Forms

Namespace Hardware
Public Class ChooseSerials
    Implements Localizer.ILanguageObserver

    ''' <summary>
    ''' Starts with a new SerialNumberSettings so RefreshDisplay always has settings to read; the
    ''' setter replaces it as a whole.
    ''' </summary>
    Private mSerNumSet As New SerialNumberSettings

    ''' <summary>
    ''' The two locks are kept separately, and the buttons are enabled only while both are False.
    ''' </summary>
    Private mOperatorLock As Boolean = False
    Private mInUseLock As Boolean = False

    Public Sub New()
        InitializeComponent()

        Localizer.StringProvider.AddLanguageObserver(Me)
    End Sub

    '###########################################################
    '#   Choose Serials
    '###########################################################

    Public Property SerNumSet() As SerialNumberSettings
        Get
            Return mSerNumSet
        End Get
        Set(ByVal value As SerialNumberSettings)
            mSerNumSet = value
            ' Reruns the title and text so they reflect the new settings.
            Me.LanguageChanged(Me)
        End Set
    End Property

    Public Property AdjustSerialsButtonVisible() As Boolean
        Get
            Return Me.AdjustButton.Visible
        End Get

        Set(ByVal value As Boolean)
            Me.AdjustButton.Visible = value
            RefreshDisplay()
        End Set
    End Property

    Public Sub HoverEnterInit()
        ChooseSerialSettingsButton.AddObjektState(Forms.BxState.Hot)
    End Sub

    Public Sub HoverLeaveStart()
        ChooseSerialSettingsButton.RemoveObjectState(Forms.BxState.Hot)
    End Sub

    Private Sub btnChooseSerials_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChooseSerialSettingsButton.ButtonClicked
        Me.ShowSerialSettings()
    End Sub

    Private Sub AdjustButton_ButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles AdjustButton.ButtonClicked
        Me.ShowSerialSettings()
    End Sub

    ''' <summary>
    ''' The operator lock is checked here as well and reported with a message. The dialog is
    ''' preloaded with the current settings, and only an OK result replaces them through the setter,
    ''' so Cancel changes nothing.
    ''' </summary>
    Private Sub ShowSerialSettings()
        If mOperatorLock Then
            BxMsgBox.ShowDialog(StringProvider.Strings.Security.OperatorMode.ErrorOperatorModeIsOn)
            Return
        End If

        Dim SerialNumbersForm As New SerialNumbers
        SerialNumbersForm.ShowSerialNumberSet(mSerNumSet)

        If SerialNumbersForm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Me.SerNumSet = SerialNumbersForm.GetSerialNumberSet
        End If
    End Sub

    Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
        ChooseSerialSettingsButton.Title = StringProvider.Strings.Chip.SerialNumbers.SerialNumbersOptionally

        RefreshDisplay()
    End Sub

    Private Sub RefreshDisplay()
        ' Both modes that insert numbers are shown bold in firebrick; no serial numbers is shown
        ' in regular dark gray. Any other mode value keeps the previous text.
        Select Case mSerNumSet.SerialNumberMode
            Case SerialNumberSettings.SerialNumberModeEnum.NoSerialNumbers
                ChooseSerialSettingsButton.Text = StringProvider.Strings.Chip.SerialNumbers.DontInsertSerialNumbers
                ChooseSerialSettingsButton.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
                ChooseSerialSettingsButton.ForeColor = System.Drawing.SystemColors.ControlDarkDark
            Case SerialNumberSettings.SerialNumberModeEnum.LoadSerialNumbersFromFile
                ChooseSerialSettingsButton.Text = StringProvider.Strings.Chip.SerialNumbers.LoadSerialNumbersFromFile
                ChooseSerialSettingsButton.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
                ChooseSerialSettingsButton.ForeColor = System.Drawing.Color.Firebrick
            Case SerialNumberSettings.SerialNumberModeEnum.UseSerialNumberGenerator
                ChooseSerialSettingsButton.Text = StringProvider.Strings.Chip.SerialNumbers.UseSerialNumberGenerator
                ChooseSerialSettingsButton.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
                ChooseSerialSettingsButton.ForeColor = System.Drawing.Color.Firebrick
        End Select

        If Me.AdjustButton.Visible Then
            ' Keeps the text out of the adjust button's area: the right padding spans from the
            ' button's left edge to the control width.
            ChooseSerialSettingsButton.TextAreaPadding = New System.Windows.Forms.Padding(0, 0, Me.Width - AdjustButton.Left, 0)
        Else
            ChooseSerialSettingsButton.TextAreaPadding = Padding.Empty
        End If
    End Sub

    Public Sub OperatorLock(ByVal Lock As Boolean)
        mOperatorLock = Lock
        UpdateLock()
    End Sub

    Public Sub InUseLock(ByVal Lock As Boolean)
        mInUseLock = Lock
        UpdateLock()
    End Sub

    Private Sub UpdateLock()
        ' If the operator lock is True and the in-use lock is False, both buttons are disabled.
        If Not mOperatorLock And Not mInUseLock Then
            Me.ChooseSerialSettingsButton.Enabled = True
            Me.AdjustButton.Enabled = True
        Else
            Me.ChooseSerialSettingsButton.Enabled = False
            Me.AdjustButton.Enabled = False
        End If
    End Sub

    Private Sub AdjustButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles AdjustButton.MouseEnter
        ' Hovering the adjust button highlights the main button, so both read as one control.
        ChooseSerialSettingsButton.AddObjektState(Forms.BxState.Hot)
    End Sub

    Private Sub AdjustButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles AdjustButton.MouseLeave
        ChooseSerialSettingsButton.RemoveObjectState(Forms.BxState.Hot)
    End Sub

    Private Sub AdjustButton_TextChanged(sender As Object, e As System.EventArgs) Handles ChooseSerialSettingsButton.SizeChanged, AdjustButton.TextChanged, AdjustButton.ParentChanged
        ' Uses the shared placement from ChooseProgrammer, so this button follows the same
        ' right-edge layout.
        ChooseProgrammer.LanguageChangeButtonResize(Me.AdjustButton)
    End Sub
End Class
End Namespace
