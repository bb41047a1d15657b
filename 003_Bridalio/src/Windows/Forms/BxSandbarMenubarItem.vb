' A SandBar menu bar item localized in the same way as the label item. Its caption comes from the
' localizer by TextStringID, optionally ending in a colon. The constructor subscribes the item to
' language changes. The observer callback writes the base Text and raises LanguageChanged. Both
' localization properties call that callback when their value changes, so edits in the designer
' show the translated text immediately.
Namespace Windows.Forms
  <System.Runtime.InteropServices.ComVisible(True)> _
  Public Class BxSandbarMenubarItem
    Inherits SOLNOZO.SandBar.MenuBarItem
    Implements Bridalio.Localizer.ILanguageObserver

    ''' <summary>
    ''' Shadows replaces any base member of that name; the event fires only after a successful
    ''' lookup and assignment.
    ''' </summary>
    Public Shadows Event LanguageChanged As EventHandler

    ''' <summary>
    ''' -1 is the "not localized" state; negative values make the callback a no-op.
    ''' </summary>
    Private mStringID As Integer = -1
    <System.ComponentModel.Description("Wählt einen lokalisierten String"), _
     System.ComponentModel.DisplayName("TextStringID"), _
     System.ComponentModel.Category("Lokalisierung"), _
     System.ComponentModel.Editor(GetType(DesignerStringEditor), GetType(System.Drawing.Design.UITypeEditor)), _
     System.ComponentModel.DefaultValue(GetType(Integer), "-1")> _
    Public Property TextStringID() As Integer
      Get
        Return mStringID
      End Get
      Set(ByVal Value As Integer)
        ' Skipping unchanged values avoids a lookup and a LanguageChanged event for repeated
        ' assignments.
        If Value <> mStringID Then
          mStringID = Value
          LanguageObserver_LanguageChanged(Me)
        End If
      End Set
    End Property

    Private mWithColon As Boolean = False
    <System.ComponentModel.Description("Soll der String mit einem Doppelpunkt abgeschlossen werden?"), _
   System.ComponentModel.DisplayName("Doppelpunkt"), _
   System.ComponentModel.Category("Lokalisierung"), _
   System.ComponentModel.Editor(GetType(DesignerStringEditor), GetType(System.Drawing.Design.UITypeEditor)), _
   System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
    Public Property TextWithColon() As Boolean
      Get
        Return mWithColon
      End Get
      Set(ByVal Value As Boolean)
        ' A change here only has an effect once a non-negative ID is set, because the callback
        ' checks the ID first.
        If Value <> mWithColon Then
          mWithColon = Value
          LanguageObserver_LanguageChanged(Me)
        End If
      End Set
    End Property

    Private mExtraText As String = String.Empty
    <System.ComponentModel.Description("Zusätzlicher String für freie Verwendung."), _
     System.ComponentModel.DisplayName("Extra Text"), _
     System.ComponentModel.Category("Zusatzinfo")> _
   Public Property ExtraText() As String
      Get
        Return mExtraText
      End Get
      Set(ByVal Value As String)
        mExtraText = Value
      End Set
    End Property

    Public Sub New()
      ' The provider calls LanguageObserver_LanguageChanged on this instance whenever the language
      ' changes.
      Bridalio.Localizer.StringProvider.AddLanguageObserver(Me)
    End Sub

    Public Sub LanguageObserver_LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
      ' The guard keeps the base Text and the event untouched for negative IDs; otherwise the
      ' string for mStringID is fetched with or without a colon and stored in the base Text.
      If mStringID >= 0 Then
        MyBase.Text = Localizer.StringProvider.GetStringByID(mStringID, mWithColon)
        RaiseEvent LanguageChanged(Me, EventArgs.Empty)
      End If
    End Sub
  End Class
End Namespace
