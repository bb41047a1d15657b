' Attaches a circle element to a host so it can repaint itself there and react to the host's mouse
' events. Because the host field is WithEvents, assigning a host through the property or
' constructor wires the empty, overridable mouse handlers to that host, where subclasses add
' behavior.
Namespace Windows.Forms
<Runtime.InteropServices.ComVisible(True)> _
Public Class BxUICircleCtrl
    Inherits BxUICircle
    Implements IBXUIControl

    Private WithEvents myHost As IBxUIHost
    Public Property Host() As IBxUIHost Implements IBXUIControl.Host
        Get
            Return myHost
        End Get
        Set(ByVal value As IBxUIHost)
            If myHost Is value = False Then
                myHost = value
            End If
        End Set
    End Property

    Public Sub New(ByVal aHost As IBxUIHost, ByVal origin As Point, ByVal radius As Integer)
        MyBase.New(origin, radius)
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
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnForecolorChanged()
        MyBase.OnForecolorChanged()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The outline is drawn up to X + Width and Y + Height, so the square grows by one pixel to
    ''' cover the right and bottom edge; e.g. radius 10 invalidates 21 × 21. Without a host nothing
    ''' happens.
    ''' </summary>
    Public Sub Invalidate()
        Dim r As Rectangle = Me.OutlineRectangle
        r.Height += 1
        r.Width += 1
        If Not Me.myHost Is Nothing Then
            myHost.Invalidate(r)
        End If
    End Sub
End Class
End Namespace
