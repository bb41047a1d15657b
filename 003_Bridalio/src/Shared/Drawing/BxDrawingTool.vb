Imports System.Drawing.Drawing2D

Namespace [Shared].Drawing

    ''' <summary>
    ''' Diese Klasse enthält Hilfsfunktionen für Zeichenaufgaben
    ''' </summary>
    Public Class BxDrawingTool

        ''' <summary>
        ''' Erstellt einen Rechteckigen GraphicsPath mit abgerundeten Ecken
        ''' </summary>
        ''' <param name="theBounds"></param>
        ''' <param name="theRadius"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CreateRoundedGraphicsPath(ByVal theBounds As Rectangle, ByVal theRadius As Integer) As GraphicsPath

            Return CreateRoundedGraphicsPath(theBounds, theRadius, theRadius, theRadius, theRadius)

        End Function


        ''' <summary>
        ''' Builds the outline clockwise, starting at the top-left corner. Each radius is the side
        ''' of the arc's bounding square, so it acts as a diameter. A radius of zero or less gives a
        ''' square corner. The right and bottom edges use Right - 1 and Bottom - 1 so the outline
        ''' stays inside theBounds.
        ''' </summary>
        Public Shared Function CreateRoundedGraphicsPath(ByVal theBounds As Rectangle, ByVal topLeftRadius As Integer, ByVal topRightRadius As Integer, ByVal bottomRightRadius As Integer, ByVal bottomLeftRadius As Integer) As GraphicsPath
            Dim path As New GraphicsPath
            Dim rect As Rectangle

            If topLeftRadius > 0 Then
                rect = New Rectangle(theBounds.Location, New Size(topLeftRadius, topLeftRadius))
                path.AddArc(rect, 180, 90)
            End If
            ' The top edge runs between the two arcs. With a zero radius it starts or ends at the
            ' corner itself.
            path.AddLine(theBounds.Left + topLeftRadius, theBounds.Top, theBounds.Right - topRightRadius, theBounds.Top)
            If topRightRadius > 0 Then
                ' The -1 keeps the arc square inside the last pixel column, in line with the Right
                ' - 1 edge.
                rect = New Rectangle(theBounds.Right - topRightRadius - 1, theBounds.Y, topRightRadius, topRightRadius)
                path.AddArc(rect, 270, 90)
            End If
            path.AddLine(theBounds.Right - 1, theBounds.Top + topRightRadius, theBounds.Right - 1, theBounds.Bottom - bottomRightRadius - 1)
            If bottomRightRadius > 0 Then
                rect = New Rectangle(theBounds.Right - bottomRightRadius - 1, theBounds.Bottom - bottomRightRadius - 1, bottomRightRadius, bottomRightRadius)
                path.AddArc(rect, 0, 90)
            End If
            path.AddLine(theBounds.Right - bottomRightRadius - 1, theBounds.Bottom - 1, theBounds.Left + bottomLeftRadius, theBounds.Bottom - 1)
            If bottomLeftRadius > 0 Then
                rect = New Rectangle(theBounds.X, theBounds.Bottom - bottomLeftRadius - 1, bottomLeftRadius, bottomLeftRadius)
                path.AddArc(rect, 90, 90)
            End If
            ' CloseFigure adds the left edge back to the starting point.
            path.CloseFigure()
            Return path
        End Function

        ''' <summary>
        ''' Zeichnet ein gefülltes Rechteck gefüllten Ecken 
        ''' </summary>
        ''' <param name="g">Grafikkontext</param>
        ''' <param name="theBounds">Koordinaten des Rechtecks</param>
        ''' <param name="theColor">Füllfarbe</param>
        ''' <param name="theRadius">Gleiche Radiusgrößen, ist nur für alle Ecken gleich</param>
        ''' <remarks></remarks>
        Public Shared Sub FillRoundedRectangle(ByVal g As Graphics, ByVal theBounds As Rectangle, ByVal theColor As Color, ByVal theRadius As Integer)
            ' The brush is created and disposed here. The overload that takes a Brush leaves
            ' disposal to the caller.
            Using bgbrush As New SolidBrush(theColor)
                FillRoundedRectangle(g, theBounds, bgbrush, theRadius)
            End Using
        End Sub

        ''' <summary>
        ''' Zeichnet ein gefülltes Rechteck gefüllten Ecken 
        ''' </summary>
        ''' <param name="g">Grafikkontext</param>
        ''' <param name="theBounds">Koordinaten des Rechtecks</param>
        ''' <param name="aBrush">Füllfarbe</param>
        ''' <param name="theRadius">Radius aller Ecken</param>
        ''' <remarks></remarks>
        Public Shared Sub FillRoundedRectangle(ByVal g As Graphics, ByVal theBounds As Rectangle, ByVal aBrush As Brush, ByVal theRadius As Integer)
            FillRoundedRectangle(g, theBounds, aBrush, theRadius, theRadius, theRadius, theRadius)
        End Sub


        ''' <summary>
        ''' Zeichnet ein gefülltes Rechteck mit Unterschiedlichen Ecken
        ''' </summary>
        ''' <param name="g">Grafikkontext</param>
        ''' <param name="theBounds">Koordinaten des Rechtecks</param>
        ''' <param name="aBrush">Füllfarbe</param>
        ''' <param name="topLeftRadius">Radius der Linken oberen ecke</param>
        ''' <param name="topRightRadius">Radius der rechten oberen ecke</param>
        ''' <param name="bottomRightRadius">Radius der rechten unteren Ecke</param>
        ''' <param name="bottomLeftRadius">Radius der Linken unteren Ecke</param>
        ''' <remarks></remarks>
        Public Shared Sub FillRoundedRectangle(ByVal g As Graphics, ByVal theBounds As Rectangle, ByVal aBrush As Brush, ByVal topLeftRadius As Integer, ByVal topRightRadius As Integer, ByVal bottomRightRadius As Integer, ByVal bottomLeftRadius As Integer)
            ' The container keeps the SmoothingMode change local, and EndContainer restores the
            ' caller's settings.
            Dim containerStart As GraphicsContainer
            containerStart = g.BeginContainer()
            ' Fills without antialiasing, while the Draw methods antialias the outline.
            g.SmoothingMode = SmoothingMode.HighSpeed
            Using path As GraphicsPath = CreateRoundedGraphicsPath(theBounds, topLeftRadius, topRightRadius, bottomRightRadius, bottomLeftRadius)
                g.FillPath(aBrush, path)
            End Using
            g.EndContainer(containerStart)
        End Sub


        ''' <summary>
        ''' Erstell ein Rechteck mit Geundeten Ecken
        ''' </summary>
        ''' <param name="g">Grafikkontext</param>
        ''' <param name="theBounds">Koordinaten des Rechtecks</param>
        ''' <param name="theColor">Farbe des Rechtecks</param>
        ''' <param name="theRadius">Radius der Ecken(gleiche rundung)</param>
        ''' <remarks></remarks>
        Public Shared Sub DrawRoundedRectangle(ByVal g As Graphics, ByVal theBounds As Rectangle, ByVal theColor As Color, ByVal theRadius As Integer)
            Using Stift As New Pen(theColor)
                DrawRoundedRectangle(g, theBounds, Stift, theRadius, theRadius, theRadius, theRadius)
            End Using
        End Sub

        ''' <summary>
        ''' Erstell ein Rechteck mit Geundeten Ecken
        ''' </summary>
        ''' <param name="g">Grafikkontext</param>
        ''' <param name="theBounds">Koordinaten des Rechtecks</param>
        ''' <param name="aPen">Stift für die Formgebung des Rechtecks</param>
        ''' <param name="theRadius">Radius der Ecken(gleiche rundung)</param>
        ''' <remarks></remarks>
        Public Shared Sub DrawRoundedRectangle(ByVal g As Graphics, ByVal theBounds As Rectangle, ByVal aPen As Pen, ByVal theRadius As Integer)
            DrawRoundedRectangle(g, theBounds, aPen, theRadius, theRadius, theRadius, theRadius)
        End Sub

        ''' <summary>
        ''' Erstell ein Rechteck mit Geundeten Ecken
        ''' </summary>
        ''' <param name="g">Grafikkontext</param>
        ''' <param name="theBounds">Koordinaten des Rechtecks</param>
        ''' <param name="aPen">Stift für die Formgebung des Rechtecks</param>
        ''' <param name="topLeftRadius">Radius der Linken oberen ecke</param>
        ''' <param name="topRightRadius">Radius der rechten oberen ecke</param>
        ''' <param name="bottomRightRadius">Radius der rechten unteren Ecke</param>
        ''' <param name="bottomLeftRadius">Radius der Linken unteren Ecke</param>
        ''' <remarks></remarks>
        Public Shared Sub DrawRoundedRectangle(ByVal g As Graphics, ByVal theBounds As Rectangle, ByVal aPen As Pen, ByVal topLeftRadius As Integer, ByVal topRightRadius As Integer, ByVal bottomRightRadius As Integer, ByVal bottomLeftRadius As Integer)
            Dim containerStart As GraphicsContainer
            containerStart = g.BeginContainer()
            g.SmoothingMode = SmoothingMode.AntiAlias
            Using path As GraphicsPath = CreateRoundedGraphicsPath(theBounds, topLeftRadius, topRightRadius, bottomRightRadius, bottomLeftRadius)
                g.DrawPath(aPen, path)
            End Using
            g.EndContainer(containerStart)
        End Sub

        ''' <summary>
        ''' Zeichnet eine Rechteckige Form mit gerundeter Linken oberen Ecke
        ''' </summary>
        ''' <param name="g">Zeichenkontext</param>
        ''' <param name="theBounds">Koordinaten für das Rechteckige feld</param>
        ''' <param name="aPen">Stift als Form</param>
        ''' <param name="radius">Radius der Ecke</param>
        ''' <remarks></remarks>
        Public Shared Sub DrawRoundedTopLeftCorner(ByVal g As Graphics, ByVal theBounds As Rectangle, ByVal aPen As Pen, ByVal radius As Integer)
            ' Here radius is a true radius: the arc square is twice its size, so radius 4 gives an
            ' 8 x 8 square. CreateRoundedGraphicsPath instead uses the value as the square's side.
            Dim cornerBounds As New Rectangle(theBounds.X, theBounds.Y, radius * 2, radius * 2)
            Dim containerStart As GraphicsContainer
            containerStart = g.BeginContainer()
            g.SmoothingMode = SmoothingMode.AntiAlias
            ' Draws the left edge upward, then the arc, then the top edge. The right and bottom
            ' sides are not drawn.
            g.DrawLine(aPen, theBounds.X, theBounds.Bottom - 1, theBounds.X, theBounds.Y + radius)
            g.DrawArc(aPen, cornerBounds, 180, 90)
            g.DrawLine(aPen, theBounds.X + radius, theBounds.Y, theBounds.Right - 1, theBounds.Y)
            g.EndContainer(containerStart)

        End Sub

        ''' <summary>
        ''' Zeichnet eine Rechteckige Form mit gerundeter Rechter oberen Ecke
        ''' </summary>
        ''' <param name="g">Zeichenkontext</param>
        ''' <param name="theBounds">Koordinaten für das Rechteckige feld</param>
        ''' <param name="aPen">Stift als Form</param>
        ''' <param name="radius">Radius der Ecke</param>
        ''' <remarks></remarks>
        Public Shared Sub DrawRoundedTopRightCorner(ByVal g As Graphics, ByVal theBounds As Rectangle, ByVal aPen As Pen, ByVal radius As Integer)
            ' The arc square sits against Right - 1 and is twice the radius wide, matching the
            ' Right - 1 edge drawn below.
            Dim cornerBounds As New Rectangle(theBounds.Right - radius * 2 - 1, theBounds.Y, radius * 2, radius * 2)
            Dim containerStart As GraphicsContainer
            containerStart = g.BeginContainer()
            g.SmoothingMode = SmoothingMode.AntiAlias
            ' Draws the top edge first, then the arc, then the right edge downward. The left and
            ' bottom sides are not drawn.
            g.DrawLine(aPen, theBounds.X, theBounds.Y, theBounds.Right - radius - 1, theBounds.Y)
            g.DrawArc(aPen, cornerBounds, 270, 90)
            g.DrawLine(aPen, theBounds.Right - 1, theBounds.Y + radius, theBounds.Right - 1, theBounds.Bottom - 1)
            g.EndContainer(containerStart)
        End Sub

    End Class

End Namespace
