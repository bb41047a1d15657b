' Paints its integer Value, -1 by default, centered in white over a vertical gradient, and
' repaints only when Value actually changes. The double buffering and ResizeRedraw styles set in
' the constructor make it redraw whole and without flicker when resized.
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxCounter

    Private rand As New Random
  
    <System.ComponentModel.DefaultValue(-1)> _
    Public Property Value() As Integer
        Get
            Return myValue
        End Get
        Set(ByVal Value As Integer)
            If myValue <> Value Then
                myValue = Value
                Me.Invalidate()
            End If
        End Set
    End Property
    Dim myValue As Int32 = -1

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The graphics container limits the antialiasing and quality settings to the gradient and
        ' text; after EndContainer, the divider line and band are drawn with the previous
        ' settings.
        Dim OrigCont As Drawing2D.GraphicsContainer = e.Graphics.BeginContainer
       
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        e.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        Dim s As New StringFormat
        s.Alignment = StringAlignment.Center
        s.LineAlignment = StringAlignment.Center
        Dim mytext As String
        mytext = myValue.ToString
        Using br As New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.BackColor, Color.FromArgb(40, Color.White), 270S)
            e.Graphics.FillRectangle(br, Me.ClientRectangle)
        End Using

        e.Graphics.DrawString(mytext, Me.Font, Brushes.White, New RectangleF(0, 0, Me.Width, Me.Height), s)
        s.Dispose()
        e.Graphics.EndContainer(OrigCont)
        ' Height / 2 is a floating-point division, and CType rounds ties to even. A height of 41
        ' gives 14.5 and so y = 14, and the translucent band then fills from 14 to the bottom.
        Dim y As Integer = CType(Me.Height / 2 - 6, Integer)
        Using p As New Pen(Color.FromArgb(20, Me.BackColor), 1S)
            e.Graphics.DrawLine(p, 0, y, Me.Width, y)
        End Using


        Using br As New SolidBrush(Color.FromArgb(10, Me.BackColor))
            e.Graphics.FillRectangle(br, 0, y, Me.Width, Me.Height - y)
        End Using
        MyBase.OnPaint(e)


    End Sub
    Public Sub New()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or _
              ControlStyles.OptimizedDoubleBuffer Or _
              ControlStyles.ResizeRedraw Or _
              ControlStyles.UserPaint, True)
        InitializeComponent()
    End Sub
End Class
End Namespace
