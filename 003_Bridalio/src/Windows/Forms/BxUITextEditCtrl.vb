' Makes host-drawn text editable in place. A mouse-down on the text places a real TextBox over it
' on the host, unless BeforeEdit is canceled. A mouse-down elsewhere, the box losing focus, or
' Enter copies the box text into Text and removes the box. Escape discards the box without
' changing Text.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Threading


Namespace Windows.Forms
 <System.Runtime.InteropServices.ComVisible(True)>
 Public Class BxUITextEditCtrl
  Inherits BxUITextCtrl
  Private WithEvents myTextEditControl As TextBox

#Region "Constructor"

  Public Sub New(ByVal host As IBxUIHost, ByVal layoutArea As Rectangle, ByVal text As String)
   MyBase.New(host, layoutArea, text)
  End Sub

#End Region


  Protected Overrides Sub OnHost_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
   MyBase.OnHost_MouseDown(sender, e)
   If (Me.IsHit(e.Location)) Then

    ' Blocks the UI thread in 10 ms steps until a previous editor finishes disposing, before a new
    ' one is created.
    If Not myTextEditControl Is Nothing AndAlso myTextEditControl.Disposing Then
     While myTextEditControl.Disposing
      Thread.Sleep(10)
     End While
    End If

    If Not Me.RaiseBeforeEditAndGetCancelResult() Then
     myTextEditControl = New TextBox()

     Dim b As Rectangle = Bounds
     b.Offset(0, -2)
     myTextEditControl.Bounds = b
     myTextEditControl.Text = myText
     Me.Host.AddControl(myTextEditControl)
     ' Focus sends typing to the box, and a later focus loss is what commits the edit.
     myTextEditControl.Focus()
    End If  ' canceled
   Else ' not hit
    ' A click outside the text commits through the same path as losing focus.
    If Not myTextEditControl Is Nothing Then
     'Bestätigen 
     Me.myTextEditControl_LostFocus(myTextEditControl, EventArgs.Empty)
    End If
   End If ' hit

  End Sub

  Private Sub myTextEditControl_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles myTextEditControl.LostFocus
   ' Does nothing while the box is being disposed, so a focus loss raised during disposal does not
   ' copy or remove it again.
   If (myTextEditControl.Disposing = False) Then
    Dim box As TextBox = myTextEditControl
    Me.Text = box.Text
    If (Not Me.Host Is Nothing) Then Me.Host.RemoveControl(box)
    ' The field is cleared only if it still refers to this box, so a newer editor is left in
    ' place.
    If myTextEditControl Is box Then myTextEditControl = Nothing
    box.Dispose()
   End If
  End Sub

  Private Sub myTextEditControl_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles myTextEditControl.KeyDown
   ' Enter commits like a focus loss, while Escape closes the box and keeps the old Text.
   If e.KeyCode = Keys.Enter Then
    Me.Text = myTextEditControl.Text
    myTextEditControl.Dispose()
    myTextEditControl = Nothing
    Me.Host.RemoveControl(myTextEditControl)
   ElseIf e.KeyCode = Keys.Escape Then
    Me.Host.RemoveControl(myTextEditControl)
    myTextEditControl.Dispose()
    myTextEditControl = Nothing
   End If
  End Sub
 End Class
End Namespace
