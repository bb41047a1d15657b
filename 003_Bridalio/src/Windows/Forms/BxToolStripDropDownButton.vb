' Drop-down button whose caption is driven only by a localized string ID. Text is shadowed as
' read-only and hidden from the designer, and LanguageChanged writes MyBase.Text from the string
' provider. The constructor subscribes to language changes, and the StringID setter refreshes the
' caption immediately.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports Bridalio.Localizer

Namespace Windows.Forms
 <ToolboxBitmap(GetType(ToolStripDropDownButton)), _
  System.Runtime.InteropServices.ComVisible(True)> _
 Public Class BxToolStripDropDownButton
  Inherits ToolStripDropDownButton
  Implements ILanguageObserver

  Private myStringID As Integer = -1

  <Category("Lokalisierung")> _
  <DefaultValue(-1)> _
  <DisplayName("String ID")> _
  <Editor(GetType(DesignerStringEditor), GetType(UITypeEditor))> _
  <Description("Wählt einen lokalisierten String")> _
  Public Property StringID() As Integer
   Get
    Return myStringID
   End Get
   Set(ByVal value As Integer)
    If (myStringID <> value) Then
     myStringID = value
     Me.LanguageChanged(Me)
    End If
   End Set
  End Property

  Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
   ' Only IDs above zero are looked up, so 0 and the default -1 leave the current caption
   ' unchanged.
   If (myStringID > 0) Then
    MyBase.Text = StringProvider.GetStringByID(myStringID, False)
   End If
  End Sub

  ''' <summary>
  ''' Hidden from the property grid and from designer serialization, so the designer does not write
  ''' a caption that competes with the string ID.
  ''' </summary>
  <Browsable(False), _
  DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Overloads ReadOnly Property Text As String
   Get
    Return MyBase.Text
   End Get
  End Property

  Public Sub New()
   MyBase.New()

   StringProvider.AddLanguageObserver(Me)
  End Sub
 End Class
End Namespace
