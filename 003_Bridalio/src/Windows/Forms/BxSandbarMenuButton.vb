' Replaces the SandBar menu button with one whose caption is looked up in StringProvider by
' numeric ID, optionally ending in a colon. Both localization setters and the language-change
' callback use one handler. That handler does the lookup, writes Text and raises LanguageChanged.
' A negative ID turns all of this off, and Text then keeps whatever was assigned.
Imports SOLNOZO.SandBar
Imports Bridalio.Localizer
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Runtime.InteropServices

Namespace Windows.Forms
  ''' <summary>
  ''' Ersetzt den normalen SandBar MenuButton
  ''' </summary>
  <ComVisible(True)> Public Class BxSandbarMenuButton
    Inherits MenuButtonItem
    Implements ILanguageObserver

    Public Shadows Event LanguageChanged As EventHandler

    ''' <summary>
    ''' -1, the default, disables lookup.
    ''' </summary>
    <Description("Wählt einen lokalisierten String")> _
    <DisplayName("TextStringID")> _
    <Category("Lokalisierung")> _
    <Editor(GetType(DesignerStringEditor), GetType(UITypeEditor))> _
    <DefaultValue(GetType(Integer), "-1")> _
    Public Property TextStringID() As Integer
      Get
        Return mStringID
      End Get
      Set(ByVal Value As Integer)
        If (Value <> mStringID) Then
          mStringID = Value
          ' Calling the observer handler directly means LanguageChanged also fires when the ID
          ' changes, not only on a real language switch.
          ILanguageObserver_LanguageChanged(Me)
        End If
      End Set
    End Property

    ''' <summary>Soll der String mit einem Doppelpunkt abgeschlossen werden?</summary>
    <Description("Soll der String mit einem Doppelpunkt abgeschlossen werden?")> _
    <DisplayName("Doppelpunkt")> _
    <Category("Lokalisierung")> _
    <Editor(GetType(DesignerStringEditor), GetType(UITypeEditor))> _
    <DefaultValue(GetType(Boolean), "False")> _
    Public Property TextWithColon() As Boolean
      Get
        Return mWithColon
      End Get
      Set(ByVal Value As Boolean)
        If (Value <> mWithColon) Then
          mWithColon = Value
          ILanguageObserver_LanguageChanged(Me)
        End If
      End Set
    End Property

    ''' <summary>Zusätzlicher Text zur freien Programmierverwendung.</summary>
    <Description("Zusätzlicher String für freie Verwendung.")> _
    <DisplayName("Extra Text")> _
    <Category("Zusatzinfo")> _
    Public Property ExtraText() As String
      Get
        Return mExtraText
      End Get
      Set(ByVal Value As String)
        mExtraText = Value
      End Set
    End Property

    ''' <summary>
    ''' -1 matches the DefaultValue attribute, so an unset ID is not serialized.
    ''' </summary>
    Private mStringID As Integer = -1
    Private mWithColon As Boolean = False
    Private mExtraText As String = String.Empty

    Public Sub New()
      ' After registration, every language switch reaches ILanguageObserver_LanguageChanged.
      StringProvider.AddLanguageObserver(Me)
    End Sub

    Public Sub ILanguageObserver_LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
      ' With a negative ID nothing happens and no event is raised; e.g. ID 5 with the colon flag
      ' on sets Text to string 5 with a colon and then notifies listeners.
      If mStringID >= 0 Then
        Me.Text = StringProvider.GetStringByID(mStringID, mWithColon)
        RaiseEvent LanguageChanged(Me, EventArgs.Empty)
      End If
    End Sub
  End Class
End Namespace
