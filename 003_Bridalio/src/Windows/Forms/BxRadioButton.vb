Imports System.Drawing.Design, System.ComponentModel
Imports System.Runtime.InteropServices
Imports Bridalio.Localizer
Namespace Windows.Forms
''' <summary>
''' Ermöglicht die Lokalisierung von Strings im Designer.
''' </summary>
<ComVisible(True)> _
Public Class BxRadioButton : Inherits RadioButton : Implements IBxControl


    ''' <summary>
    ''' Every instance is registered with StringProvider here, and Dispose removes it again.
    ''' </summary>
    Public Sub New()
        ' Registrierung des Controls bei StringProvider
        StringProvider.AddControl(Me)
    End Sub

    <Editor(GetType(DesignerStringEditor), GetType(System.Drawing.Design.UITypeEditor)), _
    DisplayName("TextStringID"), _
    Description("Wählt einen lokalisierten String")> _
    Public Property TextStringID() As Integer Implements IBxControl.TextStringID
        Get
            Return mStringID
        End Get
        Set(ByVal value As Integer)
            ' Each assignment calls UpdateControl at once, even if the value is unchanged. The
            ' default is -1.
            mStringID = value
            StringProvider.UpdateControl(Me)
        End Set
    End Property

    Private mStringID As Integer = -1
    Private mWithColon As Boolean = False

    ''' <summary>
    ''' Setzen und Abfragen von Eigenschaft WithColon für das Beachten von etwaigen Strings
    ''' </summary>
    ''' <returns>Wert der Eigenschaft WithColon</returns>
    Public Property TextWithColon() As Boolean Implements IBxControl.TextWithColon
        Get
            Return mWithColon
        End Get
        Set(ByVal value As Boolean)
            ' Unlike TextStringID, this setter does not call UpdateControl.
            mWithColon = value
        End Set
    End Property

    ''' <summary>
    ''' RemoveControl runs on every Dispose call, including disposing = False and repeated calls.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Entfernt den Control aus der Stringverwaltung.
        StringProvider.RemoveControl(Me)

        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Abrufen der gesetzten StringID
    ''' </summary>
    ''' <returns>ID der gesetzten StringID</returns>
    Public Function GetStringID() As Integer Implements IBxControl.[GetStringID]
        ' Returns the same field as TextStringID.
        Return mStringID
    End Function

    ''' <summary>
    ''' Abrufen der gesetzten WithColon-Eigenschaft
    ''' </summary>
    ''' <returns>True- oder Falsewert der Eigenschaft WithColon</returns>
    Public Function WithColon() As Boolean Implements IBxControl.WithColon
        ' Returns the same field as TextWithColon.
        Return mWithColon
    End Function

End Class
End Namespace
