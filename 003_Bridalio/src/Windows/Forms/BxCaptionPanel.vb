' Paints a panel with a rounded, gradient-filled caption strip across the top and, below it, a
' gradient surface with a 3D border and outline lines. Each appearance property stores its value
' and calls Invalidate when the value changes, so drawing reads the fields only at paint time.
' OnPaintBackground fills the surface first. OnPaint then draws the caption shape, border,
' optional image and text through DrawNormalStyleCaption and DrawCaptionText, and finally the
' outline lines. CaptionHeight is the boundary between the two areas, and each drawing step uses
' it.
Imports System.ComponentModel

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxCaptionPanel

    Public Enum FormatFlag
        NoWrap
        Wrap
    End Enum

    Public Enum CaptionTextAlign
        Left
        Center
        Right
    End Enum
#Region "Variables"
    Dim mUpperlineColor As Color = Color.FromArgb(88, 97, 121)
    Dim mActiveCaptionColor As Color = SystemColors.ActiveCaptionText
    Dim mInactiveCaptionColor As Color = SystemColors.InactiveCaptionText
    Dim mCaptionText As String = "Xpander"
    ''' <summary>
    ''' No property sets these two fields, so DrawCaptionText keeps drawing the caption on one line
    ''' and left aligned, with these defaults.
    ''' </summary>
    Dim mCaptionFormatFlag As FormatFlag = FormatFlag.NoWrap
    Dim mCaptionTextAlign As CaptionTextAlign = CaptionTextAlign.Left
    Dim mBorderStyle As Border3DStyle = Border3DStyle.Flat
    Dim mCaptionCurveRadius As Integer = 10
    Dim mSurfaceOutlineColor As Color = Color.Black
    ''' <summary>
    ''' Moves the top edge of the caption shape and the text down by this many pixels, but only
    ''' while an Image is set; it does not move the image itself.
    ''' </summary>
    Dim mImageOffsetY As Integer
    Dim mSurfaceTopLeftColor As Color = SystemColors.Control
    Dim mSurfaceBottomRightColor As Color = SystemColors.Control
    Dim mCaptionLeftColor As Color = Color.Black
    Dim mCaptionRightColor As Color = Color.FromArgb(82, 90, 111)
    Dim mImage As Image
    Dim mCaptionHeight As Integer = 24
