' An owner-drawn tab control. The background gets a light fill, a gradient band and a separator
' line that breaks under the selected tab, and each tab header is painted on top of it. The
' selected or hovered tab gets a rounded highlight and an optional close button. Mouse moves
' record the hovered tab and close button. Releasing the mouse over a close button raises the
' cancellable BeforeClosingTab, then removes that tab and selects a neighbour.
Imports Bridalio.Localizer
Imports Bridalio.Shared.Drawing
Imports Bridalio.Shared.Utitilities
Imports System.ComponentModel

Namespace Windows.Forms

  <System.Runtime.InteropServices.ComVisible(True)> _
  Public Class BxWinFormsTabcontrol
    Inherits TabControl


#Region "Properties"

    Public Event BeforeClosingTab As CancelEventHandler

    ''' <summary>
    ''' The value -1 means no tab is under the mouse. Equal assignments do not repaint, so moves
    ''' inside one tab cause no redraw.
    ''' </summary>
    <DefaultValue(-1)> _
    <Browsable(False)> _
    Public Property HotTabPageIndex() As Integer
      Get
        Return _hotTabPageIndex
      End Get
      Set(ByVal value As Integer)
        If _hotTabPageIndex <> value Then
          _hotTabPageIndex = value
          Invalidate()
        End If
      End Set
    End Property

    <DefaultValue(-1)> _
    <Browsable(False)> _
    Private Property HotCloseButtonIndex() As Integer
      Get
        Return _hotCloseButtonIndex
      End Get
      Set(ByVal value As Integer)
        If _hotCloseButtonIndex <> value Then
          _hotCloseButtonIndex = value
          Invalidate()
        End If
      End Set
    End Property

    <DefaultValue(False)> Public Property ShowCloseButton() As Boolean
      Get
        Return _showCloseButton
      End Get
      Set(ByVal value As Boolean)
        If _showCloseButton <> value Then
          _showCloseButton = value
          Invalidate()
        End If
      End Set
    End Property

    ''' <summary>
    ''' This places a 10 by 10 square 8 pixels in from the tab's right edge, near its vertical
    ''' middle, then grows it by 3 on each side. For a tab at (0, 0, 100, 20), X = 82 and Y = 10 - 4
    ''' = 6, and after Inflate the bounds are (79, 3, 16, 16).
    ''' </summary>
    Private Function GetCloseButtonBounds(ByVal index As Integer) As Rectangle
      Dim closeButtonBounds As Rectangle = GetTabRect(index)
      closeButtonBounds.X = closeButtonBounds.Right - 18
      closeButtonBounds.Y = closeButtonBounds.Y + closeButtonBounds.Height \ 2 - 4
      closeButtonBounds.Width = 10
      closeButtonBounds.Height = 10
      closeButtonBounds.Inflate(3, 3)
      Return closeButtonBounds
    End Function


#End Region

#Region "Paint"

    Public Sub New()
      Me.SetStyle(ControlStyles.UserPaint, True)
      Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
      Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
      Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

      InitializeComponent()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
      MyBase.OnPaintBackground(pevent)
      Using brush = New SolidBrush(Color.FromArgb(252, 249, 243))
        pevent.Graphics.FillRectangle(brush, Me.ClientRectangle)
      End Using
      ' The band is a fixed 116 pixels high and the line sits at a fixed y of 23, whatever the
      ' header height is.
      Dim rect As New Rectangle(0, 0, Me.ClientRectangle.Width, 116)
      Using brush = New Drawing2D.LinearGradientBrush(rect, Color.FromArgb(242, 234, 217), Color.FromArgb(252, 249, 243), 90S)
        pevent.Graphics.FillRectangle(brush, rect)
      End Using
      Using pen = New Pen(Color.FromArgb(191, 182, 163))
        If SelectedIndex >= 0 Then
          ' The line stops at the selected tab's left edge and resumes at its right edge minus
          ' one, which leaves a gap under that tab.
          Dim bx As Rectangle = GetTabRect(Me.SelectedIndex)
          pevent.Graphics.DrawLine(pen, 0, 23, bx.X, 23)
          pevent.Graphics.DrawLine(pen, bx.Right - 1, 23, Me.ClientRectangle.Width, 23)
        Else
          pevent.Graphics.DrawLine(pen, 0, 23, Me.ClientRectangle.Width, 23)
        End If
      End Using
    End Sub


    ''' <summary>
    ''' The base OnPaint is not called, so only the headers drawn here appear; the pages are child
    ''' controls and paint themselves.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
      For i As Integer = 0 To Me.TabPages.Count - 1
        PaintTabpage(i, e)
      Next i
    End Sub

    ''' <summary>
    ''' This shadows rather than overrides GetTabRect, so code holding the control as a TabControl
    ''' gets the unadjusted rectangle. On Linux or macOS the selected tab's rectangle (10, 0, 80,
    ''' 22) becomes (12, 2, 76, 19).
    ''' </summary>
    Public Shadows Function GetTabRect(ByVal index As Integer) As Rectangle
      Dim rect As Rectangle = MyBase.GetTabRect(index)
      If (BxOSInfo.IsLinuxOrMacOS AndAlso index = SelectedIndex) Then
        rect.X += 2
        rect.Y += 2
        rect.Width -= 4
        rect.Height -= 3
      End If
      Return rect
    End Function


    Private Function GetTabState(ByVal index As Integer) As BxState
      Dim tabState As BxState = BxState.Normal
      If SelectedIndex = index Then
        tabState = tabState Or BxState.Selected
      End If
      If HotTabPageIndex = index Then
        tabState = tabState Or BxState.Hot
      End If
      Return tabState
    End Function

    Private Sub PaintTabpage(ByVal index As Integer, ByVal pe As PaintEventArgs)
      Dim g As Graphics = pe.Graphics
      Dim bxTabBounds As Rectangle = Me.GetTabRect(index)
      Dim tabState As BxState = GetTabState(index)

      Dim rect As Rectangle = bxTabBounds
      rect.X += 1
      rect.Width -= 2
      If BxObjectState.Contains(tabState, BxState.Selected Or BxState.Hot) Then
        Using brush = New Drawing2D.LinearGradientBrush(rect, Color.White, Color.FromArgb(244, 237, 222), 90S)
          BxDrawingTool.FillRoundedRectangle(g, rect, brush, 4, 4, 0, 0)
        End Using
        Using pen = New Pen(Color.FromArgb(191, 182, 163))
          Dim topLeft = rect
          Dim topRight = rect
          ' The rectangle is split in half for the two corner strokes. With an odd width such as
          ' 101, w = 50 and both halves are 51 wide, so they overlap by one pixel.
          Dim w = rect.Width \ 2
          topLeft.Width -= w
          topRight.X += w
          topRight.Width -= w
          BxDrawingTool.DrawRoundedTopLeftCorner(g, topLeft, pen, 2)
          BxDrawingTool.DrawRoundedTopRightCorner(g, topRight, pen, 2)
        End Using
      End If

      ' This uses the same state test as the highlight above, so the close button appears exactly
      ' on the tabs that get the highlighted background.
      If ShowCloseButton AndAlso BxObjectState.Contains(tabState, BxState.Hot Or BxState.Selected) Then
        Dim xBounds = GetCloseButtonBounds(index)
        ' The stored close button index is not cleared in OnMouseLeave, so the live cursor
        ' position is checked as well.
        If HotCloseButtonIndex = index AndAlso xBounds.Contains(Me.PointToClient(MousePosition)) Then
          ProgExpressRenderer.GetInstance.PaintButtonBackground(pe, xBounds, BxState.Hot)
        End If
        Dim imageBound = xBounds
        ' Shrinking by 3 undoes the Inflate in GetCloseButtonBounds, so the image fills the 10 by
        ' 10 square.
        imageBound.Inflate(-3, -3)
        Using closeImage = My.Resources.close_tab_10x10
          g.DrawImage(closeImage, imageBound)
        End Using
      End If

      Using sf As New StringFormat

        Dim tabContentBounds As Rectangle = bxTabBounds
        tabContentBounds.X += 1
        tabContentBounds.Width -= 2

        If ShowCloseButton Then
          sf.Alignment = StringAlignment.Near
          sf.LineAlignment = StringAlignment.Center
          ' With a close button, the text is left aligned with 5 pixels of padding on each side.
          tabContentBounds.X += 5
          tabContentBounds.Width -= 10
        Else
          sf.Alignment = StringAlignment.Center
          sf.LineAlignment = StringAlignment.Center
        End If

        sf.Trimming = StringTrimming.Character
        sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.NoWrap
        Using textBrush = New SolidBrush(Color.FromArgb(66, 66, 66))
          Dim tabText As String = Me.TabPages(index).Text
          tabText = tabText.Replace(ChrW(164S), " "C)
          If SelectedIndex = index Then
            textBrush.Color = Color.FromArgb(0, 0, 0)
            ' The selected tab's text is drawn in bold black with a font built for each paint; the
            ' other tabs use the control font in dark grey.
            Using tabFont = New Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Bold)
              g.DrawString(tabText, tabFont, textBrush, tabContentBounds, sf)
            End Using
          Else
            g.DrawString(tabText, Me.Font, textBrush, tabContentBounds, sf)
          End If
        End Using

      End Using
    End Sub

#End Region

#Region "Mouse events"

    Private Function GetTabIndexAtPoint(ByVal clientLocation As Point) As Integer
      ' Siehe: http://www.codeproject.com/Articles/992235/A-Custom-Colored-TabControl

      Dim res As Integer = -1
      For i As Integer = 0 To Me.TabCount - 1
        If (Me.GetTabRect(i).Contains(clientLocation)) Then
          res = i
          Exit For
        End If
      Next i

      Return res
    End Function

    Private Function GetTabCloseButtonIndex(ByVal clientLocation As Point) As Integer
      Dim res As Integer = -1
      If ShowCloseButton Then
        For i As Integer = 0 To Me.TabCount - 1
          If GetCloseButtonBounds(i).Contains(clientLocation) Then
            res = i
            Exit For
          End If
        Next i
      End If
      Return res
    End Function

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
      HotTabPageIndex = GetTabIndexAtPoint(e.Location)
      HotCloseButtonIndex = GetTabCloseButtonIndex(e.Location)
      MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
      MyBase.OnMouseLeave(e)
      HotTabPageIndex = -1
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
      MyBase.OnMouseUp(e)
      ' This reacts to the release of any mouse button while a close button is hot.
      If ShowCloseButton AndAlso Me._hotCloseButtonIndex >= 0 Then
        Dim ev As New CancelEventArgs(False)
        RaiseEvent BeforeClosingTab(Me, ev)
        ' The index and count are checked again after the event, because a handler may have
        ' removed tabs.
        If Not ev.Cancel AndAlso _hotCloseButtonIndex >= 0 AndAlso Me.TabPages.Count > 0 AndAlso Me.TabPages.Count > _hotCloseButtonIndex Then
          Me.TabPages.RemoveAt(_hotCloseButtonIndex)
          ' Resetting to -1 first makes the next assignment a real change. With three tabs,
          ' closing index 1 or index 2 selects index 1; closing the only tab gives Min(-1, 0) =
          ' -1, which means no selection.
          Me.SelectedIndex = -1
          Me.SelectedIndex = Math.Min(Me.TabPages.Count - 1, _hotCloseButtonIndex)
        End If
      End If
    End Sub

#End Region

    Private _hotTabPageIndex As Integer = -1
    Private _hotCloseButtonIndex As Integer = -1
    Private _showCloseButton As Boolean = False

#Region " from the Designer"

    Private Sub InitializeComponent()
      Me.SuspendLayout()
      '
      'BxWinFormsTabcontrol
      '
      Me.ResumeLayout(False)

    End Sub

#End Region

  End Class

End Namespace
