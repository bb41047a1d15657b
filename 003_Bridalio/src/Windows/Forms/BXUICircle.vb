' Models a circle element given by its center origin and radius, keeping a cached bounding square
' that painting uses. The square is rebuilt when the radius or the origin changes, so Paint and
' OutlineRectangle follow the current geometry. Painting fills and outlines the ellipse in host
' coordinates, and hit testing measures the click's distance from the center.
Namespace Windows.Forms
<Runtime.InteropServices.ComVisible(True)> _
Public Class BxUICircle
    Inherits BXUIElement

    ''' <summary>Das Außenrechteck des Kreises
    ''' </summary>
    Private myOutlineRect As Rectangle

    ''' <summary>Radius des Kreises
    ''' </summary>
    Private myRadius As Integer
    Public Property Radius() As Integer
        Get
            Return myRadius
        End Get
        Set(ByVal value As Integer)
            ' An unchanged radius skips the rebuild; a new one recomputes the square at once.
            If myRadius <> value Then
                myRadius = value
                UpdateOuterBox()
            End If
        End Set
    End Property

    ''' <summary>Außenrechteck des Kreises.
    ''' </summary>
    Public ReadOnly Property OutlineRectangle() As Rectangle
        Get
            Return Me.myOutlineRect
        End Get
    End Property

    ''' <summary>Interne Methode
    ''' </summary>
    Private Sub UpdateOuterBox()
        ' Square centered on the origin with side 2 × radius; e.g. origin (50,40) and radius 10
        ' give X 40, Y 30, width and height 20.
        Dim outline As New Rectangle
        outline.X = Me.Origin.X - myRadius
        outline.Y = Me.Origin.Y - myRadius
        outline.Width = 2 * myRadius
        outline.Height = 2 * myRadius
        myOutlineRect = outline
    End Sub


    Public Sub New(ByVal origin As Point, ByVal radius As Integer)
        MyBase.New(origin)
        Me.myRadius = radius
        UpdateOuterBox()
    End Sub

    ''' <summary>Zeichnet das Element direkt in Koordinaten des Hosts.
    ''' </summary>
    Public Overrides Sub Paint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        ' A transparent color skips that pass entirely, so no brush or pen is created for it.
        If Me.Backcolor <> Color.Transparent Then
            Using b As Brush = CreateBackBrush()
                pe.Graphics.FillEllipse(b, Me.myOutlineRect)
            End Using
        End If
        If Me.ForeColor <> Color.Transparent Then
            Using p As Pen = CreatePen()
                pe.Graphics.DrawEllipse(p, Me.myOutlineRect)
            End Using
        End If
    End Sub

    ''' <summary>Liefert True, wenn der Punkt aClientPoint bezogen auf den Client des Hosts innerhalb der Fläche
    ''' des BxUIElements liegt.
    ''' </summary>
    ''' <remarks>Wird bei Mausklick herangezogen</remarks>
    Public Overrides Function IsHit(ByVal aClientPoint As Point) As Boolean
        Dim x As Integer = aClientPoint.X
        Dim y As Integer = aClientPoint.Y
        ' Shifting the point so the center becomes (0,0) lets the distance be compared with the
        ' radius directly; points exactly on the rim count as hits.
        x -= Me.Origin.X
        y -= Me.Origin.Y
        Return UIUtil.GetDistance(New Point(x, y)) <= Me.myRadius
    End Function


    Protected Overrides Sub OnOriginChanged(ByVal dx As Integer, ByVal dy As Integer)
        MyBase.OnOriginChanged(dx, dy)
        ' Same rebuild as UpdateOuterBox, using the already moved origin, so the cached square
        ' follows the element.
        Dim outline As New Rectangle
        outline.X = Me.Origin.X - myRadius
        outline.Y = Me.Origin.Y - myRadius
        outline.Width = 2 * myRadius
        outline.Height = 2 * myRadius
        myOutlineRect = outline
    End Sub
End Class
End Namespace
