' Stand-in for the renderers of the SandDock docking library (SOLNOZO.SandDock.Rendering), which
' cannot be had. Written from the calls the 003 tree makes: the colours and the members that
' Bridalio.Windows.Forms.BxSanddockRenderer sets, overrides and calls on its base. A
' SandDockManager with a renderer draws its document tabs through it.

Namespace Global.SOLNOZO.SandDock.Rendering

    ''' <summary>
    ''' Renderer colours default to system colours, and the overridable members measure and paint
    ''' document tabs, title bars, close buttons and splitters with plain GDI calls. WhidbeyRenderer
    ''' adds nothing; Office2007Renderer only sets the two document border colours in its
    ''' constructor. A tab measures its text width plus DocumentTabExtra, plus image width and 4
    ''' when an image is given, at DocumentTabStripSize high: a 40-pixel text with a 16-pixel image
    ''' gives 40 + 8 + 16 + 4 = 68 by 19. Both button calls ignore the button type and draw the same
    ''' cross through one private routine. BoxModel keeps its ten numbers but exposes none of them.
    ''' </summary>
    Public Enum SandDockButtonType
        Close
    End Enum

    ''' <summary>Margins, borders and padding of a title bar, as the renderer gives them.</summary>
    Public Class BoxModel
        Private ReadOnly mValues As Integer()

        Public Sub New(ByVal width As Integer, ByVal height As Integer, ByVal marginLeft As Integer, ByVal marginTop As Integer, ByVal marginRight As Integer, ByVal marginBottom As Integer, ByVal paddingLeft As Integer, ByVal paddingTop As Integer, ByVal paddingRight As Integer, ByVal paddingBottom As Integer)
            mValues = New Integer() {width, height, marginLeft, marginTop, marginRight, marginBottom, paddingLeft, paddingTop, paddingRight, paddingBottom}
        End Sub
    End Class

    ''' <summary>Colours and drawing of document tabs, title bars and splitters.</summary>
    Public MustInherit Class RendererBase
        Public Property ActiveTitleBarForegroundColor() As Color = SystemColors.ActiveCaptionText
        Public Property InactiveTitleBarForegroundColor() As Color = SystemColors.InactiveCaptionText
        Public Property ActiveDocumentBorderColor() As Color = SystemColors.ControlDark
        Public Property InactiveDocumentBorderColor() As Color = SystemColors.ControlDark
        Public Property ActiveDocumentShadowColor() As Color = SystemColors.ControlDark
        Public Property InactiveDocumentShadowColor() As Color = SystemColors.ControlLight
        Public Property ActiveDocumentHighlightColor() As Color = SystemColors.Highlight
        Public Property InactiveDocumentHighlightColor() As Color = SystemColors.ControlDark

        Protected Friend Overridable ReadOnly Property DocumentTabExtra() As Integer
            Get
                Return 8
            End Get
        End Property

        Protected Friend Overridable ReadOnly Property DocumentTabStripSize() As Integer
            Get
                Return 19
            End Get
        End Property

        Protected Friend Overridable ReadOnly Property DocumentTabSize() As Integer
            Get
                Return 14
            End Get
        End Property

        Protected Friend Overridable ReadOnly Property TitleBarMetrics() As BoxModel
            Get
                Return New BoxModel(0, 18, 0, 0, 0, 0, 2, 2, 2, 2)
            End Get
        End Property

        Protected Friend Overridable Function MeasureDocumentStripTab(ByVal graphics As Graphics, ByVal image As Image, ByVal text As String, ByVal font As Font, ByVal state As DrawItemState) As Size
            Dim size = TextRenderer.MeasureText(graphics, text, font)
            Dim width = size.Width + DocumentTabExtra
            If image IsNot Nothing Then width += image.Width + 4
            Return New Size(width, DocumentTabStripSize)
        End Function

        Protected Friend Overridable Sub DrawDocumentStripBackground(ByVal graphics As Graphics, ByVal bounds As Rectangle)
            graphics.FillRectangle(SystemBrushes.Control, bounds)
        End Sub

        Protected Friend Overridable Sub DrawDocumentStripTab(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal contentBounds As Rectangle, ByVal image As Image, ByVal text As String, ByVal font As Font, ByVal backColor As Color, ByVal foreColor As Color, ByVal state As DrawItemState, ByVal drawSeparator As Boolean)
            Dim selected = (state And DrawItemState.Selected) = DrawItemState.Selected
            Using brush As New SolidBrush(If(selected, SystemColors.Window, backColor))
                graphics.FillRectangle(brush, bounds)
            End Using
            Using pen As New Pen(If(selected, ActiveDocumentBorderColor, InactiveDocumentBorderColor))
                graphics.DrawRectangle(pen, bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1)
            End Using
            If image IsNot Nothing Then
                graphics.DrawImage(image, contentBounds.X, contentBounds.Y + (contentBounds.Height - image.Height) \ 2)
                contentBounds = Rectangle.FromLTRB(contentBounds.X + image.Width + 4, contentBounds.Y, contentBounds.Right, contentBounds.Bottom)
            End If
            TextRenderer.DrawText(graphics, text, font, contentBounds, foreColor, TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter)
        End Sub

        Protected Friend Overridable Sub DrawTitleBarBackground(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal focused As Boolean)
            graphics.FillRectangle(If(focused, SystemBrushes.ActiveCaption, SystemBrushes.InactiveCaption), bounds)
        End Sub

        Protected Friend Overridable Sub DrawTitleBarButton(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal buttonType As SandDockButtonType, ByVal state As DrawItemState, ByVal focused As Boolean, ByVal toggled As Boolean)
            DrawButton(graphics, bounds, state, If(focused, ActiveTitleBarForegroundColor, InactiveTitleBarForegroundColor))
        End Sub

        Public Overridable Sub DrawTabControlButton(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal buttonType As SandDockButtonType, ByVal state As DrawItemState)
            DrawButton(graphics, bounds, state, SystemColors.ControlText)
        End Sub

        ''' <summary>Draws a close cross, highlighted while the mouse is over it.</summary>
        Private Sub DrawButton(ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal state As DrawItemState, ByVal color As Color)
            If (state And (DrawItemState.HotLight Or DrawItemState.Selected)) <> 0 Then
                graphics.FillRectangle(SystemBrushes.ControlLight, bounds)
            End If
            Dim inner = Rectangle.Inflate(bounds, -bounds.Width \ 4, -bounds.Height \ 4)
            Using pen As New Pen(color, 1.5F)
                graphics.DrawLine(pen, inner.Left, inner.Top, inner.Right, inner.Bottom)
                graphics.DrawLine(pen, inner.Left, inner.Bottom, inner.Right, inner.Top)
            End Using
        End Sub

        Protected Friend Overridable Sub DrawSplitter(ByVal container As Control, ByVal control As Control, ByVal graphics As Graphics, ByVal bounds As Rectangle, ByVal orientation As Orientation)
            graphics.FillRectangle(SystemBrushes.Control, bounds)
        End Sub
    End Class

    ''' <summary>Flat look with light gradients.</summary>
    Public Class WhidbeyRenderer
        Inherits RendererBase
    End Class

    ''' <summary>Blue look of the 2007 Office programs.</summary>
    Public Class Office2007Renderer
        Inherits RendererBase

        Public Sub New()
            ActiveDocumentBorderColor = Color.FromArgb(101, 147, 207)
            InactiveDocumentBorderColor = Color.FromArgb(141, 178, 227)
        End Sub
    End Class

End Namespace
