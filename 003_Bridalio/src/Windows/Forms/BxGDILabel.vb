' Label drawn entirely by the control, which paints LabelText with GDI+ antialiasing inside the
' client area at the position TextAlignment gives. Both setters invalidate only when the value
' actually changes. The styles set in the constructor make the control repaint on resize and paint
' through a double buffer.
Imports System.runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Namespace Windows.Forms

<ComVisible(True)> _
Public Class BxGDILabel
    Inherits System.Windows.Forms.UserControl

    Private myLabelText As String = ""
    Private myTextAlignment As System.Drawing.ContentAlignment = ContentAlignment.TopLeft

    Public Property LabelText() As String
        Get
            Return myLabelText
        End Get
        Set(ByVal value As String)
            If myLabelText <> value Then
                myLabelText = value
                Me.Invalidate()
            End If
        End Set
    End Property

    <DefaultValue(GetType(ContentAlignment), "TopLeft")> _
    Public Property TextAlignment() As ContentAlignment
        Get
            Return myTextAlignment
        End Get
        Set(ByVal Value As ContentAlignment)
            If myTextAlignment <> Value Then
                myTextAlignment = Value
                Me.Invalidate()
            End If
        End Set
    End Property

    Public Sub New()

        ' UserPaint with AllPaintingInWmPaint leaves all drawing to OnPaint, and ResizeRedraw
        ' repaints the whole control on every resize, so aligned text moves with the edges.
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The container wraps the quality settings, so EndContainer restores the Graphics state
        ' for anything that paints after this.
        Dim state As GraphicsContainer = e.Graphics.BeginContainer()
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        e.Graphics.CompositingQuality = CompositingQuality.HighQuality

        Dim sf As New StringFormat
        ' The row of a ContentAlignment picks LineAlignment (vertical) and its column picks
        ' Alignment (horizontal); BottomCenter, for example, gives Center across and Far down. A
        ' value that matches no case keeps the StringFormat defaults, Near and Near.
        Select Case Me.TextAlignment
            Case ContentAlignment.TopLeft
                sf.Alignment = StringAlignment.Near
                sf.LineAlignment = StringAlignment.Near
            Case ContentAlignment.TopCenter
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Near
            Case ContentAlignment.TopRight
                sf.Alignment = StringAlignment.Far
                sf.LineAlignment = StringAlignment.Near
            Case ContentAlignment.MiddleLeft
                sf.Alignment = StringAlignment.Near
                sf.LineAlignment = StringAlignment.Center
            Case ContentAlignment.MiddleCenter
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center
            Case ContentAlignment.MiddleRight
                sf.Alignment = StringAlignment.Far
                sf.LineAlignment = StringAlignment.Center
            Case ContentAlignment.BottomLeft
                sf.Alignment = StringAlignment.Near
                sf.LineAlignment = StringAlignment.Far
            Case ContentAlignment.BottomCenter
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Far
            Case ContentAlignment.BottomRight
                sf.Alignment = StringAlignment.Far
                sf.LineAlignment = StringAlignment.Far
        End Select

        Using br As New SolidBrush(Me.ForeColor)
            ' Drawing into ClientRectangle makes the text wrap at the control width and clips
            ' whatever does not fit.
            e.Graphics.DrawString(myLabelText, Me.Font, br, Me.ClientRectangle, sf)
        End Using
        ' The StringFormat is disposed by hand because it is created outside a Using block.
        sf.Dispose()

        e.Graphics.EndContainer(state)
    End Sub
End Class

End Namespace
