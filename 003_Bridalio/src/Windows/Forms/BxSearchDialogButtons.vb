' Provides the button strip of a search dialog, turning clicks on its three buttons into
' FindNextClicked, ReplaceClicked, ReplaceAllClicked or BookmarkClicked events. The ReplaceMode
' property changes both the layout and the meaning of the shared bookmark/replace button. A change
' to ReplaceMode relabels that button, shows or hides Replace All, and resizes the strip.
Option Explicit On
Option Strict On

Namespace Windows.Forms
<System.ComponentModel.Designer(GetType(BxSearchDialogLocationDesigner)), _
 System.ComponentModel.ToolboxItem(False)> _
Friend Class BxSearchDialogButtons
#Region "Events"
  Public Event ReplaceAllClicked As System.EventHandler
  Public Event ReplaceClicked As System.EventHandler
  Public Event FindNextClicked As System.EventHandler
  Public Event BookmarkClicked As System.EventHandler
#End Region

#Region "Properties"
  ''' <summary>
  ''' Starts as True, and the setter reacts only to an actual change, so setting True again does not
  ''' re-run the layout update.
  ''' </summary>
  Private _replaceMode As Boolean = True
  Public Property ReplaceMode() As Boolean
    <System.Diagnostics.DebuggerStepThrough()> _
    Get
      Return _replaceMode
    End Get
    <System.Diagnostics.DebuggerStepThrough()> _
    Set(ByVal value As Boolean)
      If value <> _replaceMode Then
        _replaceMode = value
        OnReplaceModeChanged()
      End If
    End Set
  End Property
#End Region

#Region "Public methods"

#End Region

#Region "Protected methods"
  Private Sub OnReplaceModeChanged()
    ' Chooses between two localized text IDs for the shared button, so that its label matches the
    ' event it will raise.
    Me.BtnBookmarkReplace.TextStringID = CType(IIf(_replaceMode, 173, 730), Integer)
    Me.BtnReplaceAll.Visible = _replaceMode
    ' Sets the height to 5 pixels below the lowest visible button: Replace All in replace mode,
    ' otherwise Find Next.
    Me.ClientSize = New Size(Me.ClientSize.Width, CInt(IIf(_replaceMode, Me.BtnReplaceAll.Bottom + 5, Me.BtnFindNext.Bottom + 5)))
  End Sub
#End Region

#Region "Event methods"
  Private Sub AnyButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
      BtnFindNext.Click, BtnReplaceAll.Click, BtnBookmarkReplace.Click

    If sender Is BtnFindNext Then
      OnFindNextClicked(EventArgs.Empty)
    ElseIf sender Is BtnBookmarkReplace Then
      ' The shared button raises a different event depending on the current mode, so handlers must
      ' subscribe to both ReplaceClicked and BookmarkClicked.
      If _replaceMode Then
        OnReplaceClicked(EventArgs.Empty)
      Else
        OnBookmarkClicked(EventArgs.Empty)
      End If
    ElseIf sender Is BtnReplaceAll Then
      OnReplaceAllClicked(EventArgs.Empty)
    End If

  End Sub

  Protected Sub OnFindNextClicked(ByVal e As System.EventArgs)
    RaiseEvent FindNextClicked(Me, e)
  End Sub
  Protected Sub OnReplaceClicked(ByVal e As System.EventArgs)
    RaiseEvent ReplaceClicked(Me, e)
  End Sub
  Protected Sub OnReplaceAllClicked(ByVal e As System.EventArgs)
    RaiseEvent ReplaceAllClicked(Me, e)
  End Sub
  Protected Sub OnBookmarkClicked(ByVal e As System.EventArgs)
    RaiseEvent BookmarkClicked(Me, e)
  End Sub
#End Region

End Class
End Namespace
