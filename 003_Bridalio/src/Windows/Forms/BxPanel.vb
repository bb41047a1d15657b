' Panel that paints its background as a vertical gradient over a fixed-height band at the top,
' fills the area below with the bottom color, and can draw a thin line along its top edge. Each
' appearance property stores its value and invalidates the control only when the value changes, so
' the next paint uses it. ScrollToControl can be switched off to keep the panel from scrolling
' when a child control gets focus.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxPanel
    Inherits System.Windows.Forms.Panel
#Region "Fields"

    ''' <summary>
    ''' Defaults match the DefaultValue attributes on the properties below, so the designer
    ''' serializes only changed values.
    ''' </summary>
    Private myPaintBackgroundGradient As Boolean = True
    Private myContentGradientTopColor As Color = Color.FromArgb(&HEC, &HE1, &HC9)
    Private myContentGradientBottomColor As Color = Color.FromArgb(&HFC, &HF9, &HF3)
    Private myContentGradientHeight As Integer = 192

    Private myPaintTopBorder As Boolean = False
    ''' <summary>
    ''' An alpha of 50 out of 255 makes the default top border a translucent black line.
    ''' </summary>
    Private myTopBorderColor As Color = Color.FromArgb(50, 0, 0, 0)

#End Region

#Region "Constructor"


    ' constructor
    Public Sub New()
        ' The styles set below make the control paint itself double-buffered during WM_PAINT and
        ' repaint fully on resize, so the gradient is redrawn at the new size without flicker.
        MyBase.New()

        ' set basic style flags
        MyBase.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ContainerControl Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
    End Sub

#End Region

#Region "Properties"

    <DefaultValue(True)> _
    Public Property PaintBackgroundGradient() As Boolean
        Get
            Return myPaintBackgroundGradient
        End Get
        Set(ByVal value As Boolean)
            ' Invalidate runs only on a real change, which avoids needless repaints when the
            ' designer or code sets the same value again.
            If myPaintBackgroundGradient <> value Then
                myPaintBackgroundGradient = value
                Me.Invalidate()
            End If
        End Set
    End Property

    <DefaultValue(GetType(Color), "236, 225, 201")> _
    Public Property ContentGradientTopColor() As Color
        Get
            Return myContentGradientTopColor
        End Get
        Set(ByVal value As Color)
            If myContentGradientTopColor <> value Then
                myContentGradientTopColor = value
                Me.Invalidate()
            End If
        End Set
    End Property

    <DefaultValue(GetType(Color), "252, 249, 243")> _
    Public Property ContentGradientBottomColor() As Color
        Get
            Return myContentGradientBottomColor
        End Get
        Set(ByVal value As Color)
            If myContentGradientBottomColor <> value Then
                myContentGradientBottomColor = value
                Me.Invalidate()
            End If
        End Set
    End Property

    <DefaultValue(192)> _
    Public Property ContentGradientHeight() As Integer
        Get
            Return myContentGradientHeight
        End Get
        Set(ByVal value As Integer)
            If myContentGradientHeight <> value Then
                myContentGradientHeight = value
                Me.Invalidate()
            End If
        End Set
    End Property

    Public Property PaintTopBorder() As Boolean
        Get
            Return myPaintTopBorder
        End Get
        Set(ByVal value As Boolean)
            If myPaintTopBorder <> value Then
                myPaintTopBorder = value
                Me.Invalidate()
            End If
        End Set
    End Property

    <DefaultValue(GetType(Color), "50, 0, 0, 0")> _
    Public Property TopBorderColor() As Color
        Get
            Return myTopBorderColor
        End Get
        Set(ByVal value As Color)
            If value <> myTopBorderColor Then
                myTopBorderColor = value
                Me.Invalidate()
            End If
        End Set
    End Property

#End Region

#Region "Overrides"

    ' OnPaintBackground 
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        If Me.PaintBackgroundGradient Then
            'Skip the default background painting

            ' calculate rectangle to paint
            Dim rect As Rectangle = Me.ClientRectangle
            ' The gradient band is only ContentGradientHeight tall and starts at the top of the
            ' client area, whatever the panel's height.
            rect.Height = Me.ContentGradientHeight
            Using brush As New LinearGradientBrush(rect, Me.ContentGradientTopColor, Me.ContentGradientBottomColor, LinearGradientMode.Vertical)

                ' paint background
                e.Graphics.FillRectangle(brush, rect)

                'If Height is greater than the range of the gradient, fill with the bottom color.
                If Me.Height > Me.ContentGradientHeight Then
                    ' Example: with a height of 300 and the default of 192, the gradient fills
                    ' rows 0 to 191 and a solid bottom-color rectangle of height 108 fills the
                    ' rest.
                    rect.Y = Me.ContentGradientHeight
                    rect.Height = Me.Height - rect.Y
                    Using bottomBrush As New SolidBrush(Me.ContentGradientBottomColor)
                        e.Graphics.FillRectangle(bottomBrush, rect)
                    End Using
                End If
            End Using
        Else
            ' With the gradient off, the standard background painting is used.
            MyBase.OnPaintBackground(e)
        End If
    End Sub

    ''' <summary>
    ''' ScrollToControl reads this on each call; changing it neither repaints nor scrolls.
    ''' </summary>
    Private mAutoScrollToControlEnabled As Boolean = True
    <DefaultValue(True)> _
    Public Property AutoScrollToControlEnabled() As Boolean
        Get
            Return mAutoScrollToControlEnabled
        End Get
        Set(ByVal value As Boolean)
            mAutoScrollToControlEnabled = value
        End Set
    End Property

    Protected Overrides Function ScrollToControl(ByVal control As System.Windows.Forms.Control) As System.Drawing.Point
        If mAutoScrollToControlEnabled Then
            Return MyBase.ScrollToControl(control)
        Else
            ' Returning the current display location leaves the scroll position unchanged instead
            ' of scrolling a newly focused child into view.
            Return Me.DisplayRectangle.Location
        End If
    End Function

    ' OnPaint 
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' The border is drawn after the base paint, so it sits over the panel's own painting along
        ' row 0 across the full width.
        MyBase.OnPaint(e)

        If Me.PaintTopBorder Then
            Using pen As New Pen(Me.TopBorderColor)
                e.Graphics.DrawLine(pen, 0, 0, Me.Width, 0)
            End Using
        End If
    End Sub

#End Region

End Class
End Namespace
