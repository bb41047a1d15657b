' Extends the text cell with a browse button on its right. Layout takes 20 pixels from the text
' area for the button, and drawing paints a themed button with an ellipsis after the text cell is
' drawn. A mouse press on the button opens a file dialog, and the chosen path becomes the cell's
' text.
Imports System.Runtime.InteropServices
Imports Bridalio.Windows.Forms.Cells

Namespace Windows.Forms

    <ComVisible(True)> _
    Public Class FastFilePathCell
        Inherits FastTextCell

        Private myBrowseButtonBounds As Rectangle

#Region " Ctor/Dtor "

        Public Sub New()

        End Sub

#End Region

#Region " Layout "

        Protected Overrides Sub LayoutCore(ByVal g As System.Drawing.Graphics, ByVal cellBounds As System.Drawing.Rectangle)
            MyBase.LayoutCore(g, cellBounds)

            ' Math.Max keeps the text area at least 1 pixel wide in cells narrower than the
            ' button.
            myTextBounds.Width = Math.Max(1, Me.TextBounds.Width - 20)

            ' The button runs from where TextBounds ends to the cell's right edge, less one pixel.
            ' If TextBounds ends at 98 in a cell whose right edge is 120, the button is 21 pixels
            ' wide.
            myBrowseButtonBounds = New Rectangle(Me.TextBounds.Right, _
                                 Bounds.Top, _
                                 Bounds.Right - Me.TextBounds.Right, _
                                 Bounds.Height)
            myBrowseButtonBounds.Width = myBrowseButtonBounds.Width - 1

        End Sub

#End Region

#Region " Drawing "

        Protected Overrides Sub OnDrawBackground(ByVal context As RenderingContext, ByVal bounds As System.Drawing.Rectangle)
            MyBase.OnDrawBackground(context, bounds)
        End Sub

        Protected Overloads Overrides Sub OnDrawCell(ByVal context As RenderingContext, ByVal bounds As System.Drawing.Rectangle)
            MyBase.OnDrawCell(context, bounds)

            Dim visualRenderer As VistaRenderer = VistaRenderer.GetRenderer

            Using args As New PaintEventArgs(context.Graphics, bounds)

                visualRenderer.PaintButtonBackground(args, myBrowseButtonBounds, BxState.Normal)
                visualRenderer.PaintButtonBorder(args, myBrowseButtonBounds, BxState.Normal)
                ' The code formats a clone so the shared GenericDefault instance stays unchanged.
                Using sf As StringFormat = DirectCast(StringFormat.GenericDefault.Clone, StringFormat)

                    sf.LineAlignment = StringAlignment.Center
                    sf.Alignment = StringAlignment.Center
                    context.Graphics.DrawString("...", Me.Grid.Font, Brushes.Black, myBrowseButtonBounds, sf)
                End Using

            End Using
        End Sub

#End Region

        Friend Overrides Sub OnMouseDown(ByVal e As Cells.CellMouseEventargs)
            If myBrowseButtonBounds.Contains(e.MouseInfo.Location) Then
                ' Only OK changes the value and raises the change event; cancelling leaves the
                ' text as it was.
                Using dlg As New OpenFileDialog()
                    If dlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        Text = dlg.FileName
                        Me.RaiseCellValueChangedEvent()
                    End If
                End Using
            Else
                MyBase.OnMouseDown(e)
            End If
        End Sub

    End Class

End Namespace
