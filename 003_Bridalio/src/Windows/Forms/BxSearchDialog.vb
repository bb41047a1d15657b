' Provides a find-and-replace window that collects the search and replace text, the option
' settings and the search location into a BxFindReplaceOptions object, then hands it to listeners
' through four events. The Quick Find and Quick Replace buttons switch ReplaceMode, which shows or
' hides the replace box and resizes the form so it ends at the execute buttons. Each execute
' action first stores the current entries in the text boxes' histories and then builds a fresh
' options object, so listeners see the values as they were at the click. Pressing Return in either
' box reuses the Find Next or Replace handler.
Imports Bridalio.Shared
Imports Bridalio.Localizer
Imports System.ComponentModel

Namespace Windows.Forms

Public Class BxSearchDialog
    Implements ILanguageObserver


    'events
    Public Event SearchClicked As EventHandler(Of SearchEventArgs)
    Public Event ReplaceClicked As EventHandler(Of SearchEventArgs)
    Public Event BookmarkClicked As EventHandler(Of SearchEventArgs)
    Public Event ReplaceAllClicked As EventHandler(Of SearchEventArgs)

    'props
    Public ReadOnly Property SearchLocation() As BxSearchDialogLocation
        <DebuggerStepThrough()> Get
            Return LocationControl
        End Get
    End Property
    Public Property HideOnClose() As Boolean = False
    Dim _ReplaceMode As Boolean
    Public Property ReplaceMode() As Boolean
        <DebuggerStepThrough()> Get
            Return _ReplaceMode
        End Get
        <DebuggerStepThrough()> Set(ByVal Value As Boolean)
            ' Returning early on an unchanged value skips the button, visibility and resize
            ' updates in OnReplaceModeChanged.
            If Value = _ReplaceMode Then Exit Property
            _ReplaceMode = Value

            OnReplaceModeChanged()
        End Set
    End Property

    Private Sub OptionsControl_ExpandedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionsControl.ExpandedChanged
        SizeDependingOptionChanged()
    End Sub



    ''' <summary>
    ''' A new object is built on every read, so each raised event carries its own snapshot.
    ''' ChangeSelection follows the current replace mode.
    ''' </summary>
    Public ReadOnly Property SearchOptions() As BxFindReplaceOptions
        Get
            Return New BxFindReplaceOptions() With { _
             .FindReplaceMethod = OptionsControl.Algorithm, _
             .MatchWholeWord = OptionsControl.MatchWholeWord, _
             .SearchCaseSensitive = OptionsControl.CaseSensitive, _
             .SearchHiddenText = OptionsControl.SearchHiddenText, _
             .SearchLocation = LocationControl.SelectedValue, _
             .SearchUp = OptionsControl.SearchUp, _
             .SearchPattern = SearchTextbox.Text, _
             .ReplacePattern = ReplaceTextBox.Text, _
             .ChangeSelection = _ReplaceMode}
        End Get
    End Property

    Public Property SearchText() As String
        Get
            Return SearchTextbox.ComboText.Text
        End Get
        Set(ByVal Value As String)
            SearchTextbox.ComboText.Text = Value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        ' Registering as an observer lets LanguageChanged set the mode button captions when the
        ' language changes.
        StringProvider.AddLanguageObserver(Me)
        ' The form is sized once the designer controls exist, so its height matches the initial
        ' layout.
        SizeDependingOptionChanged()

    End Sub

    Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
        ButtonQuickfind.Text = StringProvider.Strings.SearchReplaceAndFilter.QuickFind
        ButtonQuickReplace.Text = StringProvider.Strings.SearchReplaceAndFilter.QuickReplace
    End Sub

    Private Sub OnReplaceModeChanged()
        ButtonQuickReplace.Checked = _ReplaceMode
        ButtonQuickfind.Checked = Not _ReplaceMode
        ReplaceTextBox.Visible = _ReplaceMode
        ExecuteButtons.ReplaceMode = _ReplaceMode
        SizeDependingOptionChanged()
    End Sub
    Private Sub CheckModeButtons(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonQuickfind.Activate, ButtonQuickReplace.Activate
        ' Either mode button sets the mode. Any sender other than ButtonQuickReplace selects find
        ' mode.
        ReplaceMode = sender Is ButtonQuickReplace
    End Sub
    Public Sub SizeDependingOptionChanged()
        ' The minimum height is lowered first so the form can shrink when the buttons move up, for
        ' example when the replace box is hidden. Otherwise the old minimum would hold the form at
        ' its larger height.
        MinimumSize = New Size(250, 20)
        ' The client height becomes the bottom edge of ExecuteButtons, so the form ends exactly
        ' below the buttons.
        ClientSize = New Size(ClientSize.Width, ExecuteButtons.Bounds.Bottom)
        ' The resulting height becomes the new floor, so the user cannot resize the form to cut
        ' off the buttons. The width stays at least 250.
        MinimumSize = New Size(250, Height)
    End Sub
    ''' <summary>
    ''' The buttons move when controls above them show, hide or expand, and the form height follows
    ''' them.
    ''' </summary>
    Private Sub ExecuteButtons_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExecuteButtons.LocationChanged
        SizeDependingOptionChanged()
    End Sub


    Private Sub OptionsControl_SearchkindChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionsControl.SearchkindChanged
        ' Both text boxes take the chosen algorithm as their Mode, so search and replace input are
        ' handled the same way.
        SearchTextbox.Mode = OptionsControl.Algorithm
        ReplaceTextBox.Mode = OptionsControl.Algorithm
    End Sub

    Private Sub BxSearchDialog_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Each time the form is activated, focus goes to the search box.
        Me.ActiveControl = SearchTextbox
    End Sub
    Public Sub ActivateSearchbox()
        SearchTextbox.Focus()
    End Sub
    ''' <summary>
    ''' With HideOnClose a close by the user is cancelled, so this instance and its entries survive. The owner
    ''' is activated in both cases.
    ''' </summary>
    Private Sub BxSearchDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If HideOnClose AndAlso e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
            Me.Hide()
            e.Cancel = True
        End If
        If Owner IsNot Nothing Then
            Owner.Activate()
        End If
    End Sub

    Private Sub ExecuteButtons_BookmarkClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExecuteButtons.BookmarkClicked
        ' Only the search entry is stored here, because bookmarking does not use the replace
        ' pattern.
        SearchTextbox.StoreLastEntry()
        RaiseEvent BookmarkClicked(Me, New SearchEventArgs(SearchOptions))
    End Sub
    Private Sub ExecuteButtons_FindNextClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExecuteButtons.FindNextClicked
        SearchTextbox.StoreLastEntry()
        RaiseEvent SearchClicked(Me, New SearchEventArgs(SearchOptions))
    End Sub

   
    Private Sub ExecuteButtons_ReplaceAllClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExecuteButtons.ReplaceAllClicked
        SearchTextbox.StoreLastEntry()
        ' Both boxes record their entries, since replace actions use both patterns.
        ReplaceTextBox.StoreLastEntry()
        RaiseEvent ReplaceAllClicked(Me, New SearchEventArgs(SearchOptions))
    End Sub
    Private Sub ExecuteButtons_ReplaceClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExecuteButtons.ReplaceClicked
        SearchTextbox.StoreLastEntry()
        ReplaceTextBox.StoreLastEntry()

        RaiseEvent ReplaceClicked(Me, New SearchEventArgs(SearchOptions))
    End Sub
    Private Sub SearchTextbox_ReturnActivated(ByVal sender As Object, ByVal e As System.EventArgs) Handles SearchTextbox.ReturnActivated
        ' Return in the search box acts as Find Next, even in replace mode.
        ExecuteButtons_FindNextClicked(Me, EventArgs.Empty)
    End Sub
    Private Sub ReplaceTextBox_ReturnActivated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReplaceTextBox.ReturnActivated
        ' Return in the replace box performs a single Replace, not Replace All.
        ExecuteButtons_ReplaceClicked(Me, EventArgs.Empty)
    End Sub
End Class

End Namespace
