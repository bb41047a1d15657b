' Data for one page of BxVSLikeTabControl: a caption and a fill-docked, scrolling Panel that holds
' the page's controls. The page is not itself a control. The owning tab control, set through
' SetOwner, is invalidated when the caption changes so the change is repainted. The caption can be
' set directly or come from a localized string ID plus a colon flag, and the constructor registers
' the page with the string provider so the caption follows language switches.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports Bridalio.Localizer

Namespace Windows.Forms
 <System.Runtime.InteropServices.ComVisible(True)> _
 Public Class BXVSLikeTabPage
  Implements ILanguageObserver

  Public Sub LanguageChanged(ByVal sender As Object) Implements Bridalio.Localizer.ILanguageObserver.LanguageChanged
   ' Negative IDs, including the default -1, leave the caption as it was set in code.
   If (mStringID >= 0) Then
    Text = StringProvider.GetStringByID(mStringID, mWithColon)
   End If
  End Sub

  Private mStringID As Integer = -1
  <Category("Lokalisierung")> _
  <DefaultValue(GetType(Integer), "-1")> _
  <DisplayName("TextStringID")> _
  <Description("Wählt einen lokalisierten String")> _
  <Editor(GetType(DesignerStringEditor), GetType(UITypeEditor))> _
  Public Property TextStringID() As Integer
   Get
    Return mStringID
   End Get
   Set(ByVal value As Integer)
    If (value <> mStringID) Then
     mStringID = value
     Me.LanguageChanged(Me)
    End If
   End Set
  End Property


  Private mWithColon As Boolean = False
  <Category("Lokalisierung")> _
  <DefaultValue(GetType(Boolean), "False")> _
  <DisplayName("Doppelpunkt")> _
  <Description("Soll der String mit einem Doppelpunkt abgeschlossen werden?")> _
  <Editor(GetType(DesignerStringEditor), GetType(UITypeEditor))> _
  Public Property TextWithColon() As Boolean
   Get
    Return mWithColon
   End Get
   Set(ByVal value As Boolean)
    ' Changing the flag fetches the caption again, so the colon appears or disappears immediately.
    If (value <> mWithColon) Then
     mWithColon = value
     Me.LanguageChanged(Me)
    End If
   End Set
  End Property


  Public Property Text As String
   Get
    Return myText
   End Get
   Set(ByVal value As String)
    ' Setting an equal caption does not repaint, and before SetOwner no repaint is requested.
    If (myText <> value) Then
     myText = value
     If (myOwner IsNot Nothing) Then
      myOwner.Invalidate()
     End If
    End If
   End Set
  End Property
  Private myText As String

  ''' <summary>
  ''' Hidden from the property grid; page content is added through it or through AddPageControl.
  ''' </summary>
  <Browsable(False)> _
  Public ReadOnly Property Ctrl() As Panel
   Get
    Return Me.myctrl
   End Get
  End Property
  Private myctrl As Panel

  ''' <summary>
  ''' Friend, so only code in this assembly, such as the tab control, can attach the page.
  ''' </summary>
  Friend Sub SetOwner(ByVal owner As BxVSLikeTabControl)
   Me.myOwner = owner
  End Sub
  Private myOwner As BxVSLikeTabControl

  Public Sub AddPageControl(ByVal aControl As Control)
   Me.Ctrl.Controls.Add(aControl)
  End Sub

  Public Sub New(ByVal aText As String)
   Me.myText = aText
   myctrl = New Panel()
   myctrl.Dock = DockStyle.Fill
   Me.myctrl.AutoScroll = True
   StringProvider.AddLanguageObserver(Me)
  End Sub

  Public Sub New()
   ' Pages created without a caption get a fixed default text until Text or a string ID is set.
   Me.New("neue Seite")
  End Sub

 End Class
End Namespace
