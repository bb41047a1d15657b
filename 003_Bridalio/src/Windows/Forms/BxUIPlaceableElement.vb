' Adds a rectangular Bounds to the base element and clips painting to it. Paint skips the element
' when it lies outside the clip region. Otherwise it hands PaintUIElement arguments whose clip
' rectangle is only the overlap. Bounds is kept apart from Origin, and BoundsChanged fires only
' when the rectangle differs.
Namespace Windows.Forms

    <System.Runtime.InteropServices.ComVisibleAttribute(True)> _
Public MustInherit Class BxUIPlaceableElement
        Inherits BXUIElement

        Private mBounds As Rectangle
        Public Event BoundsChanged As EventHandler
        Public Property Bounds() As Rectangle
            Get
                Return mBounds
            End Get
            Set(ByVal aValue As Rectangle)
                If (mBounds <> aValue) Then
                    mBounds = aValue
                    OnBoundsChanged(EventArgs.Empty)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Example: clip (0,0,100,100) and bounds (80,80,50,50) pass clip (80,80,20,20) to
        ''' PaintUIElement. Only ClipRectangle is narrowed; the Graphics object is the same one.
        ''' </summary>
        Public Overrides Sub Paint(ByVal e As System.Windows.Forms.PaintEventArgs)
            If e.ClipRectangle.IntersectsWith(mBounds) Then
                Dim r = Rectangle.Intersect(e.ClipRectangle, mBounds)
                Me.PaintUIElement(New PaintEventArgs(e.Graphics, r))
            End If
        End Sub

        Protected MustOverride Sub PaintUIElement(ByVal e As PaintEventArgs)

        Protected Overridable Sub OnBoundsChanged(ByVal e As EventArgs)
            RaiseEvent BoundsChanged(Me, e)
        End Sub
        Public Sub New(ByVal origin As Point)
            MyBase.New(origin)
        End Sub

    End Class

End Namespace
