' A search-dialog input control that pairs a combo box of recent entries with a token button,
' which opens a menu of regular-expression, wildcard or replacement tokens. Mode and
' IsReplaceTextbox together decide whether that button is enabled and which menu it opens.
' Clicking a menu entry appends that entry's ExtraText to the combo text. StoreLastEntry keeps a
' most-recent-first history capped at ten entries, and pressing Return raises ReturnActivated so
' the host can run the search.
Imports Bridalio.Resources
Imports Bridalio.Shared
Imports System.ComponentModel
Imports SOLNOZO.SandBar
Namespace Windows.Forms
<Designer(GetType(BxSearchDialogLocationDesigner))> _
<ToolboxItem(False)> _
Class BxSearchDialogTextbox

    ''' <summary>
    ''' Raised from ComboText's KeyDown whenever Return is pressed, with Me as sender and empty
    ''' arguments.
    ''' </summary>
    Event ReturnActivated As EventHandler

    Private _IsReplaceTextbox As Boolean

    'used for enabling/disabling the "present options by button"
    Private _SearchAlgorithm As [Shared].SearchAlgorithm

    Sub New()
        ' Dieser Aufruf ist für Windows Form-Designer zwingend erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub
    Public Property IsReplaceTextbox As Boolean
        <System.Diagnostics.DebuggerStepThrough()> Get
            Return _IsReplaceTextbox
        End Get
        <System.Diagnostics.DebuggerStepThrough()> Set(ByVal value As Boolean)
            ' Only a real change swaps the caption, so setting the same value again does nothing.
            If value <> _IsReplaceTextbox Then
                _IsReplaceTextbox = value
                OnReplaceBoxFlagChanged()
            End If
        End Set
    End Property
    Public Property Mode As [Shared].SearchAlgorithm
        Get
            Return _SearchAlgorithm
        End Get
        Set(value As [Shared].SearchAlgorithm)

            ' The token button's enabled state is recomputed only here, so IsReplaceTextbox has to
            ' be set before Mode to take effect. For example, a search box is enabled for
            ' RegularExpressions or Wildcards, while a replace box is enabled only for
            ' RegularExpressions.
            If value <> _SearchAlgorithm Then
                _SearchAlgorithm = value

                ' This rule mirrors GetActiveContextMenu, so the button is enabled exactly when a
                ' menu exists to show.
                Me.BtnTokenMenu.Enabled = ( _
                        Me._IsReplaceTextbox = False AndAlso ( _
                        value = [Shared].SearchAlgorithm.RegularExpressions OrElse _
                        value = [Shared].SearchAlgorithm.Wildcards) _
                ) OrElse ( _
                        Me._IsReplaceTextbox AndAlso value = [Shared].SearchAlgorithm.RegularExpressions _
                )
            End If
        End Set
    End Property
    ''' <summary>
    ''' Returns the combo text as typed, without the trailing-space trimming that StoreLastEntry
    ''' applies.
    ''' </summary>
    Public ReadOnly Property Text As String
        Get
            Return Me.ComboText.Text
        End Get
    End Property
    Public Sub StoreLastEntry()
        'only if the search field is empty is it deemed an invalid entry
        Dim currentText = RTrim(Me.ComboText.Text)

        ' Text that is empty or only trailing spaces is never stored.
        If String.IsNullOrEmpty(currentText) = False Then
            With ComboText
                ' BeginUpdate and EndUpdate bracket the list edits so the combo redraws once
                ' instead of after each change.
                .BeginUpdate()

                ' Given the items "a", "b", "c" and the entry "b", "b" moves from index 1 to the
                ' top, giving "b", "a", "c". An entry already at index 0 is left in place.
                If .Items.Contains(currentText) Then
                    Dim indexOfLastEntry = .Items.IndexOf(currentText)

                    If indexOfLastEntry > 0 Then
                        ' Move the last entry to the top of the list by removing it first
                        .Items.RemoveAt(indexOfLastEntry)
                        .Items.Insert(0, currentText)
                    End If
                Else
                    'Add user entry or put it first
                    .Items.Insert(0, currentText)
                End If

                'remove items to restrict entries to 10
                While .Items.Count > 10
                    If .Items.Count > 0 Then
                        ' Drops the oldest entry from the bottom, so an eleventh insertion removes
                        ' the former tenth item.
                        .Items.RemoveAt(.Items.Count - 1)
                    End If
                End While

                ' Selecting index 0 puts the trimmed entry back into the edit portion of the
                ' combo.
                If .Items.Count > 0 Then
                    'select the last entry
                    .SelectedIndex = 0
                End If
                .EndUpdate()
            End With
        End If
    End Sub
    Protected Overridable Sub OnReplaceBoxFlagChanged()
        ' The caption's string ID is 175 for a replace box and 181 otherwise. IIf returns Object,
        ' which is converted when assigned.
        Me.BxLabelCaption.TextStringID = IIf( _
            IsReplaceTextbox, _
            175, _
            181 _
        )
    End Sub
    ''' <summary>
    ''' Returns Nothing for a replace box in wildcard mode and for any other mode. BtnTokenMenu is
    ''' disabled in those cases.
    ''' </summary>
    Private Function GetActiveContextMenu() As SOLNOZO.SandBar.MenuBarItem
        Dim contextmenu As SOLNOZO.SandBar.MenuBarItem = Nothing

        ' A replace box in RegularExpressions mode gets the replace menu. A search box gets the
        ' regular-expression menu or the wildcard menu.
        If Mode = [Shared].SearchAlgorithm.RegularExpressions Then

            If Me._IsReplaceTextbox Then

                contextmenu = ContextmenuReplace
            Else
                contextmenu = ContextMenuRegular
            End If
        ElseIf Mode = [Shared].SearchAlgorithm.Wildcards AndAlso Me._IsReplaceTextbox = False Then
            contextmenu = ContextmenuWildcards
        End If

        Return contextmenu
    End Function


    Private Sub BtnTokenMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnTokenMenu.Click
        Dim contextmenu = GetActiveContextMenu()

        If Not contextmenu Is Nothing Then
            ' The menu is anchored at the button's right edge and top.
            contextmenu.Show(BtnTokenMenu, New Point(BtnTokenMenu.Bounds.Right, BtnTokenMenu.Bounds.Top))
        End If
    End Sub

    Private Sub BxReplaceGroup_LanguageChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BxReplaceGroup1.LanguageChanged, BxReplaceGroup2.LanguageChanged, BxReplaceGroup3.LanguageChanged, BxReplaceGroup4.LanguageChanged, BxReplaceGroup5.LanguageChanged, BxReplaceGroup6.LanguageChanged
        Dim button = TryCast(sender, BxSandbarMenuButton)
        If button IsNot Nothing Then
            ' The group number comes from the button's position in ContextmenuReplace, so
            ' reordering that menu renumbers the labels. For example, BxReplaceGroup5 sits at
            ' index 4 and becomes "$5 Match Group 5".
            button.Text = String.Format("${0} {1} {0}", ContextmenuReplace.Items.IndexOf(button) + 1, button.Text)
        End If
    End Sub

    Private Sub ContextmenuButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRegExAnySingleCharacter.Activate, _
                        BtnRegExZeroOrMore.Activate, BtnRegExOneOrMore.Activate, BxRegexGroup.Activate, BxRegExBeginnigOfLine.Activate, _
                        BxRegExEndOfLine.Activate, BxRegExWordBoundery.Activate, BxRegExWhitespace.Activate, BxRegExNewline.Activate, _
                        BxRegExAnyInGroup.Activate, BxRegExAnyNotInGroup.Activate, BxRegExOr.Activate, BxRegExEscapeSpecialChar.Activate, _
                         BxWildCardZeroOrMore.Activate, BxWildCardAnySingleCharacter.Activate, BxWildCardAnyDigit.Activate, BxWildCardAnyInSet.Activate, BxWildCardAnyNotInSet.Activate, _
                             BxReplaceGroup1.Activate, BxReplaceGroup2.Activate, BxReplaceGroup3.Activate, BxReplaceGroup4.Activate, _
                             BxReplaceGroup5.Activate, BxReplaceGroup6.Activate, BxReplaceWholeMatch.Activate, BxReplaceDollar.Activate

        Dim button = TryCast(sender, BxSandbarMenuButton)

        If button IsNot Nothing Then
            ' The token is always appended to the end of the text, whatever the caret position.
            Me.ComboText.Text &= button.ExtraText
        End If

    End Sub
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        ' Forwards focus to the combo so that typing goes straight into it.
        Me.ComboText.Focus()
    End Sub

    Private Sub ComboText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboText.KeyDown
        ' The key is not marked handled, so the combo still processes Return after the event is
        ' raised.
        If e.KeyCode = Keys.Return Then
            RaiseEvent ReturnActivated(Me, EventArgs.Empty)
        End If
    End Sub
End Class
End Namespace
