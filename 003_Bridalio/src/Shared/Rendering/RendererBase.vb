' Supplies renderer defaults that draw nothing and compute no colors, for subclasses to override,
' along with a color blend visible to subclasses and this assembly.
Imports System.Drawing

Namespace [Shared].Rendering
    Public Class RendererBase
        Implements IRenderer

        Public Overridable Sub DrawToolBarBackground(ByVal gfx As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal vertical As Boolean, ByVal container As Boolean) Implements IRenderer.DrawToolBarBackground
        End Sub

        Public Overridable Sub DrawToolBarSeparator(ByVal gfx As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal vertical As Boolean) Implements IRenderer.DrawToolBarSeparator
        End Sub

        Public Overridable Sub CalculateBaseColors()
        End Sub

        ''' <summary>
        ''' Each channel moves from color1 toward color2 by percentage and is rounded to a byte, and
        ''' alpha is not kept. 200 toward 255 at 0.15 gives 208.25, stored as 208. A percentage
        ''' outside 0 to 1 can leave the 0 to 255 range, and the Byte conversion then throws.
        ''' </summary>
        Protected Friend Shared Function InterpolateColors(ByVal color1 As Color, ByVal color2 As Color, ByVal percentage As Single) As Color
            Dim color1_r As Integer = color1.R
            Dim color1_g As Integer = color1.G
            Dim color1_b As Integer = color1.B
            Dim color2_r As Integer = color2.R
            Dim color2_g As Integer = color2.G
            Dim color2_b As Integer = color2.B
            Dim red As Byte = CType(color1_r + (color2_r - color1_r) * percentage, Byte)
            Dim green As Byte = CType(color1_g + (color2_g - color1_g) * percentage, Byte)
            Dim blue As Byte = CType(color1_b + (color2_b - color1_b) * percentage, Byte)
            Return Color.FromArgb(red, green, blue)
        End Function

    End Class
End Namespace
