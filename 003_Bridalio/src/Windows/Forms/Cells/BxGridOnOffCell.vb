' Shows a boolean cell in a FastGrid as an on/off switch and toggles it when the mouse button is
' released over it. Enabled holds the value. Text maps it to "ON" or "OFF", and a change through
' either one redraws the cell and raises CellValueChanged. Draw sizes the switch from the text
' height and centres it in the cell, then hands the painting to VistaRenderer.
Imports System.Windows.Forms

Namespace Windows.Forms.Cells
    <System.Runtime.InteropServices.ComVisible(True)> Public Class BxGridOnOffCell : Inherits AbstractCell
#Region "Con(De)structor"
        Public Sub New()
        End Sub
#End Region
#Region "Properties"
        Private myEnabled As Boolean
#End Region
#Region "Events"
        Public Property Enabled() As Boolean
            Get
                Return myEnabled
            End Get
            Set(ByVal Value As Boolean)
                ' Only a real change redraws and raises CellValueChanged, so setting the same
                ' value again is silent.
                If myEnabled <> Value Then
                    myEnabled = Value
                    Draw()
                    RaiseCellValueChangedEvent()
                End If
            End Set
        End Property
#End Region
#Region "enum ... jede Lust"
#End Region
#Region "Draw"
        Public Overrides Function CompareTo(ByVal obj As Object) As Integer
            ' Every on/off cell compares as equal, so sorting leaves these cells unordered.
            Return 0
        End Function
        Public Overrides Property Text() As String
            Get
                Dim strRet As String = "ON"
                If Not Enabled Then strRet = "OFF"
                Return strRet
            End Get
            Set(ByVal Value As String)
                ' Only "off" in any letter case turns the cell off; "Off" gives False, while any
                ' other text, even empty, gives True.
                Enabled = Not String.Equals(Value, "off", System.StringComparison.OrdinalIgnoreCase)
            End Set
        End Property
        Public Overrides Sub Draw(ByVal context As RenderingContext, ByVal clip As System.Drawing.Rectangle, ByVal translation As System.Drawing.Point)
            Dim sTexteSize As SizeF
            ' The container brackets the translation so it is undone by EndContainer at the end.
            Dim gContainer As Drawing2D.GraphicsContainer = context.Graphics.BeginContainer
            context.Graphics.TranslateTransform(translation.X, translation.Y)
            sTexteSize = TextRenderer.MeasureText(Text, Grid.Font)
            ' The switch is 80% of the text height and twice as wide, capped at the cell width
            ' minus 1. Example: text height 15 gives 12×24, centred in a 100 px cell at clip.X +
            ' 50 - 12 = 38.
            sTexteSize.Height = sTexteSize.Height * 0.8
            Dim myTargetRect As Drawing.Rectangle = Bounds
            myTargetRect.X = clip.X
            myTargetRect.Width -= 1
            myTargetRect.Y = clip.Top
            ' Centres the switch vertically in the cell height less 2 px; a 22 px cell with a 12
            ' px switch gives clip.Top + 4.
            myTargetRect.Y += CInt((myTargetRect.Height - 2) / 2 - sTexteSize.Height / 2)
            myTargetRect.Height = sTexteSize.Height
            myTargetRect.Width = CInt(Math.Min(sTexteSize.Height * 2, Bounds.Width - 1))
            myTargetRect.X = clip.X + Bounds.Width \ 2 - myTargetRect.Width \ 2
            Dim myProRenderer As VistaRenderer = VistaRenderer.GetRenderer
            Using pea As New PaintEventArgs(context.Graphics, myTargetRect)
                ' Always painted in the Normal state; only Enabled changes the look.
                myProRenderer.PaintOnOffButton(pea, myTargetRect, BxState.Normal, Enabled)
            End Using
            context.Graphics.EndContainer(gContainer)

        End Sub
#End Region
#Region "Mouse"

        ''' <summary>
        ''' Each mouse-up flips the value, which triggers a redraw and the change event.
        ''' </summary>
        Friend Overrides Sub OnMouseUp(ByVal e As CellMouseEventargs)
            Enabled = Not Enabled
        End Sub
#End Region
    End Class
End Namespace
