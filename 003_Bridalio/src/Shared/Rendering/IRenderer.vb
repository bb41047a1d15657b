Namespace [Shared].Rendering
    Public Interface IRenderer
        ''' <summary>
        ''' Both methods draw only through the Graphics and bounds they are given; vertical gives
        ''' the toolbar's orientation.
        ''' </summary>
        Sub DrawToolBarBackground(ByVal gfx As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal vertical As Boolean, ByVal container As Boolean)
        Sub DrawToolBarSeparator(ByVal gfx As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal vertical As Boolean)
    End Interface
End Namespace