#End Region
#Region "Properties"
    Public Property ActiveCaptionTextColor() As Color
        Get
            Return mActiveCaptionColor
        End Get
        Set(ByVal cscolor As Color)

            ' Returning on an equal value avoids a needless repaint; every setter in the class
            ' except Image uses the same guard.
            If (mActiveCaptionColor = cscolor) Then Return

            mActiveCaptionColor = cscolor

            Me.Invalidate()
        End Set
    End Property

    Public Property InactiveCaptionTextColor() As Color
        Get
            Return mInactiveCaptionColor
        End Get
        Set(ByVal cscolor As Color)
            If (mInactiveCaptionColor = cscolor) Then Return

            mInactiveCaptionColor = cscolor
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    '''     The CaptionText property is shown within the caption area.
    ''' </summary>
    ''' <value>A String</value>
    ''' <remarks>A String</remarks>
    Public Property CaptionText() As String
        Get
            Return mCaptionText
        End Get
        Set(ByVal value As String)
            If (value = mCaptionText) Then
                Return
            End If
            mCaptionText = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    '''  Sets the 3D Border Style (effect) to the surface area.
    ''' </summary>
    Public Property SurfaceBorderStyle() As Border3DStyle
        Get
            Return mBorderStyle
        End Get
        Set(ByVal value As Border3DStyle)
            If (mBorderStyle = value) Then
                Return
            End If
            mBorderStyle = value
            Invalidate()
        End Set
    End Property


    ''' <summary>
    ''' Colour of the four lines OnPaint draws around the surface below the caption.
    ''' </summary>
    Public Property SurfaceOutlineColor() As Color
        Get
            Return mSurfaceOutlineColor
        End Get
        Set(ByVal value As Color)
            If (value = mSurfaceOutlineColor) Then Return
            mSurfaceOutlineColor = value
            Invalidate()

        End Set
    End Property

    ''' <summary>Curve Radius Size of Caption area in Pixels</summary>
    Public Property CaptionCurveRadius() As Integer
        Get
            Return mCaptionCurveRadius
        End Get
        Set(ByVal value As Integer)

            If (value = mCaptionCurveRadius) Then Return

            ' A radius of 0 makes DrawNormalStyleCaption skip both arcs and draw square top
            ' corners; otherwise each arc's bounding box is twice the radius on each side.
            mCaptionCurveRadius = value
            Invalidate()
        End Set
    End Property


    ''' <summary>
    ''' Despite the name, the caption gradient is vertical: CaptionLeftColor is used at the top edge
    ''' of the caption rectangle and CaptionRightColor at its bottom edge.
    ''' </summary>
    Public Property CaptionRightColor() As Color
        Get
            Return mCaptionRightColor
        End Get
        Set(ByVal clr As Color)
            If (mCaptionRightColor = clr) Then Return
            mCaptionRightColor = clr
            Me.Invalidate()
        End Set
    End Property
    Public Property CaptionLeftColor() As Color
        Get
            Return mCaptionLeftColor
        End Get
        Set(ByVal clr As Color)
            If (mCaptionLeftColor = clr) Then Return
            mCaptionLeftColor = clr
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>Gets or sets the image drawn on the caption.</summary>
    ''' <value>An Image.</value>
    Public Property Image() As Image
        Get
            Return mImage
        End Get
        Set(ByVal value As Image)
            ' Assigning any image repaints, even the current one. A non-Nothing image also lets
            ' ImageOffsetY move the caption shape and widens the text indent.
            mImage = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Gets and sets the Y-offset of the image.
    ''' </summary>
    ''' <value>An Integer (Y-offset)</value>
    Public Property ImageOffsetY() As Integer
        Get
            Return mImageOffsetY
        End Get
        Set(ByVal value As Integer)
            If (value = mImageOffsetY) Then
                Return
            End If
            mImageOffsetY = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    '''     This color is used to paint the surface area of the TaskPane.
    ''' </summary>
    Public Property SurfaceTopLeftColor() As Color
        Get
            Return mSurfaceTopLeftColor
        End Get
        Set(ByVal clr As Color)
            If (clr = mSurfaceTopLeftColor) Then Return
            mSurfaceTopLeftColor = clr
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The surface gradient runs diagonally from SurfaceTopLeftColor at the top-left corner of the
    ''' surface to this colour at the bottom-right.
    ''' </summary>
    Public Property SurfaceBottomRightColor() As Color
        Get
            Return mSurfaceBottomRightColor
        End Get
        Set(ByVal clr As Color)
            If (clr = mSurfaceBottomRightColor) Then Return
            mSurfaceBottomRightColor = clr
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    '''     Get/Set the height for the caption area. According to the chosen
    '''     font size of the control the CaptionHeight property yields as well
    '''     or must be adapted.
    ''' </summary>
    ''' <value>An Integer</value>
    <DefaultValue(GetType(Integer), "24")> _
    Public Property CaptionHeight() As Integer
        <System.Diagnostics.DebuggerStepThrough()> _
        Get
            ' The DefaultValue of 24 matches the field initializer, so the designer only
            ' serializes a different height.
            Return mCaptionHeight
        End Get
        <System.Diagnostics.DebuggerStepThrough()> _
        Set(ByVal value As Integer)
            If (value = mCaptionHeight) Then
                Return
            End If
            mCaptionHeight = value
            Invalidate()

        End Set
    End Property
