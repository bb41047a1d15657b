Imports SOLNOZO.SandBar

Namespace Windows.Forms
  ''' <summary>
  ''' The popup of a ColorMenu: its ColorMenuItems stand in a grid of square swatches, each filled
  ''' with its colour. Clicking a swatch activates the item, which raises ColorMenu.ColorSelected.
  ''' </summary>
  <System.Runtime.InteropServices.ComVisible(True)> _
  Public Class ColorMenuPopup
    Inherits PopupMenu

    ''' <summary>
    ''' Side of one square swatch in pixels. OnItemAdded clears margin and padding, so a full row of
    ''' 12 swatches spans 12 × 20 = 240 px.
    ''' </summary>
    Private Const SwatchSize As Integer = 20
    Private Const Columns As Integer = 12

    Public Sub New(ByVal menu As ColorMenu, ByVal host As IPopupMenuHost)
      MyBase.New(menu, host)
      Me.ShowImageMargin = False
      Me.ShowCheckMargin = False
      ' A table layout with ColumnCount set fills each row before starting the next. For example,
      ' 30 colour items give rows of 12, 12 and 6.
      Me.LayoutStyle = ToolStripLayoutStyle.Table
      CType(Me.LayoutSettings, TableLayoutSettings).ColumnCount = Columns
    End Sub

    Protected Overrides Sub OnItemAdded(ByVal e As ToolStripItemEventArgs)
      MyBase.OnItemAdded(e)
      ' Only strip items whose Tag is a ColorMenuItem get swatch sizing. Any other item keeps the
      ' base margins and padding.
      Dim item = TryCast(e.Item.Tag, ColorMenuItem)
      If item IsNot Nothing Then
        e.Item.Margin = Padding.Empty
        e.Item.Padding = Padding.Empty
        item.SetBounds(Nothing, New Rectangle(0, 0, SwatchSize, SwatchSize), False, False)
      End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
      MyBase.OnPaint(e)
      For Each stripItem As ToolStripItem In Me.Items
        Dim item = TryCast(stripItem.Tag, ColorMenuItem)
        If item IsNot Nothing AndAlso stripItem.Available Then
          ' colorBounds is relative to its strip item. Offsetting by the item's location moves it
          ' into popup coordinates, so it lands on the cell the table layout chose.
          Dim swatch As Rectangle = item.colorBounds
          swatch.Offset(stripItem.Bounds.Location)
          Using b As New SolidBrush(item.Color)
            e.Graphics.FillRectangle(b, swatch)
          End Using
          ' The outline is drawn after the fill so it stays visible on top of the colour.
          e.Graphics.DrawRectangle(SystemPens.ControlDark, swatch)
        End If
      Next
    End Sub
  End Class
End Namespace
