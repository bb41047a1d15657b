' Windows Forms button that takes part in localization through IBxControl. The constructor
' registers it with StringProvider and Dispose removes it again. Setting TextStringID hands the
' control to StringProvider.UpdateControl at once, while the colon flag is only stored and read
' back.
Option Strict On

Imports Bridalio.Localizer

Namespace Windows.Forms
<Runtime.InteropServices.ComVisible(True)> Public Class BxButton
    Inherits System.Windows.Forms.Button
    Implements IBxControl

#Region "Implementation"

    ''' <summary>
    ''' Starts at -1; the property getter and GetStringID both return this field.
    ''' </summary>
    Private mStringID As Int32 = -1

    <ComponentModel.Description("Wählt einen lokalisierten String")> _
    <ComponentModel.DisplayName("TextStringID")> _
    <ComponentModel.Editor(GetType(DesignerStringEditor), GetType(Drawing.Design.UITypeEditor))> _
    Public Property TextStringID() As Int32 Implements IBxControl.TextStringID
        Get
            Return mStringID
        End Get
        Set(ByVal value As Int32)
            mStringID = value
            ' The field is assigned before the call, so the control already holds the new ID when
            ' it is passed.
            StringProvider.UpdateControl(Me)
        End Set
    End Property

    Private mWithColon As Boolean = False

    Public Property TextWithColon() As Boolean Implements IBxControl.TextWithColon
        Get
            Return mWithColon
        End Get
        Set(ByVal value As Boolean)
            mWithColon = value
        End Set
    End Property

    Public Sub New()
        MyBase.new()
        StringProvider.AddControl(Me)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        StringProvider.RemoveControl(Me)
        MyBase.Dispose(disposing)
    End Sub

    Public Function GetStringID() As Int32 Implements IBxControl.GetStringID
        Return mStringID
    End Function

    Public Function [WithColon]() As Boolean Implements IBxControl.WithColon
        Return mWithColon
    End Function

#End Region

End Class
End Namespace
