' Links a rectangle element to the host that draws it. The host's mouse events reach overridable
' hooks, and any visual change repaints the whole host. Events are handled only for whichever host
' the WithEvents field currently holds.
Namespace Windows.Forms

  <System.Runtime.InteropServices.ComVisible(True)> _
  Public Class BXUIRectCtrl
    Inherits BxUIRect
    Implements IBXUIControl

    Private WithEvents myHost As IBxUIHost
    Public Property Host() As IBxUIHost Implements IBXUIControl.Host
      Get
        Return myHost
      End Get
      Set(ByVal value As IBxUIHost)
        ' Assigning the WithEvents field moves the mouse handlers from the old host to the new
        ' one; the check skips this when the same host is set again.
        If myHost IsNot value Then

          myHost = value
        End If
      End Set
    End Property

    Public Sub New(ByVal aHost As IBxUIHost, ByVal bounds As Rectangle)
      MyBase.New(bounds)
      myHost = aHost
    End Sub

    Protected Overridable Sub OnHost_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles myHost.MouseClick

    End Sub

    Protected Overridable Sub OnHost_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles myHost.MouseDown

    End Sub

    Protected Overridable Sub OnHost_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles myHost.MouseMove

    End Sub

    Protected Overridable Sub OnHost_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles myHost.MouseUp

    End Sub

    Protected Overrides Sub OnBackcolorChanged()
      MyBase.OnBackcolorChanged()
      Invalidate()
    End Sub

    Public Sub Invalidate()
      ' Without a host there is nothing to repaint, so the call does nothing.
      If Host IsNot Nothing Then
        Host.Invalidate()
      End If
    End Sub

  End Class

End Namespace
