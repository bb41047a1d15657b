' Shows a number in a grid cell through a private BxNumberBox that is never placed on a form. Text
' reads and writes the box's NumberText, and sorting compares the box's Value. Drawing renders the
' box into a bitmap and copies that bitmap into the cell's clip area.
Imports System.Runtime.InteropServices

Namespace Windows.Forms

    <ComVisible(True)> _
    Public Class BxFastNumberCell

        Inherits Cells.AbstractCell


        Private innerControl As BxNumberBox

        Public Sub New()
            innerControl = New BxNumberBox()
        End Sub


        ''' <summary>
        ''' Anything that is not a BxFastNumberCell, including Nothing, compares as equal (0).
        ''' </summary>
        Public Overrides Function CompareTo(ByVal obj As Object) As Integer
            Dim o As BxFastNumberCell = TryCast(obj, BxFastNumberCell)

            If Not o Is Nothing Then
                Return Me.innerControl.Value.CompareTo(o.innerControl.Value)
            End If

            Return 0
        End Function


        Public Overrides Property Text() As String
            Get
                Return innerControl.NumberText
            End Get
            Set(ByVal value As String)
                innerControl.NumberText = value
            End Set
        End Property

        Public Overloads Overrides Sub Draw()
            MyBase.Draw()
        End Sub

        Public Overrides Sub Draw(ByVal context As RenderingContext, ByVal clip As Rectangle, ByVal translation As Point)
            MyBase.Draw(context, clip, translation)


            ' Example: a 100x20 clip gives a 92x17 box (height minus 3, width minus 8) and a
            ' 100x18 bitmap (height back up by 1), which is painted at the clip's left edge one
            ' pixel below its top.
            Dim s As Size = clip.Size
            ' falls die Grid-Höhe noch vergrößert wurde, so bleibt die Höhe beim Exit gleich
            s.Height = s.Height - 3
            innerControl.Size = s

            innerControl.Width = innerControl.Width - 8

            s.Height = s.Height + 1

            Dim p As Point = New Point()
            p.Y = 1

            Using b As New Bitmap(s.Width, s.Height)
                innerControl.DrawToBitmap(b, New Rectangle(New Point(4, 4), b.Size))
                Dim g As Drawing2D.GraphicsContainer = context.Graphics.BeginContainer()
                p.Offset(clip.Location)
                context.Graphics.DrawImage(b, New Rectangle(p, b.Size))
                context.Graphics.EndContainer(g)
            End Using
        End Sub

    End Class


End Namespace
