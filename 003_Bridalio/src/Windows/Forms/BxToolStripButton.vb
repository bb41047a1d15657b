' Tool strip button whose caption comes from the localized string provider instead of being typed
' in. The constructor registers the button as a language observer and Dispose unregisters it, so
' the provider can call LanguageChanged on each language switch. Setting TextStringID calls the
' same method at once, so the caption follows the chosen ID both in the designer and at runtime.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports Bridalio.Localizer

Namespace Windows.Forms
 <ToolboxBitmap(GetType(ToolStripButton)), _
  System.Runtime.InteropServices.ComVisible(True)> _
  <ToolStripItemDesignerAvailability(ToolStripItemDesignerAvailability.All)> _
 Public Class BxToolStripButton
  Inherits ToolStripButton
  Implements ILanguageObserver

  Public Sub New()
   MyBase.New()

   StringProvider.AddLanguageObserver(Me)
  End Sub

  ''' <summary>
  ''' -1 is the default and matches DefaultValue, so the designer does not serialize an unset ID.
  ''' </summary>
  Private myStringID As Integer = -1
  <Category("Lokalisierung")> _
  <DefaultValue(-1)> _
  <DisplayName("TextStringID")> _
  <Description("Wählt einen lokalisierten String")> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
  <Editor(GetType(DesignerStringEditor), GetType(UITypeEditor))> _
  Public Property TextStringID() As Integer
   Get
    Return myStringID
   End Get
   Set(ByVal value As Integer)
    ' Errors while resolving the new caption do not escape the setter. They are shown in a message
    ' box that also reports whether the code runs at runtime or in the designer.
    Try
     If value <> myStringID Then
      myStringID = value
      LanguageChanged(Me)
     End If
    Catch ex As Exception
     MsgBox("runtime=" & (LicenseManager.UsageMode = LicenseUsageMode.Runtime).ToString() & vbCrLf & "Exception:" & vbCrLf & ex.ToString())
    End Try
   End Set
  End Property

  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
   ' Unregistering before base disposal keeps the provider from calling LanguageChanged on a
   ' disposed item.
   StringProvider.RemoveLanguageObserver(Me)
   MyBase.Dispose(disposing)
  End Sub

  Public Sub LanguageChanged(ByVal sender As Object) Implements ILanguageObserver.LanguageChanged
   ' The caption is fetched without a colon, and the provider is queried for whatever ID is set.
   Me.Text = StringProvider.GetStringByID(myStringID, False)
  End Sub
 End Class
End Namespace
