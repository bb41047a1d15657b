' Displays a combo box of search locations, limited to a flag set passed in through
' SetAvailableSearchLocations. The combo box is rebuilt whenever that set changes, and also when
' the language changes, because the control registers itself as a language observer in its
' constructor. A rebuild keeps the previously chosen location when it is still offered and
' otherwise falls back to the first entry. Every selection change, including changes made during a
' rebuild, is passed on as SearchLocationChanged.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.ComponentModel.Design

Namespace Windows.Forms
<System.ComponentModel.Designer(GetType(BxSearchDialogLocationDesigner)), _
 System.ComponentModel.ToolboxItem(False), _
 System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxSearchDialogLocation
  Inherits UserControl
  Implements Localizer.ILanguageObserver

#Region "Events"
  Public Event SearchLocationChanged As System.EventHandler
#End Region

#Region "Private fields"
  Private _availableSearchLocations As [Shared].SearchLocations
#End Region

#Region "Constructor"
  Public Sub New()
    MyBase.New()
    InitializeComponent()
    Localizer.StringProvider.AddLanguageObserver(Me)
  End Sub
#End Region

#Region "Properties"
#End Region

#Region "Public methods"
  Public Sub SetAvailableSearchLocations(ByVal value As [Shared].SearchLocations)
    ' Skips the rebuild when the set is unchanged, so passing the same flags again leaves the
    ' selection as it is.
    If _availableSearchLocations <> value Then
      _availableSearchLocations = value
      Me.UpdateSearchLocationCombobox()
    End If
  End Sub
  Public Sub LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
    Me.UpdateSearchLocationCombobox()
  End Sub
  Public Function IsLocationAvalible(ByVal value As [Shared].SearchLocations) As Boolean
    ' Masks the requested flags with the available ones, and the result is true only if every
    ' requested bit is present. For example, with Selection Or File available, File returns true
    ' but File Or Project returns false; a zero request always returns true.
    Dim i As [Shared].SearchLocations = Me._availableSearchLocations And value
    Return i = value
  End Function

  Default Public ReadOnly Property Items(ByVal index As Integer) As [Shared].SearchLocations
    Get
      If index < 0 OrElse index >= Me.ComboLocation.Items.Count Then Throw New System.ArgumentOutOfRangeException("index")
      ' The cast relies on every combo box item being a BxSearchDialogLocationItem, which is the
      ' only kind the rebuild adds.
      Return DirectCast(Me.ComboLocation.Items(index), BxSearchDialogLocationItem).value
    End Get
  End Property
  Public ReadOnly Property Count() As Integer
    Get
      Return Me.ComboLocation.Items.Count
    End Get
  End Property
  Public ReadOnly Property SelectedValue() As [Shared].SearchLocations
    Get
      ' Falls back to Normal when nothing is selected, for example when the list is empty.
      Dim selectedLocation As [Shared].SearchLocations = [Shared].SearchLocations.Normal
      If Me.ComboLocation.SelectedIndex >= 0 AndAlso Me.ComboLocation.SelectedIndex < Me.ComboLocation.Items.Count Then
        selectedLocation = Me(Me.ComboLocation.SelectedIndex)
      End If
      Return selectedLocation
    End Get
  End Property
#End Region

#Region "BxSearchDialogLocationItem"
  Private Class BxSearchDialogLocationItem
    Public Name As String
    Public value As [Shared].SearchLocations
    ''' <summary>
    ''' The combo box shows this text, so the entry appears as its localized name.
    ''' </summary>
    Public Overrides Function ToString() As String
      Return Name
    End Function
    Public Sub New(ByVal name As String, ByVal value As [Shared].SearchLocations)
      Me.Name = name
      Me.value = value
    End Sub
  End Class
#End Region

#Region "Protected methods"
  Private Sub UpdateSearchLocationCombobox()
    ' BeginUpdate and EndUpdate together suppress redrawing while the list is cleared and
    ' refilled.
    Me.ComboLocation.BeginUpdate()
    Dim _selLoc As [Shared].SearchLocations = [Shared].SearchLocations.Normal
    ' Remembers the selected value before Clear discards the items, so that it can be reselected
    ' after the refill.
    If Me.ComboLocation.Items.Count > 0 AndAlso Me.ComboLocation.SelectedIndex >= 0 Then _selLoc = DirectCast(Me.ComboLocation.Items(Me.ComboLocation.SelectedIndex), BxSearchDialogLocationItem).value
    Me.ComboLocation.Items.Clear()
    ' A zero set leaves the list empty and no entry is selected.
    If Me._availableSearchLocations <> 0 Then
      ' Entries are always added in the order Selection, File, System, Project, so their indexes
      ' depend on which flags are available.
      If Me.IsLocationAvalible([Shared].SearchLocations.Selection) Then Me.ComboLocation.Items.Add( _
          New BxSearchDialogLocationItem(Localizer.StringProvider.Strings.SearchReplaceAndFilter.SearchWithinSelection, [Shared].SearchLocations.Selection))
      If Me.IsLocationAvalible([Shared].SearchLocations.File) Then Me.ComboLocation.Items.Add( _
          New BxSearchDialogLocationItem(Localizer.StringProvider.Strings.SearchReplaceAndFilter.InCurrentFile, [Shared].SearchLocations.File))
      If Me.IsLocationAvalible([Shared].SearchLocations.System) Then Me.ComboLocation.Items.Add( _
          New BxSearchDialogLocationItem(Localizer.StringProvider.Strings.SearchReplaceAndFilter.InCurrentSystem, [Shared].SearchLocations.System))
      If Me.IsLocationAvalible([Shared].SearchLocations.Project) Then Me.ComboLocation.Items.Add( _
          New BxSearchDialogLocationItem(Localizer.StringProvider.Strings.Common.Project, [Shared].SearchLocations.Project))
    End If
    Dim i As Integer
    If _selLoc <> 0 Then
      For i = 0 To Me.ComboLocation.Items.Count - 1
        ' Matches by value rather than by index; for example, File selected at index 1 is found
        ' again at index 1 after a language change that leaves the available set unchanged.
        If Me.Items(i) = _selLoc Then
          Me.ComboLocation.SelectedIndex = i
          Exit For
        End If
      Next
    End If
    ' Chooses the first entry when nothing was remembered or the remembered location is no longer
    ' offered.
    If _selLoc = 0 OrElse Me.ComboLocation.SelectedIndex < 0 Then
      If Me.ComboLocation.Items.Count > 0 Then Me.ComboLocation.SelectedIndex = 0
    End If
    Me.ComboLocation.EndUpdate()
  End Sub
  Protected Sub OnSearchLocationChanged(ByVal e As EventArgs)
    RaiseEvent SearchLocationChanged(Me, e)
  End Sub
#End Region

#Region "Event methods"
  Private Sub ComboLocation_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
      ComboLocation.SelectedIndexChanged
    ' Selection changes from the user and from code both reach listeners through this handler.
    OnSearchLocationChanged(e)
  End Sub
#End Region

End Class
End Namespace
