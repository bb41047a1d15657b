Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices


Namespace Windows.Forms
''' <summary>
''' A text element that paints itself as a header, showing a hot look while IsHot is True and asking
''' its host to repaint its bounds whenever that flag changes.
''' </summary>
<ComVisible(True)> _
Public Class BxBGAHeader
    Inherits BxUIText


    ''' <summary>
    ''' Set once by the constructor and used only to invalidate this element's bounds.
    ''' </summary>
    Private myHost As IBxUIHost

    ''' <summary>
    ''' A host is required, because IsHot repaints through it.
    ''' </summary>
    Public Sub New(ByVal host As IBxUIHost, ByVal txt As String, ByVal bounds As Rectangle)
        MyBase.New(txt, bounds)
        If host Is Nothing Then
            Throw New ArgumentNullException("host")
        End If
        myHost = host
    End Sub

    Private myIsHot As Boolean
    Public Property IsHot() As Boolean
        Get
            Return myIsHot
        End Get
        Set(ByVal value As Boolean)
            ' Repaints only on a real change, since mouse tracking sets this on every move.
            If value <> myIsHot Then
                myIsHot = value
                If myHost IsNot Nothing Then
                    myHost.Invalidate(Me.Bounds)
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' The background and text are painted in ClientBounds coordinates, background first so the
    ''' text lands on top.
    ''' </summary>
    Public Overrides Sub PaintZeroBased(ByVal g As System.Drawing.Graphics)
        Dim renderer As VistaRenderer = VistaRenderer.GetRenderer()

        Dim cRect As Rectangle = ClientBounds
        ' The background rectangle is one pixel wider than the client area. For example, a 100x20
        ' client gives a 101x20 background and, after the inset below, a 93x12 text area.
        cRect.Width += 1
        Dim state As BxState
        If IsHot Then
            state = BxState.Hot
        Else
            state = BxState.Normal
        End If
        renderer.PaintHeaderBackground(New System.Windows.Forms.PaintEventArgs(g, cRect), cRect, state, BxBorder.All, System.Windows.Forms.Orientation.Horizontal)
        ' The text is drawn 4 px inside the painted background on each side.
        cRect.Inflate(-4, -4)
        Using cb As Brush = CreateBrush()
            Using sf As New StringFormat()
                ' The single ContentAlignment value is split into horizontal and vertical string
                ' alignment.
                sf.Alignment = UIUtil.ContentAlignment2Alignment(Me.Alignment)
                sf.LineAlignment = UIUtil.ContentAlignment2LineAlignment(Me.Alignment)
                sf.Trimming = Me.Trimming
                g.DrawString(myText, myFont, cb, cRect, sf)
            End Using
        End Using

    End Sub
End Class
End Namespace
