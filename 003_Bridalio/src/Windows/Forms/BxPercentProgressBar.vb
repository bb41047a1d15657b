' Draws a percentage progress bar with its value shown as centred text. Drawing takes one of two
' paths: a visual-styles path with a moving highlight sweep, or a hand-drawn gradient fill.
' Setting Value clamps it to 0..100, repaints, starts AnimationTimer and raises ValueChanged. Each
' timer tick moves the sweep and repaints, and the timer stops once Value reaches 100. OnPaint
' raises myPaintingCounter while it draws so that a tick arriving during a paint is skipped.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles
Namespace Windows.Forms
<ComVisible(True)> _
Partial Public Class BxPercentProgressBar : Inherits UserControl

    Private pb As System.Windows.Forms.ProgressBar
    Public Event ValueChanged As EventHandler
    ''' <summary>
    ''' Stored percentage, kept within 0..100 by the Value setter whatever Maximum is.
    ''' </summary>
    Private myValue As Integer
    Private myUseVisualStyles As Boolean = True
    ''' <summary>
    ''' When set, Value rejects decreases other than a reset to 0.
    ''' </summary>
    Private myGrowOnlyFlag As Boolean
    Private myMaximum As Integer = 100

    <System.ComponentModel.DefaultValue(False)> _
  Public Property GrowOnly() As Boolean
        Get
            Return Me.myGrowOnlyFlag
        End Get
        Set(ByVal value As Boolean)
            Me.myGrowOnlyFlag = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(100)> _
    Public Property Maximum() As Integer
        Get
            Return Me.myMaximum
        End Get
        Set(ByVal value As Integer)
            If Me.myMaximum <> value Then
                ' The lower bound of 1 keeps the divisor used in OnPaint above zero; assigning 0
                ' stores 1.
                Me.myMaximum = Math.Max(1, value)
                Me.Invalidate() 'repaint with new percentage
            End If
        End Set
    End Property

    <System.ComponentModel.DefaultValue(True)> _
    Public Property UseVisualStyles() As Boolean
        Get
            Return Me.myUseVisualStyles
        End Get
        Set(ByVal value As Boolean)
            If value <> Me.myUseVisualStyles Then
                Me.myUseVisualStyles = value
                ' The sweep exists only in visual-styles mode, so switching the mode off also
                ' stops the timer.
                AnimationTimer.Enabled = value
                Me.Invalidate()
            End If
        End Set
    End Property

    Public Property Value() As Integer
        Get
            Return Me.myValue
        End Get
        Set(ByVal value As Integer)
            If Me.myValue <> value Then
                ' With GrowOnly on and a current value of 40, setting 30 is ignored, while 50 or 0
                ' is accepted.
                If GrowOnly = False OrElse value > Me.myValue OrElse value = 0 Then
                    ' Clamps the accepted value, so 150 is stored as 100 and -5 as 0.
                    Me.myValue = Math.Min(100, Math.Max(value, 0))

                    Me.Invalidate() 'repaint with new percentage

                    ' Restarts the sweep, which the tick handler stops at 100, whenever the value
                    ' changes in visual-styles mode.
                    If UseVisualStyles Then
                        AnimationTimer.Enabled = True
                    End If

                    RaiseEvent ValueChanged(Me, EventArgs.Empty)
                End If
            End If
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        ' User painting with double buffering avoids flicker. The control is not selectable, and
        ' ResizeRedraw repaints on resize so the fill width follows the new Width.
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.Selectable, False)
        SetStyle(ControlStyles.ResizeRedraw, True)

        InitializeComponent()

        ' Runs after InitializeComponent, so this 200 x 32 size overrides any size set by the
        ' designer code.
        Me.Size = New Size(200, 32)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)
    End Sub

    ''' <summary>
    ''' Width of the highlight sweep. It starts 100 px left of the control, so it enters from
    ''' off-screen.
    ''' </summary>
    Private myAnimationWidth As Single = 50
    Private myAnimationXpos As Single = -myAnimationWidth * 2

    ''' <summary>
    ''' Paints the sweep at myAnimationXpos as two 25 px halves over the full inset height. The left
    ''' half fades from transparent to translucent white and the right half fades back, giving a
    ''' bright centre line. Its position does not depend on Value.
    ''' </summary>
    Private Sub PaintAnimation(ByVal e As PaintEventArgs)
        Dim ProgRect As RectangleF = Me.ClientRectangle
        ProgRect.Inflate(-1, -1)
        ProgRect.Width = myAnimationWidth / 2

        ProgRect.X = myAnimationXpos

        e.Graphics.CompositingQuality = CompositingQuality.HighSpeed
        e.Graphics.PixelOffsetMode = PixelOffsetMode.HighSpeed
        Dim myWhiteBrush As Color = Color.FromArgb(100, Color.White)

        Using GradBrush As New LinearGradientBrush(ProgRect.Location, New PointF(ProgRect.Right + 1, ProgRect.Y), Color.Transparent, myWhiteBrush)
            e.Graphics.FillRectangle(GradBrush, ProgRect)
        End Using

        ' Moves the rectangle onto the second half, whose brush runs right to left.
        ProgRect.X = ProgRect.X + myAnimationWidth / 2

        Using GradBrush As New LinearGradientBrush(New PointF(ProgRect.Right + 1, ProgRect.Y), ProgRect.Location, Color.Transparent, myWhiteBrush)
            e.Graphics.FillRectangle(GradBrush, ProgRect)
        End Using

    End Sub

    Private myPaintingCounter As Integer

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        ' Raised while painting and lowered at the end, so AnimationTimer_Tick does not move the animation
        ' in the middle of a paint.
        myPaintingCounter += 1

        ' Gives the fill width in pixels, not percent: Width 200, Maximum 100 and Value 37 give
        ' 200 / 100 * 37 = 74.
        Dim MyPercent As Integer = CInt(Me.Width / Maximum * Value)
        Dim ProgRect As Rectangle = Me.ClientRectangle
        ' Insets the fill by one pixel on each side of the bar.
        ProgRect.Inflate(-1, -1) : ProgRect.Width = MyPercent - 2

        ' The themed path needs both the UseVisualStyles property and operating-system support.
        If myUseVisualStyles AndAlso VisualStyleRenderer.IsSupported Then

            ' Draws the empty track over the whole client, then the chunk over the filled part,
            ' then the sweep on top.
            Dim barRenderer As New VisualStyleRenderer(VisualStyleElement.ProgressBar.Bar.Normal)
            barRenderer.DrawBackground(e.Graphics, Me.ClientRectangle)

            Dim chunkRenderer As New VisualStyleRenderer(VisualStyleElement.ProgressBar.Chunk.Normal)
            chunkRenderer.DrawBackground(e.Graphics, ProgRect)

            PaintAnimation(e)
        Else
            'Groesse des gesamten Clients einteilen
            Dim myClientRectangle As Rectangle = Me.ClientRectangle
            ' Shrinks by one pixel because DrawRectangle covers width + 1 pixels, which keeps the
            ' grey border inside the client.
            myClientRectangle.Width -= 1
            myClientRectangle.Height -= 1

            'ganzen client zuerst mal einfärben
            e.Graphics.FillRectangle(Brushes.White, MyBase.ClientRectangle)

            ' The gradient fill sits one more pixel inside the progress rectangle. Its width is
            ' MyPercent - 4.
            Dim r As Rectangle = ProgRect
            r.Offset(1, 1)
            r.Width -= 2
            r.Height -= 2

            ' Requires MyPercent of at least 8 (for example Width 200 and Value 4). The grey
            ' client border is drawn inside this test too, so it is absent while the fill is
            ' narrower.
            If r.Width > 3 AndAlso r.Height > 3 Then
                Using progBrush As New SolidBrush(Color.FromArgb(120, Color.Green))
                    Using backGradientBrush As New LinearGradientBrush(r, Color.FromArgb(255, 55, 112, 153), Color.FromArgb(200, 87, 155, 205), 0)
                        e.Graphics.FillRectangle(backGradientBrush, r)
                    End Using

                    ' Now draw outer border
                    r.Height -= 1
                    ' Shrinks by one pixel for the same DrawRectangle reason, so the border lands
                    ' on the fill's edge.
                    r.Width -= 1

                    ' Uses the same two colours as the fill at angle 180, so the border's gradient
                    ' runs opposite to the fill's.
                    Using borderBrush As New LinearGradientBrush(r, Color.FromArgb(255, 55, 112, 153), Color.FromArgb(200, 87, 155, 205), 180)
                        Using borderPen As New Pen(borderBrush)
                            e.Graphics.DrawRectangle(borderPen, r)
                        End Using
                    End Using
                End Using

                Using myBorderPen As New Pen(Color.FromArgb(180, 180, 180))
                    e.Graphics.DrawRectangle(myBorderPen, myClientRectangle)
                End Using
            End If
        End If

        'Write text in the middle of the bar
        Dim MyText As String

        ' aligh and trimming settings
        Using stringFormat As StringFormat = DirectCast(StringFormat.GenericDefault.Clone(), StringFormat)
        ' Centres the caption both ways, with no trimming.
        stringFormat.LineAlignment = StringAlignment.Center
        stringFormat.Alignment = StringAlignment.Center
        stringFormat.Trimming = StringTrimming.None
        stringFormat.FormatFlags = StringFormatFlags.FitBlackBox

        ' A 12-pixel font keeps the caption the same pixel height regardless of the graphics'
        ' unit.
        Using txtFont As Font = New Font(FontFamily.GenericSansSerif, 12, FontStyle.Regular, GraphicsUnit.Pixel)
            Dim MyNumberOfHorizontalCharacters As Integer
            Dim MyNumberOfVerticalLines As Integer
            Dim TextSize As SizeF
            Dim rect As RectangleF

            MyText = Me.Value.ToString & "%"
            ' Measures within the control's size so the backdrop rectangle fits the text.
            TextSize = e.Graphics.MeasureString(MyText, txtFont, New SizeF(Me.Width, Me.Height), stringFormat, MyNumberOfHorizontalCharacters, MyNumberOfVerticalLines)

            ' Centres the text box in the control, shifted 2 px left.
            rect.X = CSng(Me.Width / 2 - TextSize.Width / 2) - 2
            rect.Y = CSng(Me.Height / 2 - TextSize.Height / 2)
            rect.Width = TextSize.Width
            rect.Height = TextSize.Height

            'background
            Using bgcolor As New SolidBrush(Color.FromArgb(230, Color.White))
                ' The nearly opaque white backdrop and thin border keep the text readable over the
                ' fill and the sweep.
                e.Graphics.FillRectangle(bgcolor, rect)
                Using MyPen As New Pen(Color.FromArgb(100, Color.Black))
                    e.Graphics.DrawRectangle(MyPen, rect.X, rect.Y, rect.Width, rect.Height)
                End Using
            End Using

            ' text
            e.Graphics.DrawString(MyText, txtFont, Brushes.Black, rect, stringFormat)

            ' Lowers the counter once drawing is done, so ticks move the sweep again.
            myPaintingCounter -= 1
        End Using
        End Using
    End Sub

    ''' <summary>
    ''' Ignores proposedSize and returns the current size, raised to at least 100 x 20.
    ''' </summary>
    Public Overrides Function GetPreferredSize(ByVal proposedSize As System.Drawing.Size) As System.Drawing.Size
        Dim PrefSize As Size = Me.Size

        PrefSize.Width = Math.Max(100, PrefSize.Width)
        PrefSize.Height = Math.Max(20, PrefSize.Height)

        Return PrefSize
    End Function

    Private Sub AnimationTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles AnimationTimer.Tick
        ' A tick during a paint leaves the sweep where it is.
        If myPaintingCounter > 0 Then Exit Sub


        ' Without a window handle, the timer stops until a later Value change or UseVisualStyles
        ' switch enables it again.
        If Not Me.IsHandleCreated Then
            AnimationTimer.Enabled = False
            Exit Sub
        End If

        Dim Hand As IntPtr

        Hand = Me.Handle : Hand.ToInt32()

        Dim myRect As RectangleF
        myRect.X = myAnimationXpos : myRect.Height = Me.Height
        myRect.Width = myAnimationWidth + 8

        ' At 100 %, the sweep is parked 100 px past the right edge so it no longer shows, and the
        ' timer stops. On the first tick after a restart, that position exceeds Width and resets
        ' to -100.
        If Value = 100 Then
            'Reset animation
            myAnimationXpos = Me.Width + 100

            Me.Invalidate()
            AnimationTimer.Enabled = False
        Else
            ' Moves 15 px per tick. On a 200 px bar, starting from -100, it passes the right edge
            ' after 21 ticks and restarts at -100.
            myAnimationXpos += 15
            If myAnimationXpos > Me.Width Then myAnimationXpos = -myAnimationWidth * 2

            Dim pnt As PointF = myRect.Location

            Dim MyPoint As Point = Me.PointToScreen(New Point(CInt(pnt.X), CInt(myRect.Y)))
            myRect.X = MyPoint.X
            myRect.Y = MyPoint.Y

            Me.Invalidate()

        End If
    End Sub

End Class
End Namespace
