Imports System.Windows.Forms

Namespace Windows.Forms
''' <summary>
''' Internal used textbox for '''NumberBox'''
''' </summary>
''' <remarks></remarks>
<System.Runtime.InteropServices.ComVisible(True)> _
    Public Class BxNumberBoxTextbox
    Inherits System.Windows.Forms.TextBox

    ''' <summary>
    ''' Handles the up key for numerical increase
    ''' </summary>
    Public Event CursorUp As EventHandler

    ''' <summary>
    ''' Handles the down key for numerical decrease
    ''' </summary>
    Public Event CursorDown As EventHandler

    ''' <summary>
    ''' Raised when the space key is pressed
    ''' </summary>
    Public Event SpaceDown As EventHandler

    ''' <summary>
    ''' Processes a command key.
    ''' </summary>
    ''' <param name="msg">A <see cref="Message"></see>,
    ''' passed by reference, that represents the window message to process.</param>
    ''' <param name="keyData">One of the <see cref="Keys"></see> values
    ''' that represents the key to process.</param>
    ''' <returns>
    ''' true if the character was processed by the control; 
    ''' false to allow further processing
    ''' </returns>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' keyData carries modifier bits, so Shift+Up or Ctrl+Up do not match and go to the base
        ' handler. Returning True keeps the caret from moving when the number steps.
        If keyData = Keys.Up Then
            RaiseEvent CursorUp(Me, EventArgs.Empty)
            Return True
        ElseIf keyData = Keys.Down Then
            RaiseEvent CursorDown(Me, EventArgs.Empty)
            Return True
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function

    ''' <summary>
    ''' Blocks the space char in textbox
    ''' </summary>
    ''' <param name="e">The event args.</param>
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)

        ' Handled is set before the base call so the space never reaches the text. The key itself
        ' is still reported through SpaceDown from KeyDown.
        If e.KeyChar = " "c Then
            e.Handled = True
        End If
        MyBase.OnKeyPress(e)

    End Sub

    ''' <summary>
    ''' Creates the <see cref="BxNumberBoxTextbox">BxNumberBoxTextbox</see> class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Handled on KeyDown does not suppress the following KeyPress, which is why OnKeyPress blocks
    ''' the space character separately.
    ''' </summary>
    Private Sub BxNumberBoxTextbox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' KeyCode has no modifiers, so Shift+Space also raises SpaceDown.
        If e.KeyCode = Keys.Space Then
            RaiseEvent SpaceDown(Me, EventArgs.Empty)
            e.Handled = True
        End If
    End Sub
End Class
End Namespace