#End Region

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(pevent)

        ' The surface exists only below the caption, and this check keeps the gradient rectangle's
        ' height positive. For example, a 100-pixel-high control with CaptionHeight 24 fills (0,
        ' 24, Width, 76), while a 24-pixel one fills nothing.
        If (Me.ClientSize.Height > CaptionHeight) Then
            Dim rect As New Rectangle(0, CaptionHeight, Me.Width, Me.Height - CaptionHeight)
            Using br As New Drawing2D.LinearGradientBrush(rect, mSurfaceTopLeftColor, mSurfaceBottomRightColor, Drawing2D.LinearGradientMode.ForwardDiagonal)
                pevent.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                pevent.Graphics.FillRectangle(br, rect)

            End Using
        End If
    End Sub


    ''' <summary>
    '''     Manually paint/draw the surface- and caption area.
    ''' </summary>
    ''' <param name="e"></param>
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        Dim captionColor As New Color
        If (Me.Enabled) Then
            captionColor = mActiveCaptionColor
        Else
            captionColor = mInactiveCaptionColor
        End If

        ' The caption is painted over the top CaptionHeight pixels after the background, and the
        ' outline comes last so it stays on top of the surface's 3D border.
        DrawNormalStyleCaption(e.Graphics, captionColor)

        ' Outline lines are drawn only when there is a surface area below the caption. They use
        ' SurfaceOutlineColor.
        If (Me.Height > mCaptionHeight) Then
            Using pen As New Pen(mSurfaceOutlineColor)
                e.Graphics.DrawLine(pen, 0, mCaptionHeight, Me.ClientSize.Width, mCaptionHeight) 'line below caption
                e.Graphics.DrawLine(pen, 0, mCaptionHeight, 0, Me.Height) 'left line below caption
                ' Width - 1 and Height - 1 place the right and bottom lines on the last pixel
                ' column and row inside the control.
                e.Graphics.DrawLine(pen, Me.Width - 1, CaptionHeight, Me.Width - 1, Me.Height) 'right line below caption
                e.Graphics.DrawLine(pen, 0, Me.Height - 1, Me.Width - 1, Me.Height - 1) 'bottom line below caption
            End Using
        End If
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub DrawNormalStyleCaption(ByVal g As Graphics, ByVal capcolor As Color)
        ' The gradient bounds always span the full caption from y 0, even when captionTop pushes
        ' the rounded shape down.
        Dim rect As New Rectangle(0, 0, Me.Width, CaptionHeight)

        Dim captionTop As Integer = 0
        Using captionPath As New Drawing2D.GraphicsPath()
            ' With an image present, the shape's top edge starts at ImageOffsetY, so the image
            ' drawn at (2, 2) may extend above the curved edge.
            If (Not Me.Image Is Nothing) Then
                captionTop = mImageOffsetY
            End If

            'top line
            captionPath.AddLine(mCaptionCurveRadius, captionTop, Me.Width - mCaptionCurveRadius * 2, captionTop)

            ' The shape is built clockwise: top edge, top-right arc, right edge down to
            ' CaptionHeight, bottom edge, left edge up, then the top-left arc, and GraphicsPath
            ' joins consecutive segments. With Width 200 and radius 10, the top-right arc's box
            ' starts at x 179 and is 20 pixels square, sweeping from 270 to 360 degrees.
            If (mCaptionCurveRadius > 0) Then
                'top-right arc
                captionPath.AddArc(Me.Width - mCaptionCurveRadius * 2 - 1, captionTop, mCaptionCurveRadius * 2, mCaptionCurveRadius * 2, 270, 90)
            End If

            'right line
            captionPath.AddLine(Me.Width, mCaptionCurveRadius + captionTop, Me.Width, CaptionHeight)

            'bottom line
            captionPath.AddLine(Me.Width, CaptionHeight, 0, CaptionHeight)

            'left line
            captionPath.AddLine(0, CaptionHeight, 0, mCaptionCurveRadius + captionTop)

            ' FillPath closes the figure, joining the end of the top-left arc at (radius,
            ' captionTop) back to the start of the top line.
            If (mCaptionCurveRadius > 0) Then
                'top-left arc
                captionPath.AddArc(0, captionTop, mCaptionCurveRadius * 2, mCaptionCurveRadius * 2, 180, 90)
            End If

            ' The caller's smoothing mode is restored after the fill, so anti-aliasing applies
            ' only to the curved caption fill.
            Dim sm As Drawing2D.SmoothingMode = g.SmoothingMode

            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            ' LinearGradientBrush cannot be built from an empty rectangle, so a control with zero
            ' width or a CaptionHeight of 0 skips the fill.
            If (rect.Width > 0 AndAlso rect.Height > 0) Then
                Using br As New Drawing2D.LinearGradientBrush(rect, mCaptionLeftColor, mCaptionRightColor, Drawing2D.LinearGradientMode.Vertical)
                    g.FillPath(br, captionPath)
                End Using
            End If
            g.SmoothingMode = sm
        End Using


        Dim xPos As Single
        Dim yPos As Single
        Dim textWidth As Single
        Dim textHeight As Single

        Dim surfaceRect As New Rectangle(0, CaptionHeight, Me.Width, Me.Height - CaptionHeight)
        ' The 3D border frames only the surface below the caption, using SurfaceBorderStyle.
        ControlPaint.DrawBorder3D(g, surfaceRect, mBorderStyle)

        Dim units As GraphicsUnit = GraphicsUnit.Display

        Dim margin As Integer = 2
        Dim textOffsetX As Integer = 2

        ' The text indent grows by the image width plus a 2-pixel margin. The image is drawn
        ' unscaled at its own size at (2, 2).
        If (Not Me.Image Is Nothing) Then
            textOffsetX += Me.Image.Width + margin
            Dim imageRect As New Rectangle(margin, margin, Me.Image.Width, Me.Image.Height)
            g.DrawImage(Me.Image, imageRect, Me.Image.GetBounds(g.PageUnit), g.PageUnit)
        End If


        ' Text starts 10 pixels after textOffsetX: at 12 without an image, or at 30 with a
        ' 16-pixel-wide image (2 + 16 + 2 + 10). Its width is clamped at 0 for very narrow
        ' controls, and with CaptionHeight 24 and no image the text box sits at y 4 with height
        ' 24.
        xPos = 10 + textOffsetX
        textWidth = Math.Max(0.0F, Me.Width - xPos)
        textHeight = mCaptionHeight - captionTop
        yPos = captionTop + 4

        Dim rectf As New RectangleF(xPos, yPos, textWidth, textHeight)

        DrawCaptionText(g, rectf, capcolor)


    End Sub

    ''' <summary>
    ''' Measures the caption inside rect with ellipsis trimming, shifts it horizontally for the
    ''' alignment, then draws it and returns the rectangle actually used.
    ''' </summary>
    Private Function DrawCaptionText(ByVal g As Graphics, ByVal rect As RectangleF, ByVal capcolor As Color) As RectangleF
        ' Calculate string format positions.
        Dim format As New StringFormat()
        format.Trimming = StringTrimming.EllipsisCharacter

        If (mCaptionFormatFlag = FormatFlag.NoWrap) Then
            format.FormatFlags = StringFormatFlags.NoWrap

        End If

        Dim measureSize As New SizeF(rect.Width, rect.Height)
        ' MeasureString with the same format and bounds gives the width the trimmed text occupies,
        ' which the alignment offsets depend on.
        Dim drawSize As SizeF = g.MeasureString(Me.CaptionText, Me.Font, measureSize, format)

        Dim xOffset As Single = rect.Left

        ' Right alignment puts the measured text against the right edge, and Center splits the
        ' spare width. For example, a rect width of 188 with a text width of 60 adds 128 or 64
        ' respectively, while Left keeps rect.Left.
        If (mCaptionTextAlign = CaptionTextAlign.Right) Then
            xOffset += rect.Width - drawSize.Width
        ElseIf (mCaptionTextAlign = CaptionTextAlign.Center) Then
            xOffset += (rect.Width) / 2 - (drawSize.Width) / 2
        End If
        Dim drawRect As New RectangleF(xOffset, rect.Top, drawSize.Width, rect.Height)
        ' Enabled text uses the colour passed in by OnPaint; disabled text is drawn with the
        ' system gray-text brush.
        If (Me.Enabled) Then

            ' Draw the text within the given drawing area.
            Using brush As New SolidBrush(capcolor)
                g.DrawString(Me.CaptionText, Me.Font, brush, drawRect, format)
            End Using
            format.Dispose()

            Return drawRect
        Else
            g.DrawString(Me.CaptionText, Me.Font, SystemBrushes.GrayText, drawRect, format)
            format.Dispose()
            Return drawRect
        End If

    End Function

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' ResizeRedraw repaints the whole control on resize, which is needed because the arcs,
        ' gradients and outlines all depend on Width and Height. DoubleBuffered keeps the layers
        ' from appearing one after another.
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.DoubleBuffered = True
    End Sub

End Class
End Namespace
