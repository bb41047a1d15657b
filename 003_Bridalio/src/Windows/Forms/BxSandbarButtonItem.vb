' Wraps a SandBar button so that its caption and tooltip can come from StringProvider through
' numeric string IDs rather than free text. The constructor registers the item as a language
' observer. Changing an ID or the colon flag fetches the matching string at once, and a language
' switch refreshes both strings and then raises LanguageChanged. While an ID is zero or higher,
' the overridden Text and ToolTipText setters ignore assigned values, so the localized strings win
' over designer or code assignments.
Imports System
Imports SOLNOZO.SandBar
Imports Bridalio.Localizer
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Runtime.InteropServices


Namespace Windows.Forms

  ''' <summary>ButtonItem für Sandbar</summary>
  <ComVisible(True)>
  Public Class BxSandbarButtonItem
    Inherits ButtonItem
    Implements ILanguageObserver

    ''' <summary>
    ''' Shadows hides any inherited member of this name; raised only after caption and tooltip have
    ''' been refreshed.
    ''' </summary>
    Public Shadows Event LanguageChanged As EventHandler

    Public Sub New()
      ' Registration makes StringProvider call ILanguageObserver_LanguageChanged whenever the
      ' language switches.
      StringProvider.AddLanguageObserver(Me)
    End Sub

    ''' <summary>ID für den DropDown Button Text</summary>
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
        ' Only a real change triggers a lookup. Setting the ID back to -1 leaves the last
        ' localized caption in place, because UpdateText skips negative IDs.
        If (Value <> mStringID) Then
          mStringID = Value
          UpdateText()
        End If
      End Set
    End Property

    ''' <summary>ID für Tooltips setzen</summary>
    <Description("Wählt einen lokalisierten String für den Tooltip")> _
    <DisplayName("Tooltip ID")> _
    <Category("Lokalisierung")> _
    <Editor(GetType(DesignerStringEditor), GetType(UITypeEditor))> _
    <DefaultValue(GetType(Integer), "-1")> _
    Public Property TooltipStringID() As Integer
      Get
        Return m_TooltipStingID
      End Get
      Set(ByVal Value As Integer)
        If (Value <> m_TooltipStingID) Then
          m_TooltipStingID = Value
          UpdateTooltip()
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
          UpdateText()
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
    ''' -1 means "no string ID" and matches the DefaultValue attributes, so the designer does not
    ''' serialize untouched IDs.
    ''' </summary>
    Private mStringID As Integer = -1
    Private m_TooltipStingID As Integer = -1
    Private mWithColon As Boolean = False
    Private mExtraText As String = String.Empty

    Private Sub UpdateText()
      ' Writes through MyBase because the overridden Text setter below rejects values while an ID
      ' is set; e.g. ID 12 with the colon flag on sets the caption to string 12 with a colon.
      If (Me.TextStringID >= 0) Then
        MyBase.Text = StringProvider.GetStringByID(mStringID, mWithColon)
      End If
    End Sub

    Private Sub UpdateTooltip()
      If (Me.TooltipStringID >= 0) Then
        ' The tooltip lookup uses the same colon flag as the caption. Changing TextWithColon
        ' refreshes only the caption until the next language change.
        MyBase.ToolTipText = StringProvider.GetStringByID(m_TooltipStingID, mWithColon)
      End If
    End Sub

    Public Overrides Property [Text]() As String
      Get
        Return MyBase.Text
      End Get
      Set(ByVal value As String)
        ' Assignments are silently dropped while TextStringID >= 0, so serialized or code-set text
        ' cannot overwrite the localized caption.
        If Me.TextStringID < 0 Then
          MyBase.Text = value
        End If
      End Set
    End Property

    Public Overrides Property ToolTipText() As String
      Get
        Return MyBase.ToolTipText
      End Get
      Set(ByVal Value As String)
        If Me.TooltipStringID < 0 Then
          MyBase.ToolTipText = Value
        End If
      End Set
    End Property

    ''' <summary>
    ''' Refreshes both strings before raising the event, so handlers already see the new language.
    ''' </summary>
    Public Sub ILanguageObserver_LanguageChanged(ByVal sender As Object) Implements Localizer.ILanguageObserver.LanguageChanged
      UpdateText()
      UpdateTooltip()
      RaiseEvent LanguageChanged(Me, EventArgs.Empty)
    End Sub
  End Class
End Namespace
