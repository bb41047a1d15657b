Imports Bridalio.Localizer

Namespace Windows.Forms

''' <summary>
''' Check box whose text comes from the localizer through TextStringID. It registers with the string
''' provider when created and unregisters in Dispose.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxCheckBox
    Inherits System.Windows.Forms.CheckBox
    Implements IBxControl

#Region " Variables "
    ''' <summary>
    ''' -1 matches the DefaultValue attribute, so the designer serializes an ID only when one was
    ''' actually chosen.
    ''' </summary>
    Private mStringID As Integer = -1
    Private mWithColon As Boolean = False        ' Legt fest, ob ein Doppelpunkt an den Text angehängt wird
#End Region

    Public Sub New()
        Localizer.StringProvider.AddControl(Me)
    End Sub

#Region " Properties "
    <System.ComponentModel.DefaultValue(-1)> _
    <System.ComponentModel.Description("Wählt einen lokalisierten String")> _
    <System.ComponentModel.Category("Lokalisierung")> _
    <System.ComponentModel.DisplayName("String ID")> _
    <System.ComponentModel.Editor(GetType(DesignerStringEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property TextStringID() As Integer Implements IBxControl.TextStringID
        Get
            Return mStringID
        End Get
        Set(ByVal Value As Integer)
            ' The provider is asked to refresh only on a real change, so assigning the same ID
            ' again does nothing.
            If (Me.mStringID <> Value) Then
                Me.mStringID = Value
                Bridalio.Localizer.StringProvider.UpdateControl(Me)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Legt fest, ob der Text mit oder ohne Doppelpunkt sein soll. 
    ''' </summary>
    ''' <remarks>Dies gilt nur für den lokalisierten Text.</remarks>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Description("Doppelpunkt anhängen?")> _
    <System.ComponentModel.DisplayName("Mit Doppelpunkt")> _
    <System.ComponentModel.Category("Lokalisierung")> _
    Public Property TextWithColon() As Boolean Implements IBxControl.TextWithColon
        Get
            Return Me.mWithColon
        End Get
        Set(ByVal Value As Boolean)
            ' A change here triggers the same provider refresh as a new ID.
            If (Me.mWithColon <> Value) Then
                Me.mWithColon = Value
                Bridalio.Localizer.StringProvider.UpdateControl(Me)
            End If
        End Set
    End Property
#End Region

#Region " Events "
    ''' <summary>
    ''' Makes Sure the Control is disposed in the Language object correctly
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Unregistering happens first, while the control is still intact, and it runs whatever the
        ' disposing flag is.
        Localizer.StringProvider.RemoveControl(Me)
        MyBase.Dispose(disposing)
    End Sub
#End Region

#Region " Public "
    ''' <summary>
    ''' Holt die ID des Strings der Checkbox
    ''' </summary>
    Public Function GetStringID() As Integer Implements IBxControl.GetStringID
        ' These two functions expose TextStringID and TextWithColon to the provider through
        ' IBxControl.
        Return Me.mStringID
    End Function

    ''' <summary>
    ''' Checks, if the colon sould be after the String
    ''' </summary>
    Public Function WithColon() As Boolean Implements IBxControl.WithColon
        Return Me.mWithColon
    End Function
#End Region
End Class
End Namespace
