' Provides the abstract base for drawable elements: an origin point plus a fore and back color,
' where each setter acts only when the value really changes. Origin changes go to subclasses
' through OnOriginChanged with the movement delta. Color changes raise public events through
' overridable hooks. Paint and IsHit do nothing by default, so subclasses supply drawing and hit
' testing, using the Create helpers to build GDI+ objects from the current colors.
Namespace Windows.Forms

    <System.Runtime.InteropServices.ComVisibleAttribute(True)> _
Public MustInherit Class BXUIElement
        Implements IBxUIELement

        Public Event BackColorChanged As EventHandler
        Public Event ForeColorChanged As EventHandler

        Private myOrigin As Point
        Private myColor As Color = Color.Black
        Private myBackcolor As Color = Color.Transparent
        Public Property Origin() As Point Implements IBxUIELement.Origin
            Get
                Return myOrigin
            End Get
            Set(ByVal value As Point)
                ' The delta is taken before myOrigin is overwritten; moving from (10,5) to (13,2)
                ' reports dx=3, dy=-3. Assigning an equal point reports nothing.
                If value <> myOrigin Then
                    Dim dx = value.X - myOrigin.X
                    Dim dy = value.Y - myOrigin.Y
                    myOrigin = value
                    OnOriginChanged(dx, dy)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Goes through the Origin setter so OnOriginChanged receives exactly (dx, dy); Move(0,0)
        ''' changes nothing and notifies nothing.
        ''' </summary>
        Public Sub Move(ByVal dx As Integer, ByVal dy As Integer)
            ' Point is a value type, so Offset changes only this local copy until it is assigned
            ' back to Origin.
            Dim p = Origin
            p.Offset(dx, dy)
            Origin = p
        End Sub
        Public Property ForeColor() As Color
            Get
                Return myColor
            End Get
            Set(ByVal value As Color)
                If myColor <> value Then
                    myColor = value
                    OnForecolorChanged()
                End If

            End Set
        End Property
        Public Property Backcolor() As Color
            Get
                Return myBackcolor
            End Get
            Set(ByVal value As Color)
                If myBackcolor <> value Then
                    myBackcolor = value
                    OnBackcolorChanged()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Each call builds a new GDI+ object from the current color; the caller owns it and should
        ''' dispose it after drawing.
        ''' </summary>
        Protected Function CreatePen() As Pen
            Return New Pen(ForeColor)
        End Function

        Protected Function CreateBrush() As Brush
            Return New SolidBrush(ForeColor)
        End Function
        Protected Function CreateBackBrush() As Brush
            Return New SolidBrush(Backcolor)
        End Function
        Public Overridable Sub Paint(ByVal pe As PaintEventArgs) Implements Bridalio.Windows.Forms.IBxUIELement.Paint
        End Sub

        Public Overridable Function IsHit(ByVal aClientPoint As System.Drawing.Point) As Boolean Implements Bridalio.Windows.Forms.IBxUIELement.IsHit
            Return False
        End Function
        Protected Overridable Sub OnOriginChanged(ByVal dx As Integer, ByVal dy As Integer)

        End Sub

        ''' <summary>
        ''' The field is written directly, so OnOriginChanged does not fire for the initial
        ''' position.
        ''' </summary>
        Public Sub New(ByVal origin As Point)

            myOrigin = origin
        End Sub

        Protected Overridable Sub OnBackcolorChanged()
            RaiseEvent BackColorChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnForecolorChanged()
            RaiseEvent ForeColorChanged(Me, EventArgs.Empty)
        End Sub

    End Class

End Namespace
