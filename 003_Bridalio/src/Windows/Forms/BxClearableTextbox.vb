' User control wrapping BxTextboxWithButton1, whose button empties the text. Its own Text property
' reads and writes the inner text, and the inner TextChanged is passed on as this control's
' TextChanged, with this control as the sender.
Imports System.ComponentModel
Imports System.ComponentModel.Design

Namespace Windows.Forms
<Designer(GetType(BxFileChooserDesigner)), DefaultEvent("TextChanged")> _
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxClearableTextbox
    Inherits System.Windows.Forms.UserControl

#Region " Constructoren "
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

#End Region

#Region "Events"
    ''' <summary>
    ''' Shadows the base TextChanged, so handlers attached through this type receive only the event
    ''' passed on from the inner text box.
    ''' </summary>
    <Browsable(True)> _
    Public Shadows Event TextChanged As EventHandler
#End Region

#Region "Properties"

    <Browsable(True)> _
    <Category("Appearance")> _
    Public Shadows Property Text As String
        Get
            Return Me.BxTextboxWithButton1.Text
        End Get
        Set(value As String)
            Me.BxTextboxWithButton1.Text = value
        End Set
    End Property

#End Region


#Region "EventHandler"
    Private Sub BxTextboxWithButton1_ButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BxTextboxWithButton1.ButtonClicked
        Me.BxTextboxWithButton1.Text = String.Empty
        ' Focus goes back to the text box, so typing can continue right after clearing.
        Me.BxTextboxWithButton1.FocusTextbox()
    End Sub

    Private Sub BxTextboxWithButton1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BxTextboxWithButton1.TextChanged
        RaiseEvent TextChanged(Me, EventArgs.Empty)
    End Sub

#End Region

End Class
End Namespace
