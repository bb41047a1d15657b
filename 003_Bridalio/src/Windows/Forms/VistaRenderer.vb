' Paints Vista-style visuals for owner-drawn controls: button faces and borders, column headers,
' list items, combo box parts, an on/off toggle, an insertion marker and a plain panel fill. A
' single lazily created instance holds per-state colour tables, and GetColors turns an element
' plus a BxState flag set into one of those tables. The instance painters fetch a table and index
' fixed positions: 0 and 1 for a border pair or an upper gradient, and 2 and 3 for the lower
' gradient. Composite painters reuse the simpler ones: PaintHeaderBackground calls
' PaintVistaBackground and then PaintBorder, PaintOnOffButton calls the button painters twice, and
' the state-based list item overload feeds table colours to the colour-based one. The shared
' helpers paint fixed-colour rounded buttons through BxDrawingTool and build alpha-faded bitmap
' copies. The two methods that change Graphics quality settings, PaintButtonBorder and
' PaintComboBoxArrow, restore them before returning.
Imports Bridalio.Drawing
Imports Bridalio.Shared.Drawing
Imports System.Windows.Forms.VisualStyles
Imports System.Drawing.Drawing2D

Namespace Windows.Forms

    ''' <summary>
    ''' Renderer that only provides elements of the Vista look
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)>
    Public Class VistaRenderer
        Implements IBxRenderer


        ''' <summary>
        ''' The one and only instance
        ''' </summary>
        Private Shared theSingleton As VistaRenderer = Nothing


        ''' <summary>
        ''' Get the instance of the renderer
        ''' </summary>
        Public Shared Function GetRenderer() As VistaRenderer
            ' The instance is created on the first call and then reused, so every caller shares
            ' the same colour tables below.
            If (theSingleton Is Nothing) Then theSingleton = New VistaRenderer()
            Return theSingleton
        End Function


        ''' <summary>
        ''' Hidden CTor
        ''' </summary>
        Private Sub New()

        End Sub

        ''' <summary>
        ''' Colour tables selected by GetColors. Border tables hold two entries: the outer path
        ''' colour and the inner path colour. Background tables hold four: the top and bottom of the
        ''' upper gradient, then the top and bottom of the lower gradient. List item tables are read
        ''' as outer border, inner border, fill top and fill bottom. GetColors hands out these
        ''' arrays by reference, so a caller that writes into a returned array changes what every
        ''' later paint uses.
        ''' </summary>
        Private ButtonBorderColorsNormal() As Color = New Color() {Color.FromArgb(255, 60, 127, 177), Color.FromArgb(200, Color.White)}
        Private ButtonBorderColorsFocused() As Color = New Color() {Color.FromArgb(255, 60, 127, 177), Color.FromArgb(200, 72, 216, 251)}
        Private ButtonBorderColorsHot() As Color = New Color() {Color.FromArgb(255, 60, 127, 127), Color.FromArgb(200, 250, 253, 254)}
        Private ButtonBorderColorsPressed() As Color = New Color() {Color.FromArgb(255, 29, 98, 139), Color.FromArgb(255, 207, 169, 129)}
        Private ButtonBorderColorsDisabled() As Color = New Color() {Color.FromArgb(255, 173, 178, 181), Color.FromArgb(200, 252, 252, 252)}
        Private ButtonBackgroundColorsNormal() As Color = New Color() {Color.FromArgb(255, 242, 242, 242), Color.FromArgb(255, 235, 235, 235), Color.FromArgb(255, 221, 221, 221), Color.FromArgb(255, 207, 207, 207)}
        Private ButtonBackgroundColorsHot() As Color = New Color() {Color.FromArgb(255, 234, 246, 253), Color.FromArgb(255, 217, 240, 252), Color.FromArgb(255, 190, 230, 253), Color.FromArgb(255, 167, 217, 245)}
        Private ButtonBackgroundColorsPressed() As Color = New Color() {Color.FromArgb(255, 229, 244, 252), Color.FromArgb(255, 196, 229, 246), Color.FromArgb(255, 152, 209, 239), Color.FromArgb(255, 104, 179, 219)}
        Private ButtonBackgroundColorsDisabled() As Color = New Color() {Color.FromArgb(255, 244, 244, 244), Color.FromArgb(255, 244, 244, 244), Color.FromArgb(255, 244, 244, 244), Color.FromArgb(255, 244, 244, 244)}
        Private HeaderGradientBackgroundColorNormal() As Color = New Color() {Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(255, 247, 248, 250), Color.FromArgb(255, 241, 242, 244)}
        Private HeaderGradientBackgroundColorHot() As Color = New Color() {Color.FromArgb(255, 242, 249, 252), Color.FromArgb(255, 242, 249, 252), Color.FromArgb(255, 225, 241, 249), Color.FromArgb(255, 216, 236, 246)}
        Private HeaderGradientBackgroundColorPressed() As Color = New Color() {Color.FromArgb(255, 188, 228, 249), Color.FromArgb(255, 188, 228, 249), Color.FromArgb(255, 141, 214, 247), Color.FromArgb(255, 138, 209, 245)}
        Private HeaderBorderColorNormal() As Color = New Color() {Color.FromArgb(70, Color.Gray)}
        Private HeaderBorderColorHot() As Color = New Color() {Color.FromArgb(255, 150, 217, 249)}
        Private HeaderBorderColorPressed() As Color = New Color() {Color.FromArgb(255, 147, 201, 227)}
        Private ListElementBackgroundColorsSelected() As Color = New Color() {Color.FromArgb(255, 125, 162, 206), Color.FromArgb(255, 223, 237, 253), Color.FromArgb(255, 235, 244, 254), Color.FromArgb(255, 220, 235, 252)}
        Private ListElementBackgroundColorsHot() As Color = New Color() {Color.FromArgb(255, 184, 214, 251), Color.FromArgb(255, 242, 247, 254), Color.FromArgb(255, 250, 251, 253), Color.FromArgb(255, 235, 243, 253)}
        Private ListElementBackgroundColorsNormal() As Color = New Color() {Color.White, Color.White, Color.White, Color.White}
        Private ListElementBackgroundColorsSelectedInactive() As Color = New Color() {Color.FromArgb(255, 217, 217, 217), Color.FromArgb(255, 240, 240, 240), Color.FromArgb(255, 248, 248, 248), Color.FromArgb(255, 229, 229, 229)}
        Private ListElementBackgroundColorsPressed() As Color = New Color() {Color.FromArgb(255, 125, 162, 206), Color.FromArgb(255, 242, 247, 254), Color.FromArgb(255, 250, 251, 253), Color.FromArgb(255, 235, 243, 253)}
        Private ListElementBackgroundColorsFocused() As Color = New Color() {Color.FromArgb(255, 125, 162, 206), Color.FromArgb(255, 242, 247, 254), Color.FromArgb(255, 250, 251, 253), Color.FromArgb(255, 235, 243, 253)}

        ''' <summary>
        ''' Maps an element and a state flag set to a colour array by testing flags in a fixed
        ''' priority order inside each element branch. The result is one of the field arrays, not a
        ''' copy. Callers index it directly: for example, 2 and 3 for backgrounds and 0 for header
        ''' borders. An array with fewer entries than a caller reads would fail at that index.
        ''' </summary>
        Public Function GetColors(ByVal aElement As BxRenderElement, ByVal aState As BxState) As System.Drawing.Color() Implements IBxRenderer.GetColors
            Dim theReturnValue() As Color = Nothing
            Select Case aElement
                Case BxRenderElement.ButtonBorder
                    ' Priority for button borders is Disabled, then Pressed, then Hot, then
                    ' Focused. For example, Hot Or Pressed gives the pressed colours, and Disabled
                    ' Or Hot gives the disabled colours.
                    If ((aState And BxState.Disabled) = BxState.Disabled) Then
                        theReturnValue = ButtonBorderColorsDisabled
                    ElseIf ((aState And BxState.Pressed) = BxState.Pressed) Then
                        theReturnValue = ButtonBorderColorsPressed
                    ElseIf ((aState And BxState.Hot) = BxState.Hot) Then
                        theReturnValue = ButtonBorderColorsHot
                    ElseIf ((aState And BxState.Focused) = BxState.Focused) Then
                        theReturnValue = ButtonBorderColorsFocused
                    Else
                        theReturnValue = ButtonBorderColorsNormal
                    End If
                Case BxRenderElement.ButtonBackground
                    ' Button backgrounds use the same priority order as borders. Focused has no
                    ' table of its own, so a focused button face looks like a normal one.
                    If ((aState And BxState.Disabled) = BxState.Disabled) Then
                        theReturnValue = ButtonBackgroundColorsDisabled
                    ElseIf ((aState And BxState.Pressed) = BxState.Pressed) Then
                        theReturnValue = ButtonBackgroundColorsPressed
                    ElseIf ((aState And BxState.Hot) = BxState.Hot) Then
                        theReturnValue = ButtonBackgroundColorsHot
                    ElseIf ((aState And BxState.Focused) = BxState.Focused) Then
                        ' Focused is tested explicitly, but it returns the same table as the Else
                        ' branch.
                        theReturnValue = ButtonBackgroundColorsNormal
                    Else
                        theReturnValue = ButtonBackgroundColorsNormal
                    End If
                Case BxRenderElement.HeaderBackground
                    ' A disabled header gets the normal set, whatever other flags it has, as a
                    ' disabled list item does. PaintBorder, PaintVistaBackground and
                    ' PaintHeaderBackground index the result directly.
                    If ((aState And BxState.Disabled) <> BxState.Disabled) Then
                        If ((aState And BxState.Pressed) = BxState.Pressed) Then
                            theReturnValue = HeaderGradientBackgroundColorPressed
                        ElseIf ((aState And BxState.Hot) = BxState.Hot) Then
                            theReturnValue = HeaderGradientBackgroundColorHot
                        Else
                            theReturnValue = HeaderGradientBackgroundColorNormal
                        End If
                    Else
                        theReturnValue = HeaderGradientBackgroundColorNormal
                    End If
                Case BxRenderElement.HeaderBorder
                    ' Header border tables hold one colour, which PaintBorder reads as index 0.
                    ' Disabled, and any state without Pressed or Hot, gets the normal border.
                    If ((aState And BxState.Disabled) <> BxState.Disabled) Then
                        If ((aState And BxState.Pressed) = BxState.Pressed) Then
                            theReturnValue = HeaderBorderColorPressed
                        ElseIf ((aState And BxState.Hot) = BxState.Hot) Then
                            theReturnValue = HeaderBorderColorHot
                        Else
                            theReturnValue = HeaderBorderColorNormal
                        End If
                    Else
                        theReturnValue = HeaderBorderColorNormal
                    End If
                Case BxRenderElement.ListItemBackgound
                    ' List items test Disabled first, then Selected, then Pressed, Focused and
                    ' Hot, in that order. Within Selected, the Inactive flag switches to the grey
                    ' selection table. For example, Selected Or Hot gives the selected table, and
                    ' Focused Or Hot gives the focused table.
                    If ((aState And BxState.Disabled) = BxState.Disabled) Then
                        theReturnValue = ListElementBackgroundColorsNormal
                    ElseIf ((aState And BxState.Selected) = BxState.Selected) Then
                        If ((aState And BxState.Inactive) = BxState.Inactive) Then
                            theReturnValue = ListElementBackgroundColorsSelectedInactive
                        Else
                            theReturnValue = ListElementBackgroundColorsSelected
                        End If
                    ElseIf ((aState And BxState.Pressed) = BxState.Pressed) Then
                        theReturnValue = ListElementBackgroundColorsPressed
                    ElseIf ((aState And BxState.Focused) = BxState.Focused) Then
                        theReturnValue = ListElementBackgroundColorsFocused
                    ElseIf ((aState And BxState.Hot) = BxState.Hot) Then
                        theReturnValue = ListElementBackgroundColorsHot
                    Else
                        theReturnValue = ListElementBackgroundColorsNormal
                    End If
                Case Else
                    ' Any other element gets seven copies of the system control colour. That is
                    ' enough entries for any of the index positions read in this class.
                    theReturnValue = New Color() {SystemColors.Control, SystemColors.Control, SystemColors.Control, SystemColors.Control, SystemColors.Control, SystemColors.Control, SystemColors.Control}
            End Select
            Return theReturnValue
        End Function


        ''' <summary>
        ''' Paint a rectangle with vista style round cornered button borders in the given state
        ''' </summary>
        ''' <param name="e">the PaintEventArgs</param>
        ''' <param name="bounds">the bounds of the rectangle</param>
        ''' <param name="aState">the state</param>
        Public Sub PaintButtonBorder(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal bounds As Rectangle, ByVal aState As BxState) Implements IBxRenderer.PaintButtonBorder
            ' Paint the pressed state of the column header.
            Dim saveSmoothingMode As Drawing2D.SmoothingMode = e.Graphics.SmoothingMode
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            ' Index 0 colours the outer path and index 1 colours the inner path. A lighter variant
            ' of index 0 then softens the outer corners.
            Dim theColors() As Color = GetColors(BxRenderElement.ButtonBorder, aState)
            'Border
            Dim secondShade As Color = ControlPaint.Light(theColors(0), 0.25F)

            ' Define coordinates for the the border path using the bounds of the column header.
            Dim leftEdge As Integer = bounds.Left
            ' Rectangle.Right and Bottom are X+Width and Y+Height, so this outline lands one pixel
            ' beyond the rectangle's last column and row. Callers that paint a background first
            ' grow it by 1 to meet the border.
            Dim leftPlusOne As Integer = bounds.Left + 1
            Dim rightMinusOne As Integer = bounds.Right - 1
            Dim rightEdge As Integer = bounds.Right
            Dim topEdge As Integer = bounds.Top
            Dim topPlusOne As Integer = bounds.Top + 1
            Dim bottomMinusOne As Integer = bounds.Bottom - 1
            Dim bottomEdge As Integer = bounds.Bottom

            ' Define a path the outlines the pressed state of the column header.
            Using path As New Drawing2D.GraphicsPath
                ' Eight points that cut each corner by one pixel. For bounds (10,10,20,20), the
                ' path runs (11,10), (29,10), (30,11), (30,29), (29,30), (11,30), (10,29),
                ' (10,11).
                path.AddLines(New Point() {New Point(leftPlusOne, topEdge), New Point(rightMinusOne, topEdge), _
                  New Point(rightEdge, topPlusOne), New Point(rightEdge, bottomMinusOne), _
                  New Point(rightMinusOne, bottomEdge), New Point(leftPlusOne, bottomEdge), _
                  New Point(leftEdge, bottomMinusOne), New Point(leftEdge, topPlusOne)})

                ' Draw the path to paint the outline of the column header pressed area.
                Using antialiasedBorderColorPen As New Pen(theColors(0))
                    e.Graphics.DrawPath(antialiasedBorderColorPen, path)
                    antialiasedBorderColorPen.Color = secondShade
                    ' The four diagonal corner steps are drawn again in the lighter shade. With
                    ' high-quality smoothing this blends the chamfered corners so they read as
                    ' rounded.
                    e.Graphics.DrawLine(antialiasedBorderColorPen, leftEdge, topPlusOne, leftPlusOne, topEdge)
                    e.Graphics.DrawLine(antialiasedBorderColorPen, rightMinusOne, topEdge, rightEdge, topPlusOne)
                    e.Graphics.DrawLine(antialiasedBorderColorPen, rightMinusOne, bottomEdge, rightEdge, bottomMinusOne)
                    e.Graphics.DrawLine(antialiasedBorderColorPen, leftEdge, bottomMinusOne, leftPlusOne, bottomEdge)
                End Using
            End Using

            ' prepare for second path
            leftEdge = bounds.Left + 1
            ' The second outline is the same shape inset by one pixel on every side. For the
            ' example bounds, it starts at (12,11) and ends at (11,12).
            leftPlusOne = bounds.Left + 2
            rightMinusOne = bounds.Right - 2
            rightEdge = bounds.Right - 1
            topEdge = bounds.Top + 1
            topPlusOne = bounds.Top + 2
            bottomMinusOne = bounds.Bottom - 2
            bottomEdge = bounds.Bottom - 1
            ' Define a path the outlines the pressed state of the column header.
            Using path As New Drawing2D.GraphicsPath
                ' second border
                path.AddLines(New Point() {New Point(leftPlusOne, topEdge), New Point(rightMinusOne, topEdge), _
                   New Point(rightEdge, topPlusOne), New Point(rightEdge, bottomMinusOne), _
                   New Point(rightMinusOne, bottomEdge), New Point(leftPlusOne, bottomEdge), _
                   New Point(leftEdge, bottomMinusOne), New Point(leftEdge, topPlusOne)})

                ' Draw the path to paint the outline of the column header pressed area.
                Using antialiasedBorderColorPen As New Pen(theColors(1))
                    e.Graphics.DrawPath(antialiasedBorderColorPen, path)
                End Using
            End Using
            ' restore painting state
            e.Graphics.SmoothingMode = saveSmoothingMode
        End Sub

        ''' <summary>
        ''' PaintElementBackground
        ''' </summary>
        ''' <param name="e">the PaintEventArgs</param>
        ''' <param name="bounds">the bounds</param>
        ''' <param name="aState">the state</param>
        Public Sub PaintButtonBackground(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal bounds As Rectangle, ByVal aState As BxState) Implements IBxRenderer.PaintButtonBackground
            ' An empty or negative rectangle paints nothing. Bounds is a ByVal structure, so
            ' growing it below stays local to this call.
            If (bounds.Width > 0 AndAlso bounds.Height > 0) Then


                ' Growing by one pixel makes the fill reach the Right and Bottom columns that
                ' PaintButtonBorder draws on.
                bounds.Width += 1
                bounds.Height += 1
                ' Define new rectangle for upper gradient.
                Dim upperHalfHeaderColumn As Rectangle = bounds
                ' Integer division puts any odd pixel in the lower half. For a height of 21, the
                ' grown height is 22, the upper half gets 11 rows and the lower half gets the
                ' remaining 11.
                upperHalfHeaderColumn.Height \= 2

                ' Define new rectangle for lower gradient.
                Dim lowerHalfHeaderColumn As Rectangle = bounds
                lowerHalfHeaderColumn.Y = upperHalfHeaderColumn.Bottom
                lowerHalfHeaderColumn.Height = bounds.Bottom - upperHalfHeaderColumn.Bottom
                Dim theColors() As Color = GetColors(BxRenderElement.ButtonBackground, aState)

                ' Fill background of the pressed column header area using the gradient brushes.
                Using interiorBrush As New LinearGradientBrush(upperHalfHeaderColumn, theColors(0), theColors(1), LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(interiorBrush, upperHalfHeaderColumn)
                End Using

                Using interiorBrush As New LinearGradientBrush(lowerHalfHeaderColumn, theColors(2), theColors(3), LinearGradientMode.Vertical)
                    e.Graphics.FillRectangle(interiorBrush, lowerHalfHeaderColumn)
                End Using

            End If
        End Sub

        ''' <summary>
        ''' PaintTheBorder
        ''' </summary>
        ''' <param name="e">the PaintEventArgs</param>
        ''' <param name="theBounds">the bounds</param>
        ''' <param name="theState">the state</param>
        ''' <param name="theBorderSetting">the borders to be painted</param>
        Public Sub PaintBorder(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal theBounds As Rectangle, ByVal theState As BxState, ByVal theBorderSetting As BxBorder)
            ' Uses only the first header border colour. Each BxBorder flag that is set adds one
            ' edge, so flags can be combined and None draws nothing.
            Dim theColors() As Color = GetColors(BxRenderElement.HeaderBorder, theState)
            Using theBorderPen As New Pen(theColors(0))
                If ((theBorderSetting And BxBorder.Right) = BxBorder.Right) Then
                    ' Vertical edges run from Y to Bottom inclusive. Horizontal edges stop at
                    ' Right - 1, so they do not overdraw the right edge's column.
                    e.Graphics.DrawLine(theBorderPen, theBounds.Right, theBounds.Y, theBounds.Right, theBounds.Bottom)
                End If

                If ((theBorderSetting And BxBorder.Bottom) = BxBorder.Bottom) Then
                    e.Graphics.DrawLine(theBorderPen, theBounds.Left, theBounds.Bottom, theBounds.Right - 1, theBounds.Bottom)
                End If

                If ((theBorderSetting And BxBorder.Upper) = BxBorder.Upper) Then
                    e.Graphics.DrawLine(theBorderPen, theBounds.Left, theBounds.Top, theBounds.Right - 1, theBounds.Top)

                End If

                If ((theBorderSetting And BxBorder.Left) = BxBorder.Left) Then
                    e.Graphics.DrawLine(theBorderPen, theBounds.Left, theBounds.Top, theBounds.Left, theBounds.Bottom)

                End If

            End Using
        End Sub

        ''' <summary>
        ''' Splits the bounds 40/60 along the orientation and fills each part with its own
        ''' two-colour gradient from the header background table. Horizontal splits top and bottom
        ''' with vertical gradients; Vertical splits left and right with horizontal gradients.
        ''' </summary>
        Public Sub PaintVistaBackground(ByVal e As PaintEventArgs, ByVal theBounds As Rectangle, ByVal aState As BxState, ByVal aOrientation As Orientation)
            ' Define new rectangle for upper gradient.
            Dim upperHalfHeaderColumn As Rectangle
            Dim lowerHalfHeaderColumn As Rectangle
            If (aOrientation = Orientation.Horizontal) Then
                upperHalfHeaderColumn = theBounds
                ' Math.Floor returns a Double, which is converted implicitly on assignment. For a
                ' height of 25, the upper part is Floor(10.0) = 10 rows and the lower part gets
                ' the remaining 15.
                upperHalfHeaderColumn.Height = Math.Floor(theBounds.Height * 0.4)

                ' Define new rectangle for lower gradient.
                lowerHalfHeaderColumn = theBounds
                lowerHalfHeaderColumn.Y = upperHalfHeaderColumn.Bottom
                lowerHalfHeaderColumn.Height = theBounds.Bottom - upperHalfHeaderColumn.Bottom
            Else
                upperHalfHeaderColumn = theBounds
                ' For the vertical layout, the same 40 percent rule applies to width. A width of
                ' 50 gives a 20-pixel left part and a 30-pixel right part.
                upperHalfHeaderColumn.Width = Math.Floor(theBounds.Width * 0.4)

                ' Define new rectangle for lower gradient.
                lowerHalfHeaderColumn = theBounds
                lowerHalfHeaderColumn.X = upperHalfHeaderColumn.Right
                lowerHalfHeaderColumn.Width = theBounds.Right - upperHalfHeaderColumn.Right

            End If
            Dim theColors() As Color = GetColors(BxRenderElement.HeaderBackground, aState)

            ' The gradient runs across the split, so the two parts change colour along the same
            ' axis on which they are stacked.
            Dim theGradientOrienation As LinearGradientMode = LinearGradientMode.Vertical
            If (aOrientation = Orientation.Vertical) Then
                theGradientOrienation = LinearGradientMode.Horizontal
            End If
            ' Fill background of the pressed column header area using the gradient brushes.
            Using interiorBrush As New LinearGradientBrush(upperHalfHeaderColumn, theColors(0), theColors(1), theGradientOrienation)
                e.Graphics.FillRectangle(interiorBrush, upperHalfHeaderColumn)
            End Using

            'to fit in the antialiazing
            lowerHalfHeaderColumn.Height += 1
            'then paint second part
            Using interiorBrush As New LinearGradientBrush(lowerHalfHeaderColumn, theColors(2), theColors(3), theGradientOrienation)
                ' The brush was built on a rectangle one row taller than the area filled here. The
                ' gradient is therefore spread over one extra row while the fill keeps the
                ' original height.
                lowerHalfHeaderColumn.Height -= 1
                e.Graphics.FillRectangle(interiorBrush, lowerHalfHeaderColumn)

            End Using
        End Sub


        ''' <summary>
        ''' Paint a rectangle with the columnHeaderDesign in the given state
        ''' </summary>
        ''' <param name="e">the PaintEventArgs</param>
        ''' <param name="theBounds">the bounds of the rectangle</param>
        ''' <param name="state">the state</param>
        ''' <param name="theBorderSetting">the borders to be painted</param>
        ''' <param name="theOrientation">the orientation of the gradient</param>
        Public Sub PaintHeaderBackground(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal theBounds As Rectangle, ByVal state As BxState, ByVal theBorderSetting As BxBorder, Optional ByVal theOrientation As System.Windows.Forms.Orientation = System.Windows.Forms.Orientation.Horizontal)
            ' Rect is a local copy, and the guard requires at least 2 by 2. After the +1 growth,
            ' both gradient parts in PaintVistaBackground are then at least one pixel thick.
            Dim rect As Rectangle = theBounds
            If (rect.Width > 1 AndAlso rect.Height > 1) Then
                ' The background is grown by one pixel so it covers the Right and Bottom lines.
                ' For bounds (0,0,100,24), the fill covers 101 by 25 pixels.
                rect.Width += 1
                rect.Height += 1
                Me.PaintVistaBackground(e, rect, state, theOrientation)
                Dim theBorderColors() As Color = GetColors(BxRenderElement.HeaderBorder, state)
                ' Shrinking by 2 puts PaintBorder's right and bottom lines on the last column and
                ' row inside the caller's bounds. In the example, the right edge is at x = 99 and
                ' the bottom edge at y = 23.
                rect.Height -= 2 : rect.Width -= 2
                PaintBorder(e, rect, state, theBorderSetting)
                'pressed shadow
                If ((state And BxState.Pressed) = BxState.Pressed) Then
                    ' The pressed look adds two translucent shadow frames (left, right and top
                    ' edges only). The second frame is one pixel further in and uses a different
                    ' shade.
                    Using sp As New Pen(Color.FromArgb(100, 57, 96, 116))
                        e.Graphics.DrawLine(sp, rect.X, rect.Y, rect.X, rect.Bottom)
                        e.Graphics.DrawLine(sp, rect.Right, rect.Y, rect.Right, rect.Bottom)
                        e.Graphics.DrawLine(sp, rect.Left + 1, rect.Top, rect.Right - 1, rect.Top)
                    End Using
                    rect.Inflate(-1, -1)
                    Using sp As New Pen(Color.FromArgb(100, 22, 91, 128))
                        e.Graphics.DrawLine(sp, rect.X, rect.Y, rect.X, rect.Bottom)
                        e.Graphics.DrawLine(sp, rect.Right, rect.Y, rect.Right, rect.Bottom)
                        e.Graphics.DrawLine(sp, rect.Left + 1, rect.Top, rect.Right - 1, rect.Top)
                    End Using

                End If

            End If
        End Sub


        ''' <summary>
        ''' Paints a blue button background
        ''' </summary>
        ''' <param name="g">the graphics</param>
        ''' <param name="bounds">the rectangle</param>
        Public Shared Sub PaintCoolBlueButtonBackground(ByVal g As Graphics, ByVal bounds As Rectangle)
            Using e As New PaintEventArgs(g, bounds)

                ' The layers are a solid rounded fill over the whole bounds, then a gradient over
                ' the upper half, then a grey rounded outline, all with a corner radius of 4.
                BxDrawingTool.FillRoundedRectangle(e.Graphics, bounds, Color.FromArgb(216, 231, 252), 4)

                Dim upperHalfBounds As Rectangle = bounds
                ' Heights of 2 or less keep the full height. Otherwise, a height of 30 becomes 15.
                If (upperHalfBounds.Height > 2) Then upperHalfBounds.Height \= 2

                ' Define the two gradient color values.
                Dim gradientColorTop As Color = Color.FromArgb(242, 248, 255)
                Dim gradientColorBottom As Color = Color.FromArgb(208, 223, 244)

                ' Fill background of the toolstrip item using the gradient brush.
                Using interiorBrush As New LinearGradientBrush(bounds, gradientColorTop, gradientColorBottom, 90.0F)
                    BxDrawingTool.FillRoundedRectangle(e.Graphics, upperHalfBounds, interiorBrush, 4)
                End Using

                BxDrawingTool.DrawRoundedRectangle(e.Graphics, bounds, Color.FromArgb(200, 200, 200), 4)
            End Using
        End Sub

        ''' <summary>
        ''' PaintDisabledButtonBackground
        ''' </summary>
        ''' <param name="g">the graphics</param>
        ''' <param name="bounds">the rectangle</param>
        Public Shared Sub PaintCoolDisabledButtonBackground(ByVal g As Graphics, ByVal bounds As Rectangle)
            Using e As New PaintEventArgs(g, bounds)

                ' Uses the same three layers as the blue button, with grey tones for a disabled
                ' look.
                BxDrawingTool.FillRoundedRectangle(e.Graphics, bounds, Color.FromArgb(226, 226, 226), 4)

                Dim upperHalfBounds As Rectangle = bounds
                If (upperHalfBounds.Height > 2) Then upperHalfBounds.Height \= 2

                ' Define the two gradient color values.
                Dim gradientColorTop As Color = Color.FromArgb(248, 248, 248)
                Dim gradientColorBottom As Color = Color.FromArgb(238, 238, 238)

                ' Fill background of the toolstrip item using the gradient brush.
                Using interiorBrush As New LinearGradientBrush(bounds, gradientColorTop, gradientColorBottom, 90.0F)
                    BxDrawingTool.FillRoundedRectangle(e.Graphics, upperHalfBounds, interiorBrush, 4)
                End Using

                BxDrawingTool.DrawRoundedRectangle(e.Graphics, bounds, Color.FromArgb(200, 200, 200), 4)
            End Using
        End Sub

        ''' <summary>
        ''' Paints a green button background
        ''' </summary>
        ''' <param name="g">the graphics</param>
        ''' <param name="bounds">the rectangle</param>
        Public Shared Sub PaintCoolGreenButtonBackground(ByVal g As Graphics, ByVal bounds As Rectangle)
            Using e As New PaintEventArgs(g, bounds)

                ' Uses the same three layers as the blue button, with green fill and outline
                ' colours.
                BxDrawingTool.FillRoundedRectangle(e.Graphics, bounds, Color.FromArgb(211, 243, 193), 4)

                Dim upperHalfBounds As Rectangle = bounds
                If (upperHalfBounds.Height > 2) Then upperHalfBounds.Height \= 2

                ' Define the two gradient color values.
                Dim gradientColorTop As Color = Color.FromArgb(247, 253, 244)
                Dim gradientColorBottom As Color = Color.FromArgb(226, 247, 215)

                ' Fill background of the toolstrip item using the gradient brush.
                Using interiorBrush As New LinearGradientBrush(bounds, gradientColorTop, gradientColorBottom, 90.0F)
                    BxDrawingTool.FillRoundedRectangle(e.Graphics, upperHalfBounds, interiorBrush, 4)
                End Using

                BxDrawingTool.DrawRoundedRectangle(e.Graphics, bounds, Color.FromArgb(154, 208, 122), 4)
            End Using
        End Sub

        ''' <summary>
        ''' Paints a Gold Toolstrip.
        ''' </summary>
        ''' <param name="g">the graphics</param>
        ''' <param name="bounds">the rectangle</param>
        Public Shared Sub PaintCoolButtonBackground(ByVal g As Graphics, ByVal bounds As Rectangle)
            Using e As New PaintEventArgs(g, bounds)
                ' Draw the background of the ToolStripButton.
                Using bgBrush As New LinearGradientBrush(bounds, Color.FromArgb(255, 252, 242), Color.FromArgb(255, 243, 207), 180.0F)
                    BxDrawingTool.FillRoundedRectangle(e.Graphics, bounds, bgBrush, 4)
                End Using

                ' Draw upper background.
                Dim noTopBounds As Rectangle = bounds
                If (noTopBounds.Height > 2) Then noTopBounds.Height \= 2

                ' Fill background of the toolstrip item using the gradient brush.
                Using interiorBrush As New LinearGradientBrush(bounds, Color.FromArgb(255, 252, 242), Color.FromArgb(255, 243, 207), 90.0F)
                    BxDrawingTool.FillRoundedRectangle(e.Graphics, noTopBounds, interiorBrush, 4)
                End Using
                BxDrawingTool.DrawRoundedRectangle(e.Graphics, bounds, Color.FromArgb(229, 195, 101), 4)

            End Using
        End Sub

        ''' <summary>
        ''' Paint the background of an list item
        ''' </summary>
        ''' <param name="e">the PaintEventArgs</param>
        ''' <param name="theBounds">the bounds</param>
        ''' <param name="theState">the state</param>
        Public Sub PaintListItemBackground(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal theBounds As System.Drawing.Rectangle, ByVal theState As BxState)
            ' Clears the area with the window colour first, because the rounded borders leave the
            ' corners unpainted. The chosen table is then passed in order as outer border, inner
            ' border, fill top and fill bottom.
            e.Graphics.FillRectangle(SystemBrushes.Window, theBounds)
            Dim theColors() As Color = GetColors(BxRenderElement.ListItemBackgound, theState)
            PaintListItemBackground(e, theBounds, theColors(0), theColors(1), theColors(2), theColors(3))
        End Sub

        ''' <summary>
        ''' Paint the background of an list item
        ''' </summary>
        ''' <param name="e">the PaintEventArgs</param>
        ''' <param name="theBounds">the bounds</param>
        ''' <param name="theTopFillGradienColor">the topFillGradienColor</param>
        ''' <param name="theBottomFillGradientColor">the bottomFillGradientColor</param>
        ''' <param name="theouterBordercolor">the border color</param>
        ''' <param name="theInnerBorderColor">the inner border color</param>
        Public Sub PaintListItemBackground(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal theBounds As System.Drawing.Rectangle, ByVal theouterBordercolor As System.Drawing.Color, ByVal theInnerBorderColor As System.Drawing.Color, ByVal theTopFillGradienColor As System.Drawing.Color, ByVal thebottomFillGradientColor As System.Drawing.Color)
            ' Each layer steps one pixel inward. For bounds (0,0,100,20), the inner border is
            ' drawn on (1,1,98,18) and the gradient fills (2,2,96,16).
            BxDrawingTool.DrawRoundedRectangle(e.Graphics, theBounds, theouterBordercolor, 4)
            theBounds.Inflate(-1, -1)
            BxDrawingTool.DrawRoundedRectangle(e.Graphics, theBounds, theInnerBorderColor, 2)

            theBounds.Inflate(-1, -1)

            Using gb As New LinearGradientBrush(theBounds, theTopFillGradienColor, thebottomFillGradientColor, LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(gb, theBounds)
            End Using
        End Sub

        ''' <summary>
        ''' Paint a OnOff Button in the given State
        ''' </summary>
        ''' <param name="e">Paint EventArgs. e.Graphics will be used for painting</param>
        ''' <param name="theBounds">the bounds</param>
        ''' <param name="aState">the State</param>
        ''' <param name="isOn">Is set to true, the button is set to "On". Otherwise it's set to "Off"</param>
        Public Sub PaintOnOffButton(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal theBounds As System.Drawing.Rectangle, ByVal aState As BxState, ByVal isOn As Boolean)
            ' The full-size button is painted first as the track.
            PaintButtonBackground(e, theBounds, aState)
            PaintButtonBorder(e, theBounds, aState)
            Dim theNewBounds As Rectangle = theBounds
            ' The tint covers the track shifted one pixel in and one pixel narrower and shorter,
            ' leaving the top and left border lines visible. Its alpha of 50 lets the button
            ' gradient show through the red or green.
            theNewBounds.Offset(1, 1)
            theNewBounds.Width -= 1
            theNewBounds.Height -= 1
            Dim theOnOffColor As Color = Color.Red
            If (isOn) Then theOnOffColor = Color.Green
            Using theInnerFillBrush As New SolidBrush(Color.FromArgb(50, theOnOffColor))
                e.Graphics.FillRectangle(theInnerFillBrush, theNewBounds)
            End Using

            Dim theOnButtonBounds As Rectangle = theBounds
            'now paint the radio buttons
            theOnButtonBounds.Width = theNewBounds.Width \ 2
            If (isOn) Then
                theOnButtonBounds.X = theBounds.Right - theOnButtonBounds.Width
            End If
            PaintButtonBackground(e, theOnButtonBounds, aState)
            PaintButtonBorder(e, theOnButtonBounds, aState)
        End Sub

        ''' <summary>
        ''' Builds a alpha blended image
        ''' </summary>
        ''' <param name="aImage">the image to be blended</param>
        ''' <param name="aAlpha">the alpha value (0-255)</param>
        ''' <returns>A alpha blended bitmap</returns>
        ''' <remarks>C&P from http://www.codeproject.com/KB/GDI-plus/AlphaBlending.aspx </remarks>
        Public Shared Function ImageAlphaBlend(ByVal aImage As Image, ByVal aAlpha As Integer) As Bitmap
            'check the parameters
            If (aImage Is Nothing) Then Throw New ArgumentNullException("aImage")
            ' Values outside 0 to 255 are rejected before any bitmap is created.
            If (aAlpha < 0 OrElse aAlpha > 255) Then Throw New ArgumentOutOfRangeException("aAlpha", "Value of prameter aAlpha has to be between 0 to 255")

            ' Only the alpha diagonal of the colour matrix is changed, so each pixel's alpha is
            ' multiplied by this factor and RGB is left untouched. For example, aAlpha 128 gives
            ' about 0.502, so an opaque pixel ends up with alpha of about 128.
            Dim theNormalizedAlpha As Single = CSng(aAlpha / 255.0)
            Dim colorMatrix As Single()() = { _
                 New Single() {1.0F, 0.0F, 0.0F, 0.0F, 0.0F}, _
                 New Single() {0.0F, 1.0F, 0.0F, 0.0F, 0.0F}, _
                 New Single() {0.0F, 0.0F, 1.0F, 0.0F, 0.0F}, _
                 New Single() {0.0F, 0.0F, 0.0F, theNormalizedAlpha, 0.0F}, _
                 New Single() {0.0F, 0.0F, 0.0F, 0.0F, 1.0F}}
            Using attributes As New System.Drawing.Imaging.ImageAttributes()
            attributes.SetColorMatrix(New System.Drawing.Imaging.ColorMatrix(colorMatrix))

            ' A 32bpp ARGB target keeps the scaled alpha. The caller owns the returned bitmap and
            ' must dispose it.
            Dim theBitMap As New Bitmap(aImage.Width, aImage.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Dim theDestRect As New Rectangle(0, 0, aImage.Width, aImage.Height)

            Using g As Graphics = Graphics.FromImage(theBitMap)
                g.DrawImage(aImage, theDestRect, 0, 0, aImage.Width, aImage.Height, GraphicsUnit.Pixel, attributes)
            End Using
            Return theBitMap
            End Using
        End Function

#Region " ComboBox"
        ''' <summary>
        ''' Paint a ComboBox
        ''' </summary>
        ''' <param name="e">the PaintEventArgs</param>
        ''' <param name="theBounds">the bounds</param>
        ''' <param name="theStyle">the style of the combobox</param>
        ''' <param name="theState">the state of the combobox</param>
        Public Sub PaintComboboxBackground(ByVal e As PaintEventArgs, ByVal theBounds As System.Drawing.Rectangle, ByVal theStyle As ComboBoxStyle, ByVal theState As BxState)
            ' DropDownList draws only a push button. DropDown draws a window-coloured box with a
            ' border, and any other style draws the border alone.
            If (theStyle = ComboBoxStyle.DropDownList) Then
                'only draw button
                If (VisualStyleRenderer.IsSupported) Then
                    Dim theVisualStyleRenderer As VisualStyleRenderer = Nothing
                    ' First match wins: Disabled, then Hot, then any other state draws normal.
                    If ((theState And BxState.Disabled) = BxState.Disabled) Then
                        ' These tests check single flags, so combined states are handled here. The
                        ' fallback branch below compares whole values instead.
                        theVisualStyleRenderer = New VisualStyleRenderer(VisualStyleElement.Button.PushButton.Disabled)
                    ElseIf ((theState And BxState.Hot) = BxState.Hot) Then
                        theVisualStyleRenderer = New VisualStyleRenderer(VisualStyleElement.Button.PushButton.Hot)
                    Else
                        'BxState.Pressed because the button is always pressed
                        theVisualStyleRenderer = New VisualStyleRenderer(VisualStyleElement.Button.PushButton.Normal)
                    End If
                    theVisualStyleRenderer.DrawBackground(e.Graphics, theBounds)
                Else
                    ' Select Case matches the exact state value, so a combined state such as Hot
                    ' Or Focused goes to Case Else. Hot also draws the normal button here.
                    Select Case theState
                        Case BxState.Hot
                            ControlPaint.DrawButton(e.Graphics, theBounds, ButtonState.Normal)
                        Case BxState.Pressed
                            ControlPaint.DrawButton(e.Graphics, theBounds, ButtonState.Pushed)
                        Case BxState.Disabled
                            ControlPaint.DrawButton(e.Graphics, theBounds, ButtonState.Inactive)
                        Case Else
                            ControlPaint.DrawButton(e.Graphics, theBounds, ButtonState.Normal)
                    End Select
                End If
            ElseIf (theStyle = ComboBoxStyle.DropDown) Then
                e.Graphics.FillRectangle(SystemBrushes.Window, theBounds)
                ControlPaint.DrawBorder(e.Graphics, theBounds, SystemColors.ActiveBorder, ButtonBorderStyle.Solid)
            Else
                'unknown style, just draw border
                ControlPaint.DrawBorder(e.Graphics, theBounds, SystemColors.ActiveBorder, ButtonBorderStyle.Solid)
            End If
        End Sub

        ''' <summary>
        ''' Paint a Combobox arrow
        ''' </summary>
        ''' <param name="e">the Paint EventArgs</param>
        ''' <param name="theBounds">the bounds</param>
        ''' <param name="aState">the state</param>
        Public Sub PaintComboBoxArrow(ByVal e As PaintEventArgs, ByVal theBounds As Rectangle, ByVal aState As BxState) Implements IBxRenderer.PaintComboBoxArrow
            ' The width is forced to be odd so the arrow has a single centre column. For X = 0 and
            ' Width = 8, the width becomes 9, centerX is 0 + 4 + 1 = 5, and the first row spans 4
            ' to 6.
            If (theBounds.Width Mod 2 = 0) Then theBounds.Width += 1
            Dim centerX As Integer = theBounds.X + theBounds.Width \ 2 + 1
            Dim leftX As Integer = centerX - 1
            Dim rightX As Integer = centerX + 1
            ' Drawing starts at the bottom row, and each row going up widens by one pixel on each
            ' side. This gives a downward-pointing triangle whose size is set by the height; width
            ' only affects the centre.
            Dim offsetY As Integer = theBounds.Bottom - 1
            Dim arrowColor As Color = Color.FromArgb(200, 0, 0, 0)
            Dim ghostColor As Color = Color.FromArgb(20, arrowColor)

            Dim saveCompositingQuality As CompositingQuality = e.Graphics.CompositingQuality
            Dim saveSmoothingMode As SmoothingMode = e.Graphics.SmoothingMode
            Dim saveInterpolationMode As InterpolationMode = e.Graphics.InterpolationMode
            ' Low-quality, non-antialiased settings keep each one-pixel line crisp. The previous
            ' values are restored at the end.
            e.Graphics.CompositingQuality = CompositingQuality.AssumeLinear
            e.Graphics.SmoothingMode = SmoothingMode.HighSpeed
            e.Graphics.InterpolationMode = InterpolationMode.Low
            ' A disabled arrow uses a paler translucent colour and drops the ghost outline.
            If ((aState And BxState.Disabled) = BxState.Disabled) Then
                arrowColor = Color.FromArgb(100, 15, 15, 15)
                ghostColor = Color.Transparent
            End If
            'now start to draw the arrow
            Using thePen As New Pen(ghostColor)
                While (offsetY >= theBounds.Y)
                    thePen.Color = ghostColor
                    ' Each row draws a faint ghost line and then the solid line one pixel shorter
                    ' at each end. At row k from the bottom, that is 3 + 2k ghost pixels with 1 +
                    ' 2k solid pixels inside.
                    e.Graphics.DrawLine(thePen, leftX, offsetY, rightX, offsetY)
                    thePen.Color = arrowColor
                    e.Graphics.DrawLine(thePen, leftX + 1, offsetY, rightX - 1, offsetY)
                    offsetY -= 1
                    leftX -= 1
                    rightX += 1
                End While
                thePen.Color = ghostColor
                ' A final vertical line down the centre column fills the tip, using the ghost
                ' colour and then the solid colour.
                e.Graphics.DrawLine(thePen, centerX, theBounds.Bottom, centerX, theBounds.Y)
                thePen.Color = arrowColor
                e.Graphics.DrawLine(thePen, centerX, theBounds.Bottom - 1, centerX, theBounds.Y)
            End Using
            'restore state
            e.Graphics.CompositingQuality = saveCompositingQuality
            e.Graphics.SmoothingMode = saveSmoothingMode
            e.Graphics.InterpolationMode = saveInterpolationMode
        End Sub

#End Region


        ''' <summary>
        ''' PaintExplorerInsertionLine
        ''' </summary>
        ''' <param name="e">the PaintEventArgs</param>
        ''' <param name="thePosition">the position of the marker</param>
        ''' <param name="theLength">the length of the marker</param>
        Public Sub PaintExplorerInsertionLine(ByVal e As PaintEventArgs, ByVal thePosition As Point, ByVal theLength As Integer)
            ' Create a path.
            Using insHotspotPath As New GraphicsPath()
                ' Add border points to the path.
                Dim thePoint As Point = thePosition
                ' The path traces a bar with triangular caps at both ends. For position (0,10) and
                ' length 20, the points are (0,10), (0,7), (3,10), (17,10), (20,7), (20,14),
                ' (18,12), (2,12), (0,14), and the figure closes back to the start.
                thePoint.Y = thePoint.Y - 3
                insHotspotPath.AddLine(thePosition, thePoint)

                thePoint.Offset(3, 3)
                insHotspotPath.AddLine(insHotspotPath.GetLastPoint, thePoint)

                ' The middle segments move by length - 6 and length - 4. Below those lengths the
                ' segments run backwards and the bar folds over itself, so lengths of at least 6
                ' keep the intended shape.
                thePoint.Offset(theLength - 6, 0)
                insHotspotPath.AddLine(insHotspotPath.GetLastPoint, thePoint)

                thePoint.Offset(3, -3)
                insHotspotPath.AddLine(insHotspotPath.GetLastPoint, thePoint)

                thePoint.Offset(0, 7)
                insHotspotPath.AddLine(insHotspotPath.GetLastPoint, thePoint)

                thePoint.Offset(-2, -2)
                insHotspotPath.AddLine(insHotspotPath.GetLastPoint, thePoint)

                thePoint.Offset(-(theLength - 4), 0)
                insHotspotPath.AddLine(insHotspotPath.GetLastPoint, thePoint)

                thePoint.Offset(-2, 2)
                insHotspotPath.AddLine(insHotspotPath.GetLastPoint, thePoint)

                ' Paint the interior of the insertion hotspot.
                insHotspotPath.CloseFigure()
                e.Graphics.FillPath(Brushes.Black, insHotspotPath)
            End Using
        End Sub

#Region " Combobox Items "
        ''' <summary>
        ''' Paint the  item of a combobox
        ''' </summary>
        ''' <param name="e">the PaintEventArgs</param>
        ''' <param name="aText">the Text</param>
        ''' <param name="theBounds">the bounds</param>
        ''' <param name="aState">the state</param>
        ''' <param name="aTextOffset">the offset of the text</param>
        Public Sub PaintComboboxItem(ByVal e As PaintEventArgs, ByVal aText As String, ByVal theBounds As Rectangle, ByVal aState As BxState, ByVal aTextOffset As Point) Implements IBxRenderer.PaintComboboxItem
            'do highlighting
            Dim theForeColor As Color = SystemColors.WindowText
            Dim theBackColor As Color = SystemColors.Window
            ' Rectangle outlines cover Width + 1 by Height + 1 pixels, so the copy is shrunk by
            ' one so the black frame stays inside the highlighted area.
            Dim theBoundsCopy As Rectangle = theBounds
            theBoundsCopy.Width -= 1
            theBoundsCopy.Height -= 1
            ' Only the Hot flag triggers highlighting. The text colours are then switched to match
            ' the highlight fill.
            If ((aState And BxState.Hot) = BxState.Hot) Then
                theBackColor = SystemColors.Highlight
                theForeColor = SystemColors.HighlightText
                e.Graphics.FillRectangle(SystemBrushes.Highlight, theBounds)
                e.Graphics.DrawRectangle(Pens.Black, theBoundsCopy)
            End If

            Dim theTextBounds As Rectangle = theBounds
            ' A non-zero offset moves the text origin and shrinks the text rectangle by the same
            ' amount. The text then starts at the offset while keeping the same right and bottom
            ' edges.
            If (aTextOffset <> Point.Empty) Then
                'temporarily change the size of the text rectangle (must be container according doc)
                theTextBounds.X += aTextOffset.X : theTextBounds.Width -= aTextOffset.X
                theTextBounds.Y += aTextOffset.Y : theTextBounds.Height -= aTextOffset.Y
            End If
            ' The back colour passed here matches whatever fill is underneath, either the window
            ' colour or the highlight.
            TextRenderer.DrawText(e.Graphics, aText, SystemFonts.MenuFont, theTextBounds, theForeColor, theBackColor, TextFormatFlags.VerticalCenter)
        End Sub
#End Region
        ''' <summary>
        ''' Paints the background of the panel
        ''' </summary>
        ''' <param name="e">the paint eventair</param>
        ''' <param name="theBounds">the bounds</param>
        Public Sub PaintPanelBackground(ByVal e As PaintEventArgs, ByVal theBounds As Rectangle)
            ' Fills the whole bounds with one fixed light grey and does not depend on any state.
            Using brs As New SolidBrush(Color.FromArgb(255, 237, 237, 237))
                e.Graphics.FillRectangle(brs, theBounds)
            End Using
        End Sub

    End Class


End Namespace
