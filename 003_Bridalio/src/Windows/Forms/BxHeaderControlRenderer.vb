' Holds the pen, colors, gradient height and title font that BxHeaderControl paints with. The
' constructor fills them from one of two presets. A ContentGradientHeight of 0, as in Office2003,
' makes the control draw one full-height body gradient. The Bridalio preset's 192 selects a 192 px
' gradient band followed by a solid fill.
Imports System.Runtime.InteropServices
Imports Bridalio.Windows.Forms
Namespace Windows.Forms
<ComVisible(True)> _
Public Class BxHeaderControlRenderer

    ' Enum
    Public Enum RendererEnum
        Office2003
        Bridalio
    End Enum

    Private mRenderer As BxHeaderControlRenderer.RendererEnum
    Public BorderPen As Pen
    Public ColorHeaderGradientTop As Color
    Public ColorHeaderGradientBottom As Color
    Public ColorContentGradientTop As Color
    Public ColorContentGradientBottom As Color
    Public ContentGradientHeight As Integer
    Public TitleFont As Font

    ' Methods
    Public Sub New(ByVal Renderer As BxHeaderControlRenderer.RendererEnum)
        ' Any value outside the two cases leaves every field at its default, so BorderPen and
        ' TitleFont stay Nothing.
        Select Case Renderer


            Case RendererEnum.Office2003
                Me.BorderPen = New Pen(Color.FromArgb(&H65, &H93, &HCF), 1)
                Me.ColorHeaderGradientTop = Color.FromArgb(&HE1, &HEE, &HFF)
                Me.ColorHeaderGradientBottom = Color.FromArgb(&HB3, &HD5, &HFF)
                Me.ColorContentGradientTop = Color.FromArgb(&HBF, &HDA, &HFF)
                Me.ColorContentGradientBottom = Color.FromArgb(&H66, &H92, &HCE)
                Me.ContentGradientHeight = 0
                Me.TitleFont = SystemFonts.CaptionFont
            Case RendererEnum.Bridalio
                BorderPen = New Pen(Color.FromArgb(236, 225, 201), 1)
                ColorHeaderGradientTop = Color.FromArgb(236, 225, 201)
                ColorHeaderGradientBottom = Color.FromArgb(252, 249, 243)

                ColorContentGradientTop = Color.FromArgb(236, 225, 201)
                ColorContentGradientBottom = Color.FromArgb(252, 249, 243)
                ContentGradientHeight = 192
                TitleFont = New Font("Tahoma", 11, FontStyle.Bold, GraphicsUnit.Point, 0)

        End Select
    End Sub

End Class
End Namespace
