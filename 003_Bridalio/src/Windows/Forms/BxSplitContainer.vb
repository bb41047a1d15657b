' A SplitContainer that paints its own grip and moves the splitter itself instead of using the
' base drag. The constructor fixes the base splitter, which switches the built-in dragging off, so
' the mouse overrides take over. A press records the client X and sets IsMouseDown, which captures
' the mouse and repaints. Each move while pressed feeds the offset into DraggingDiff, whose setter
' moves SplitterDistance, and release clears the state. Only X coordinates are used, whatever the
' Orientation.
Imports System.ComponentModel

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Partial Class BxSplitContainer
    Inherits SplitContainer

    ''' <summary>
    ''' This is the client X at press time; DraggingDiff is measured from it, and adding the two
    ''' back together gives the cursor's current X.
    ''' </summary>
    Private _mouseDownXPosition As Integer

    ''' <summary>
    ''' Browsable(False) and Hidden serialization keep this wrapper out of the property grid and
    ''' generated code; it only forwards to the base property so the constructor can fix the
    ''' splitter.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Private WriteOnly Property IsSplitterFixed() As Boolean
      Set(ByVal value As Boolean)
        MyBase.IsSplitterFixed = value
      End Set
    End Property

    Private _isMouseDown As Boolean = False
    Private Property IsMouseDown() As Boolean
      Get
        Return _isMouseDown
      End Get
      Set(ByVal value As Boolean)
        ' Capture and repaint happen only on a real change. Capture keeps move events arriving
        ' while the cursor is outside the control, and Invalidate adds or removes the blue
        ' overlay.
        If _isMouseDown <> value Then
          _isMouseDown = value
          Me.Capture = _isMouseDown
          Me.Invalidate()
        End If
      End Set
    End Property

    Private _draggingDiff As Integer
    Private Property DraggingDiff() As Integer
      Get
        Return _draggingDiff
      End Get
      Set(ByVal value As Integer)

        ' Unchanged offsets skip the assignment, so moves that do not shift X do not relayout.
        If _draggingDiff <> value Then
          _draggingDiff = value
          ' For example, a press at X 200 with the cursor now at 230 gives a diff of 30 and a
          ' distance of max(230, 1) = 230; dragging to X -5 gives 1, so the distance never drops
          ' below 1.
          Me.SplitterDistance = Math.Max(_mouseDownXPosition + Me.DraggingDiff, 1)
        End If
      End Set
    End Property


    Public Sub New()
      SetStyle(ControlStyles.UserMouse, True)
      SetStyle(ControlStyles.AllPaintingInWmPaint, True)
      SetStyle(ControlStyles.ResizeRedraw, True)
      SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

      InitializeComponent()

      ' A fixed base splitter stops SplitContainer's own drag, leaving movement to OnMouseDown,
      ' OnMouseMove and OnMouseUp.
      IsSplitterFixed = True
      SplitterWidth = 6
    End Sub


    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
      MyBase.OnPaint(e)
      ' The grip is drawn after the base paint so it lies on top, and the pressed overlay is then
      ' drawn over the grip.
      Me.OnPaintSplitter(e, Me.SplitterRectangle)

      If IsMouseDown Then
        Using b As SolidBrush = New SolidBrush(Color.FromArgb(100, 21, 143, 254))
          e.Graphics.FillRectangle(b, Me.SplitterRectangle)
        End Using
      End If
    End Sub
    Protected Overridable Sub OnPaintSplitter(ByVal e As PaintEventArgs, ByVal splitterbounds As Rectangle)

      Dim r As Rectangle = splitterbounds

      Using b As SolidBrush = New SolidBrush(Color.FromArgb(255, 252, 249, 243))
        e.Graphics.FillRectangle(b, r)
      End Using

      Using borderPen As Pen = New Pen(Color.FromArgb(190, 181, 162), 1)
        Using innerPen As Pen = New Pen(Color.FromArgb(236, 225, 201))
          ' y starts 22 pixels above the middle and the loop adds 3 six times. With a rectangle at
          ' Y 0 and height 400, dark lines fall at 181, 184, ..., 196, each with a lighter line
          ' one pixel lower.
          Dim y As Integer = (r.Y + (r.Height \ 2)) - 12
          y = y - 10

          For linenum As Integer = 0 To 5
            y = y + 3
            e.Graphics.DrawLine(borderPen, r.Left, y, r.Right - 1, y)
            e.Graphics.DrawLine(innerPen, r.Left, y + 1, r.Right - 1, y + 1)
          Next

          ' These are the left and right border lines; Right - 1 keeps the right one inside the
          ' rectangle.
          e.Graphics.DrawLine(borderPen, r.Left, r.Top, r.Left, r.Bottom)
          e.Graphics.DrawLine(borderPen, r.Right - 1, r.Top, r.Right - 1, r.Bottom)
        End Using
      End Using
    End Sub


    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
      MyBase.OnMouseDown(e)
      ' Location is in client coordinates, the same space PointToClient yields in OnMouseMove, so
      ' the difference is a plain pixel offset.
      _mouseDownXPosition = e.Location.X
      IsMouseDown = True
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
      MyBase.OnMouseUp(e)
      IsMouseDown = False
    End Sub


    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
      MyBase.OnMouseMove(e)

      If IsMouseDown Then
        Dim pt As Point = Me.PointToClient(Control.MousePosition)
        DraggingDiff = (pt.X - _mouseDownXPosition)
      End If

      ' The cursor depends only on hovering over the splitter, not on whether a drag is active.
      If Me.SplitterRectangle.Contains(e.Location) Then
        Me.Cursor = Cursors.VSplit
      Else
        Me.Cursor = Cursors.Default
      End If
    End Sub


    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
      MyBase.OnMouseLeave(e)
      Me.Cursor = Cursors.Default
    End Sub

  End Class
End Namespace
