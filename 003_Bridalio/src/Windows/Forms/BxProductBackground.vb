' Panel that paints a product-specific header and background, chosen by Product, whose setter
' repaints on change. For the two ProgStudio products, the background is black and OnPaint draws a
' full start-page image at a fixed 600 x 400. For other products, the background is the header
' image tiled across the width, a gradient band below it and white beneath that. OnPaint then
' draws a logo and a name image centred on y = 40 when the product has them.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Namespace Windows.Forms
<ComVisible(True)> _
Public Class BxProductBackground
    Inherits Panel

    Public Sub New()
        ' User painting with double buffering, with background and foreground drawn in WM_PAINT,
        ' avoids flicker.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)
    End Sub

    Private _Product As BxProducts
    Public Property Product() As BxProducts
        Get
            Return _Product
        End Get
        Set(ByVal value As BxProducts)
            ' Repaints only when the product actually changes.
            If value <> _Product Then
                _Product = value
                Invalidate()
            End If
        End Set
    End Property

    <DebuggerStepThrough()> _
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        If _Product = BxProducts.ProgStudio OrElse _Product = BxProducts.ProgStudioCommunity Then

            ' Fills only the clip rectangle, black, under the start-page image that OnPaint draws.
            pevent.Graphics.FillRectangle(Brushes.Black, pevent.ClipRectangle)

            Exit Sub
        End If

        ' The resource image is disposed at the end of this block.
        Using MyImage As Image = My.Resources.Resources.ProductHeaderBackground

        ' The header strip is as wide as the client and as tall as the image, and the texture
        ' brush tiles the image across it.
        Dim TopPartRectangle = New Rectangle(Point.Empty, New Size(ClientSize.Width, MyImage.Height))

        Using texture As New TextureBrush(MyImage)
            pevent.Graphics.FillRectangle(texture, TopPartRectangle)
        End Using

        ' The band is as tall as the image and starts one pixel above the strip's bottom edge.
        Using gradient As New LinearGradientBrush(TopPartRectangle, Color.FromArgb(255, 236, 225, 201), Color.White, LinearGradientMode.Vertical)
            TopPartRectangle.Offset(0, MyImage.Height - 1)
            pevent.Graphics.FillRectangle(gradient, TopPartRectangle)
        End Using

        Using bgBrush As New SolidBrush(Color.White)
            ' Moves down another image height for the white area below the band.
            TopPartRectangle.Offset(0, MyImage.Height)
            TopPartRectangle.Height = ClientSize.Height - TopPartRectangle.X
            pevent.Graphics.FillRectangle(bgBrush, TopPartRectangle)
        End Using
        End Using
    End Sub

    <DebuggerStepThrough()> _
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The start page is drawn at the origin at 600 x 400 regardless of the panel's size.
        If _Product = BxProducts.ProgStudio Then

            Using startImg As Image = My.Resources.Resources.ProgStudioStartPage
                e.Graphics.DrawImage(startImg, 0, 0, 600, 400)
            End Using

            Exit Sub
        End If
        ' else
        If _Product = BxProducts.ProgStudioCommunity Then

            Using startImg As Image = My.Resources.Resources.ProgStudioStartPageCommunity
                e.Graphics.DrawImage(startImg, 0, 0, 600, 400)
            End Using

            Exit Sub
        End If

        Dim prodLogo As Image = Nothing
        Dim prodNameImg As Image = Nothing

        ' Picks a logo and a name image per product. Products not listed leave both as Nothing,
        ' and nothing more is drawn.
        Select Case _Product
            Case BxProducts.ProgStudio
                prodLogo = My.Resources.Resources.ProgStudioLogo
                prodNameImg = My.Resources.Resources.ProgStudio

            Case BxProducts.ProgExpress
                prodLogo = My.Resources.Resources.prog_express_logo_32x32
                prodNameImg = My.Resources.Resources.ProgExpress
        End Select

        If prodLogo IsNot Nothing Then
            ' Centres each image on y = 40: a 32 px logo is drawn at (10, 24), and the name image
            ' starts 10 px after the logo, at x = 52.
            e.Graphics.DrawImage(prodLogo, 10, 40 - (prodLogo.Height \ 2), prodLogo.Width, prodLogo.Height)
            If prodNameImg IsNot Nothing Then
                e.Graphics.DrawImage(prodNameImg, 20 + prodLogo.Width, 40 - (prodNameImg.Height \ 2), prodNameImg.Width, prodNameImg.Height)
            End If
        End If
        ' Disposes the images after drawing.
        If prodLogo IsNot Nothing Then prodLogo.Dispose()
        If prodNameImg IsNot Nothing Then prodNameImg.Dispose()
    End Sub
End Class
End Namespace
