' Draws a fixed header strip: the background is black with the HeaderTop resource image tiled
' across from the left edge, and the Bridalio logo sits at (5, 12). When Product is ProgStudio,
' the DeveloperSoftware image is also drawn right-aligned. Any other Product value draws only the
' logo.
Imports Bridalio.Shared.Utitilities
Imports System.Runtime.InteropServices
Imports Bridalio.Windows.Forms
Namespace Windows.Forms
#Region "Imports"

#End Region


<ComVisible(True)> _
Public Class BxHeader
    Inherits Control

    Public Product As BxProducts = BxProducts.ProgStudio

#Region "Methods"

    ''' <summary>
    ''' Loads the Header background image and paint it.
    ''' </summary>    
    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)

        pevent.Graphics.FillRectangle(Brushes.Black, ClientRectangle)

        ' Nun das obere Bild zeichnen
        Dim offset As Integer = 0
        Using top As Image = My.Resources.HeaderTop
        Dim abstand As Integer = top.Width

        ' Tiles the image leftwards-first in steps of its own width until the next start is past
        ' the right edge. For example, a 100 px image on a 250 px control is drawn at x = 0, 100
        ' and 200.
        While Not offset >= Width
            pevent.Graphics.DrawImageUnscaled(top, offset, 0)
            offset += abstand
        End While
        End Using


    End Sub


    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)


        Using logo As Image = My.Resources.Bridalio
            e.Graphics.DrawImageUnscaled(logo, 5, 12)
        End Using

        Select Case Product

            Case BxProducts.ProgStudio

                Using i As Image = My.Resources.DeveloperSoftware
                Dim p As Point
                ' Right-aligns the image with a 5 px margin. For a 60 px image on a 400 px
                ' control, x is 400 - (60 + 5) = 335.
                p = New Point(Width - (i.Width + 5), 12)

                e.Graphics.DrawImage(i, p.X, p.Y, i.Width, i.Height)
                End Using

        End Select

    End Sub

#End Region

#Region "Constructor"

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        ' ResizeRedraw repaints the whole control on resize, which the width-dependent tiling and
        ' right-aligned image need.
        SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

#End Region


End Class
End Namespace
