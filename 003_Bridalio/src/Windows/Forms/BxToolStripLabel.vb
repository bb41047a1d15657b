' Tool strip label that shows a localized string, optionally followed by a colon. TextStringID and
' ShowColon both call LanguageChanged when their value changes, and the constructor registers the
' label with the string provider. As a result, the caption is rebuilt from the current ID and
' colon flag whenever either property or the language changes.
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports Bridalio.Localizer

Namespace Windows.Forms
 <DesignTimeVisible(True)>
 <ToolStripItemDesignerAvailability(ToolStripItemDesignerAvailability.ToolStrip Or ToolStripItemDesignerAvailability.StatusStrip)>
 <System.Drawing.ToolboxBitmap(GetType(System.Windows.Forms.ToolStripLabel))>
 <System.Runtime.InteropServices.ComVisible(True)>
 Public Class BxToolStripLabel
  Inherits ToolStripLabel
  Implements ILanguageObserver

  ''' <summary>
  ''' Backing field for ShowColon, passed to the provider as its colon flag.
  ''' </summary>
  Private myShowColumn As Boolean
  <Category("Lokalisierung")> _
  <DisplayName("Show Colon")> _
  <DefaultValue(False)> _
  Public Property ShowColon() As Boolean
   Get
    Return myShowColumn
   End Get
   Set(ByVal value As Boolean)
    If value <> myShowColumn Then
     myShowColumn = value
     LanguageChanged(Me)
    End If
   End Set
  End Property

  Private myID As Integer = -1
  <Category("Lokalisierung")> _
  <DisplayName("String ID")> _
  <DefaultValue(-1)> _
  <Description("Wählt einen lokalisierten String")> _
  <Editor(GetType(DesignerStringEditor), GetType(System.Drawing.Design.UITypeEditor))> _
  Public Property TextStringID() As Integer
   Get
    Return myID
   End Get
   Set(ByVal value As Integer)
    If value <> myID Then
     myID = value
     LanguageChanged(Me)
    End If
   End Set
  End Property

  Public Sub New()
   MyBase.New()
   StringProvider.AddLanguageObserver(Me)
  End Sub

  Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
   ' IDs from zero upward are looked up, while the default -1 keeps whatever Text the label
   ' already has.
   If (myID >= 0) Then
    Me.Text = StringProvider.GetStringByID(myID, ShowColon)
   End If
  End Sub

 End Class 
End Namespace
