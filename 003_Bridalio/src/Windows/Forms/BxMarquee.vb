' A user-painted banner draws a translucent vertical gradient, two gray lines along the bottom
' edge and a small animated icon. The icon frames come from one strip image shared by all
' instances. While AnimationON is true, a 100 ms timer steps through eight 32-pixel frames and
' repaints only the icon area.
Imports System.Drawing.Drawing2D

Namespace Windows.Forms
<Runtime.InteropServices.ComVisible(True)> Public Class BxMarquee


    Private WithEvents cyclicTimer As New System.Windows.Forms.Timer


    ''' <summary>
    ''' Shared, so the resource image is loaded once and then reused by every instance.
    ''' </summary>
    Private Shared marqueeAnimation As Drawing.Image
    Private index As Integer


    Public Property ProgressText() As String
        Get
            Return ProgressTextLabel.Text
        End Get
        Set(ByVal value As String)
            ProgressTextLabel.Text = value
            ProgressTextLabel.BackColor = Color.Transparent
            ProgressTextLabel.ForeColor = Color.Black
        End Set
    End Property

    Public Sub New()

        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        If marqueeAnimation Is Nothing Then
            marqueeAnimation = My.Resources.ProgressAnim3
        End If
        cyclicTimer.Interval = 100

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        Dim topColor As Color = Color.FromArgb(100, 236, 225, 201)
        Dim bottomColor As Color = Color.FromArgb(100, 252, 249, 243)

        ' The gradient band is always 72 pixels tall, whatever the control's height.
        Dim fillRect As New Rectangle(0, 0, Me.Width, 72)

        Using brush As New LinearGradientBrush(fillRect, topColor, bottomColor, 90.0F)
            e.Graphics.FillRectangle(brush, fillRect)
        End Using

        Using myPen As New Pen(Brushes.Gray, 1)
            ' Draws the two lines at Height-1 and Height-3, leaving one pixel between them.
            Dim y As Integer = Me.Height - 1
            e.Graphics.DrawLine(myPen, 0, y, Me.Width, y)

            y -= 2
            e.Graphics.DrawLine(myPen, 0, y, Me.Width, y)
        End Using

        e.Graphics.CompositingQuality = CompositingQuality.HighQuality
        e.Graphics.InterpolationMode = InterpolationMode.High

        Dim destinationRect As New Rectangle(20, 20, 32, 32)
        ' Index picks a 32-pixel slice of the strip; index 3 reads x from 96 to 128.
        Dim sourceRect As New Rectangle(32 * index, 0, 32, 32)

        e.Graphics.DrawImage(marqueeAnimation, destinationRect, sourceRect, GraphicsUnit.Pixel)
    End Sub

    Private Sub cyclicTimer_Elapsed(ByVal sender As Object, ByVal e As EventArgs) Handles cyclicTimer.Tick
        ' Wraps after eight frames, so 7 goes back to 0, and invalidates only the icon's
        ' rectangle.
        index = (index + 1) Mod 8
        Me.Invalidate(New Rectangle(20, 20, 32, 32))
    End Sub


    Public Property AnimationON() As Boolean
        Get
            Return cyclicTimer.Enabled
        End Get
        Set(ByVal Value As Boolean)
            cyclicTimer.Enabled = Value

        End Set
    End Property
End Class
End Namespace
