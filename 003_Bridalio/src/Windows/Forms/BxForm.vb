' Localizable form base. Each instance registers with StringProvider when it is built and
' unregisters in Dispose. It exposes a string ID and a colon flag through IBxControl, so the
' provider can set its caption.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Drawing.Design
Imports Bridalio.Localizer

Namespace Windows.Forms

<ComVisible(True)> _
Partial Public Class BxForm
    Implements IBxControl

    ''' <summary>
    ''' Stays -1 until a string ID is assigned.
    ''' </summary>
    Private mStringID As Integer = -1
    Private mWithColon As Boolean = False

    Public Sub New()
        InitializeComponent()
        StringProvider.AddControl(Me)

        Me.TopMost = True
        Me.TopMost = False
    End Sub

    <Description("Wählt einen lokalisierten String")> _
      <DisplayName("TextStringID")> _
      <Category("Lokalisierung")> _
      <Editor(GetType(DesignerStringEditor), GetType(UITypeEditor))> _
      Public Property TextStringID() As Integer Implements IBxControl.TextStringID
        Get
            Return mStringID
        End Get
        Set(ByVal value As Integer)
            mStringID = value
            ' Assigning an ID refreshes the caption at once through StringProvider.
            StringProvider.UpdateControl(Me)
        End Set
    End Property

    <Description("Text mit abschließenden Doppelpunkt anzeigen")> _
     <Category("Lokalisierung")> _
     Public Property TextWithColon() As Boolean Implements IBxControl.TextWithColon
        Get
            Return mWithColon
        End Get
        Set(ByVal value As Boolean)
            ' Unlike TextStringID, this setter triggers no update, so a changed colon flag takes
            ' effect only when StringProvider next updates this form.
            mWithColon = value
        End Set
    End Property

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Unregistering runs before base disposal on every Dispose call, whether disposing is True
        ' or False.
        StringProvider.RemoveControl(Me)

        MyBase.Dispose(disposing)
    End Sub

    Public Function GetStringID() As Integer Implements Bridalio.Localizer.IBxControl.GetStringID
        Return mStringID
    End Function

    Public Function WithColon() As Boolean Implements Bridalio.Localizer.IBxControl.WithColon
        Return mWithColon
    End Function
End Class

End Namespace
