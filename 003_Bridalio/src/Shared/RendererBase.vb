' Gives renderers drawing and color hooks that do nothing until overridden, plus a channel-wise
' color blend and a platform check.
Imports System.Drawing

Namespace [Shared]
    Public Class RendererBase
        Implements Bridalio.Shared.Rendering.IRenderer

        Public Overridable Sub DrawToolBarBackground(ByVal gfx As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal vertical As Boolean, ByVal container As Boolean) Implements Bridalio.Shared.Rendering.IRenderer.DrawToolBarBackground
        End Sub

        Public Overridable Sub DrawToolBarSeparator(ByVal gfx As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal vertical As Boolean) Implements Bridalio.Shared.Rendering.IRenderer.DrawToolBarSeparator
        End Sub

        Public Overridable Sub CalculateBaseColors()
        End Sub

        ''' <summary>
        ''' Each channel is computed as c1 + (c2 - c1) * percentage and rounded to a byte, and alpha
        ''' is dropped, so the result is opaque. From 200 toward 255 at 0.15 gives 208.25, stored as
        ''' 208. A percentage outside 0 to 1 can push a channel past 0 to 255, and the Byte
        ''' conversion then throws.
        ''' </summary>
        Public Shared Function InterpolateColors(ByVal color1 As Color, ByVal color2 As Color, ByVal percentage As Single) As Color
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

        Friend Shared Function OSSupportsThemes() As Boolean
            Dim supported As Boolean = False
            ' True only on the NT platform from version 5.1 on.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                supported = (Environment.OSVersion.Version >= New Version(5, 1, 0, 0))
            End If
            Return supported
        End Function

    End Class
End Namespace
