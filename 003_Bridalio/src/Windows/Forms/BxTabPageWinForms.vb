' A tab page whose caption comes from StringProvider through a string ID, optionally with a colon.
' It registers itself with StringProvider on construction and unregisters in Dispose. Each setter
' asks the provider to update the page.
Imports Bridalio.Localizer
Imports System.ComponentModel
Imports System.Drawing.Design

Namespace Windows.Forms

  <System.Runtime.InteropServices.ComVisible(True)> _
  Public Class BxTabPageWinForms
    Inherits TabPage
    Implements IBxControl

    Public Sub New()
      StringProvider.AddControl(Me)
    End Sub

#Region "Properties"

    Private mStringID As Integer = -1
    Private mWithColon As Boolean = False

    <DefaultValue(-1)> _
    <Description("Wählt einen lokalisierten String")> _
    <Category("Lokalisierung")> _
    <DisplayName("String ID")> _
    <Editor(GetType(DesignerStringEditor), GetType(UITypeEditor))> _
    Public Property TextStringID() As Integer Implements IBxControl.TextStringID
      Get
        Return Me.mStringID
      End Get
      Set(ByVal Value As Integer)
        Me.mStringID = Value
        ' The update runs on every assignment, even when the ID is unchanged, unlike TextWithColon
        ' below, which updates only on a change.
        StringProvider.UpdateControl(Me)
      End Set
    End Property

    <DefaultValue(False)> _
    <Description("Doppelpunkt anhängen?")> _
    <DisplayName("Mit Doppelpunkt")> _
    <Category("Lokalisierung")> _
    Public Property TextWithColon() As Boolean Implements IBxControl.TextWithColon
      Get
        Return Me.mWithColon
      End Get
      Set(ByVal Value As Boolean)
        If Me.mWithColon <> Value Then
          Me.mWithColon = Value
          StringProvider.UpdateControl(Me)
        End If
      End Set
    End Property

#End Region

#Region "IBxControl"

    Protected Overrides Sub Dispose(disposing As Boolean)
      ' This runs for both values of disposing and before the base disposal, so the page is
      ' removed from the provider on either disposal path.
      StringProvider.RemoveControl(Me)
      MyBase.Dispose(disposing)
    End Sub

    ' IBxControl

    Public Function GetStringID() As Integer Implements IBxControl.GetStringID
      ' This returns the same field as TextStringID; WithColon likewise mirrors TextWithColon.
      Return Me.mStringID
    End Function

    Public Function WithColon() As Boolean Implements IBxControl.WithColon
      Return Me.mWithColon
    End Function

#End Region


  End Class

End Namespace
