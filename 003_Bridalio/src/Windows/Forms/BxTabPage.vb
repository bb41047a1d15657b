' A SandDock tab page that takes its text from the localization StringProvider. It registers with
' the provider when constructed and unregisters on dispose. Setting the string ID or the colon
' flag asks the provider to update this control, and IBxControl exposes both values through
' GetStringID and WithColon.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Runtime.InteropServices
Imports Bridalio.Localizer

Namespace Windows.Forms
<ComVisible(True)> _
     Public Class BxTabPage
    Inherits SOLNOZO.SandDock.TabPage
    Implements IBxControl

#Region "Properties"

    ''' <summary>
    ''' Starts at -1, the value the designer treats as default and therefore does not serialize.
    ''' </summary>
    Private mStringID As Integer = -1
    <DefaultValue(-1)> _
    <Description("Wählt einen lokalisierten String")> _
    <Category("Lokalisierung")> _
    <DisplayName("String ID")> _
    <Editor(GetType(DesignerStringEditor), GetType(UITypeEditor))> _
    Public Property TextStringID() As Integer Implements IBxControl.TextStringID
        Get
            Return mStringID
        End Get
        Set(ByVal Value As Integer)
            ' Unlike the colon flag, the provider is updated even when the ID is unchanged.
            mStringID = Value
            StringProvider.UpdateControl(Me)
        End Set
    End Property

    Private mWithColon As Boolean = False
    <DefaultValue(False)> _
    <Description("Doppelpunkt anhängen?")> _
    <DisplayName("Mit Doppelpunkt")> _
    <Category("Lokalisierung")> _
    Public Property TextWithColon() As Boolean Implements IBxControl.TextWithColon
        Get
            Return mWithColon
        End Get
        Set(ByVal Value As Boolean)
            If mWithColon <> Value Then
                mWithColon = Value
                StringProvider.UpdateControl(Me)
            End If
        End Set
    End Property

#End Region

#Region "Methods"

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Runs on both dispose paths, since it sits outside any check of disposing.
        StringProvider.RemoveControl(Me)
        MyBase.Dispose(disposing)
    End Sub

    Public Sub New()
        'For translations
        StringProvider.AddControl(Me)
    End Sub

    Public Function GetStringID() As Integer Implements IBxControl.GetStringID
        Return mStringID
    End Function

    Public Function WithColon() As Boolean Implements IBxControl.WithColon
        Return mWithColon
    End Function

#End Region

End Class
End Namespace
