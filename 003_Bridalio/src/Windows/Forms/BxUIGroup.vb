' Groups child elements under one origin. Painting and the host are delegated to an element
' collection, and moving the group moves every child by the same offset. The group's own host
' field is kept equal to the collection's host, both when Host is set and when the collection
' reports a host change, so the mouse-event hooks follow the host the children use.
Namespace Windows.Forms

  <System.Runtime.InteropServices.ComVisible(True)> _
  Public Class BxUIGroup
      Inherits BXUIElement
      Implements IBXUIControl

    Private WithEvents myGroupElements As BxUIElementCollection
    Private WithEvents myHost As IBxUIHost

    Public Property Host() As IBxUIHost Implements IBXUIControl.Host
      Get
        Return myGroupElements.Host
      End Get
      Set(ByVal value As IBxUIHost)
        myGroupElements.Host = value
        ' Setting myHost also rewires the WithEvents mouse handlers to the new host.
        myHost = value
      End Set
    End Property

    Public ReadOnly Property Items() As BxUIElementCollection
      Get
        Return myGroupElements
      End Get
    End Property


    Public Overrides Sub Paint(ByVal pe As PaintEventArgs)
      myGroupElements.Paint(pe)
    End Sub

    Protected Overrides Sub OnOriginChanged(ByVal dx As Integer, ByVal dy As Integer)
      MyBase.OnOriginChanged(dx, dy)

      ' Example: moving the group from (10,10) to (15,8) gives dx 5 and dy -2, so a child at
      ' (20,30) goes to (25,28). Point is a structure, so the offset copy must be assigned back.
      For Each el As IBxUIELement In myGroupElements
        Dim p As Point = el.Origin
        p.Offset(dx, dy)
        el.Origin = p
      Next
    End Sub

    Public Sub New(ByVal host As IBxUIHost, ByVal origin As Point)
      MyBase.New(origin)
      myGroupElements = New BxUIElementCollection(host)
      myHost = host
    End Sub

    Protected Overridable Sub OnHost_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles myHost.MouseClick

    End Sub

    Protected Overridable Sub OnHost_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles myHost.MouseMove

    End Sub

    Protected Overridable Sub OnHost_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles myHost.MouseDown

    End Sub

    Protected Overridable Sub OnHost_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles myHost.MouseUp

    End Sub

    Private Sub myGroupElements_HostChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myGroupElements.HostChanged
      If myHost IsNot myGroupElements.Host Then
        myHost = myGroupElements.Host
      End If
    End Sub
  End Class
End Namespace
