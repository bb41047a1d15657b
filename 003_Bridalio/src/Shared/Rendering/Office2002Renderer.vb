' Draws toolbar backgrounds and separators in plain colors taken from the current system colors.
' Construction runs CalculateBaseColors, which sets the back color first and then the separator
' color via CalculateDerivedColors, so the initializer's separator color never reaches drawing.
' Calling CalculateBaseColors again reads the system colors afresh.
Option Explicit On
Imports System.Drawing
Imports System.Windows.Forms

Namespace [Shared].Rendering
    Public Class Office2002Renderer
        Inherits RendererBase

        Private mSeperatorColor As Color = InterpolateColors(SystemColors.ControlDark, SystemColors.ControlDarkDark, 0.48F)

        ''' <summary>
        ''' Because overridable methods run here, a subclass override executes before that
        ''' subclass's own fields are initialized.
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
            ' Trims one pixel from top and bottom before filling, and then paints the four corner
            ' pixels of that area in the control color.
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
                ' Vertical bars get a horizontal line one pixel under the top, and horizontal bars
                ' a vertical line one pixel in from the left.
                If vertical Then
                    gfx.DrawLine(p, bounds.Left, bounds.Top + 1, bounds.Right - 1, bounds.Top + 1)
                Else
                    gfx.DrawLine(p, bounds.Left + 1, bounds.Top, bounds.Left + 1, bounds.Bottom - 1)
                End If
            End Using
        End Sub

        Public Overrides Sub CalculateBaseColors()
            ' High contrast mode uses the control color unchanged; otherwise it blends 15 percent
            ' toward the window color.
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
