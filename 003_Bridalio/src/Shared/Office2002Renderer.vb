' Paints toolbar backgrounds and separators in flat colors derived from the system colors. The
' constructor runs CalculateBaseColors, which sets the back color and then the separator color
' through CalculateDerivedColors. The initializer's separator color is therefore replaced before
' any drawing.
Option Explicit On
Imports System.Drawing
Imports System.Windows.Forms
Imports Bridalio.Shared.Rendering

Namespace [Shared]
    Public Class Office2002Renderer
        Inherits RendererBase

        Private mSeperatorColor As Color = InterpolateColors(SystemColors.ControlDark, SystemColors.ControlDarkDark, 0.48F)

        ''' <summary>
        ''' Since this calls overridable methods, a subclass override runs before that subclass's
        ''' field initializers and constructor body.
        ''' </summary>
        Public Sub New()
            CalculateBaseColors()
        End Sub

        Public Property BackColor() As Color
            Get
                Return mBackColor
            End Get
            Set(ByVal value As Color)
                mBackColor = value
            End Set
        End Property
        Private mBackColor As Color

        Public Overrides Sub DrawToolBarBackground(ByVal gfx As Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean, ByVal container As Boolean)
            ' The fill is one pixel shorter at top and bottom. The four corners of that area are
            ' then repainted in the plain control color.
            bounds.Inflate(0, -1)
            Using b As New SolidBrush(mBackColor)
                gfx.FillRectangle(b, bounds)
            End Using
            gfx.FillRectangle(SystemBrushes.Control, New Rectangle(bounds.Right - 1, bounds.Top, 1, 1))
            gfx.FillRectangle(SystemBrushes.Control, New Rectangle(bounds.Right - 1, bounds.Bottom - 1, 1, 1))
            gfx.FillRectangle(SystemBrushes.Control, New Rectangle(bounds.X, bounds.Top, 1, 1))
            gfx.FillRectangle(SystemBrushes.Control, New Rectangle(bounds.X, bounds.Bottom - 1, 1, 1))
        End Sub

        Public Overrides Sub DrawToolBarSeparator(ByVal gfx As Graphics, ByVal bounds As Rectangle, ByVal vertical As Boolean)
            Using p As New Pen(mSeperatorColor)
                ' A vertical bar gets a horizontal line one pixel below the top, and otherwise a
                ' vertical line one pixel right of the left edge.
                If vertical Then
                    gfx.DrawLine(p, bounds.Left, bounds.Top + 1, bounds.Right - 1, bounds.Top + 1)
                Else
                    gfx.DrawLine(p, bounds.Left + 1, bounds.Top, bounds.Left + 1, bounds.Bottom - 1)
                End If
            End Using
        End Sub

        Public Overrides Sub CalculateBaseColors()
            ' High contrast keeps the plain control color; otherwise the color lies 15 percent of
            ' the way from control toward window.
            If SystemInformation.HighContrast Then
                BackColor = SystemColors.Control
            Else
                BackColor = InterpolateColors(SystemColors.Control, SystemColors.Window, 0.15F)
            End If
            CalculateDerivedColors()
        End Sub

        Protected Overridable Sub CalculateDerivedColors()
            mSeperatorColor = InterpolateColors(SystemColors.ControlDark, SystemColors.Control, 0.39F)
        End Sub
    End Class
End Namespace
