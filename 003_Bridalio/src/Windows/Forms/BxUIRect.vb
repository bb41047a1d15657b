' Rectangular element that paints itself in its own zero-based space. Paint moves the graphics
' origin to the top-left corner of the bounds and rotates by RotationAngle. It then either draws
' the default fill and border or hands drawing to the two custom paint events. Hit testing undoes
' the same rotation before checking the bounds, and origin changes move the bounds so both stay at
' one location.
Namespace Windows.Forms

  <System.Runtime.InteropServices.ComVisible(True)> _
  Public Class BxUIRect
    Inherits BXUIElement

    Public Event OnCustomPaintBackground As PaintEventHandler
    Public Event OnCustomPaintForground As PaintEventHandler

    Private myCustomPaint As Boolean = False
    <System.ComponentModel.DefaultValue(False)> _
    Public Property CustomPaint() As Boolean
      Get
        Return myCustomPaint
      End Get
      Set(ByVal value As Boolean)
        myCustomPaint = value
      End Set
    End Property

    Private myBounds As Rectangle

    Public ReadOnly Property Bounds() As Rectangle
      Get
        Return myBounds
      End Get
    End Property

    Public ReadOnly Property ClientBounds() As Rectangle
      Get
        Return New Rectangle(Point.Empty, myBounds.Size)
      End Get
    End Property

    Public Sub New(ByVal theBounds As Rectangle)
      MyBase.New(theBounds.Location)
      myBounds = theBounds
    End Sub

    Public Sub New(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer)
      Me.New(New Rectangle(x, y, width, height))
    End Sub

    Private myRotationAngle As Single
    Public Property RotationAngle() As Single
      Get
        Return myRotationAngle
      End Get
      Set(ByVal value As Single)
        myRotationAngle = value
      End Set
    End Property

    Public Overrides Sub Paint(ByVal pe As System.Windows.Forms.PaintEventArgs)
      Dim g As Graphics = pe.Graphics
      ' The container restores the transform at EndContainer, so the translation and rotation do
      ' not reach elements painted afterwards.
      Dim cont As System.Drawing.Drawing2D.GraphicsContainer = g.BeginContainer()
      g.TranslateTransform(CType(myBounds.X, Single), CType(myBounds.Y, Single))
      ' The angle is in degrees, and because it comes after the translation the rotation turns
      ' about the top-left corner of the bounds.
      g.RotateTransform(Me.RotationAngle)

      If Me.CustomPaint = False Then
        Me.PaintZeroBased(g)
      Else
        ' Background handlers run before foreground handlers, each with its own args whose clip
        ' rectangle is the zero-based size.
        Using eventArgs As New PaintEventArgs(g, New Rectangle(Point.Empty, Me.Bounds.Size))
          RaiseEvent OnCustomPaintBackground(Me, eventArgs)
        End Using

        Using eventArgs As New PaintEventArgs(g, New Rectangle(Point.Empty, Me.Bounds.Size))
          RaiseEvent OnCustomPaintForground(Me, eventArgs)
        End Using
      End If

      g.EndContainer(cont)
    End Sub

    Public Overridable Sub PaintZeroBased(ByVal g As Graphics)
      Dim rect As Rectangle = myBounds
      rect.Location = Point.Empty

      If Backcolor <> Color.Transparent Then
        Using b = Me.CreateBackBrush()
          g.FillRectangle(b, rect)
        End Using
      End If

      Using Pen = Me.CreatePen
        g.DrawRectangle(Pen, rect)
      End Using
    End Sub

    Public Overrides Function IsHit(ByVal aClientPoint As System.Drawing.Point) As Boolean
      Dim pt = aClientPoint
      ' Rotating a point about itself changes nothing, so the point at Origin and an angle of zero
      ' skip the call; other points are turned by the negated angle in radians, the reverse of the
      ' rotation used in Paint.
      If Me.RotationAngle <> 0 AndAlso aClientPoint <> Me.Origin Then
        pt = UIUtil.RotateLocation(Me.Origin, aClientPoint, -CSng(UIUtil.Deg2Rad(Me.RotationAngle)))
      End If
      ' Right and bottom edges are outside: bounds (10,10,20,10) contain (29,15) but not (30,15).
      Return myBounds.Contains(pt)
    End Function

    Protected Overrides Sub OnOriginChanged(ByVal dx As Integer, ByVal dy As Integer)
      MyBase.OnOriginChanged(dx, dy)
      myBounds.Location = Me.Origin
    End Sub
  End Class
End Namespace
