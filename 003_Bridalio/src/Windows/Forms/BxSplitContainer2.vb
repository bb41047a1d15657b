' A SplitContainer that draws its splitter through JtDrawingHelper and runs its own drag in screen
' coordinates while the splitter is not fixed. A press captures the mouse and stores the screen
' position along the splitter axis in _startPosition. Each move clamps the cursor between the
' panel minimum sizes and, with RealtimeResize on, applies it at once. Release either applies the
' whole offset in one step or just repaints, then resets _startPosition to -1. When
' IsSplitterFixed is True, press and move are handed to the base.
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxSplitContainer2
  Inherits SplitContainer

  ''' <summary>
  ''' Screen X at press (screen Y in horizontal orientation). -1 means no drag is in progress, and OnMouseMove tests for that.
  ''' </summary>
  Private _startPosition As Integer = -1
  ''' <summary>
  ''' False by default, so the splitter jumps once on release; True moves it on every mouse move and
  ''' tints it while the mouse is captured.
  ''' </summary>
  Private _RealtimeResize As Boolean = False

  Public Property RealtimeResize() As Boolean
    Get
      Return _RealtimeResize
    End Get
    Set(ByVal value As Boolean)
      _RealtimeResize = value
    End Set
  End Property

  ''' <summary>
  ''' The rectangle is computed from SplitterDistance and SplitterWidth in client coordinates. It is
  ''' used for painting and for choosing the cursor.
  ''' </summary>
  Private Function GetSplitterRectangle() As Rectangle
    If (Me.Orientation = Orientation.Vertical) Then
      Return New Rectangle(SplitterDistance, 0, SplitterWidth, Me.Height)
    Else
      Return New Rectangle(0, SplitterDistance, Me.Width, SplitterWidth)
    End If
  End Function


  Public Sub New()
    MyBase.New()

    ' These styles let OnPaint below draw the container itself, with double buffering.
    Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
    ' SetStyle is not public on Control, so it is fetched by reflection and invoked on Panel1 and
    ' Panel2 to give them the same painting styles.
    Dim mi As System.Reflection.MethodInfo = GetType(Control).GetMethod("SetStyle", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)
    mi.Invoke(Panel1, New Object() {ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True})
    mi.Invoke(Panel2, New Object() {ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True})

    InitializeComponent()
    Me.TabStop = False
  End Sub

  ''' <summary>
  ''' Only the splitter strip is drawn: a new PaintEventArgs limits the clip to the splitter
  ''' rectangle, and the base OnPaint is not called.
  ''' </summary>
  Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
    Dim clip As Rectangle = GetSplitterRectangle()
    Using pea As New PaintEventArgs(e.Graphics, clip)
      DrawSplitter(pea)
    End Using
  End Sub

  Protected Overridable Sub DrawSplitter(ByVal e As PaintEventArgs)


    JtDrawingHelper.DrawSplitter(e.Graphics, e.ClipRectangle, Me.Orientation, Color.FromArgb(255, 252, 249, 243), Color.FromArgb(200, 200, 200), Color.FromArgb(250, 250, 250))

    ' Capture is set only between a press and a release on a movable splitter, so the blue tint
    ' appears only during a realtime drag.
    If RealtimeResize AndAlso Me.Capture Then
      Using brush As New SolidBrush(Color.FromArgb(100, 0, 150, 255))
        e.Graphics.FillRectangle(brush, e.ClipRectangle)
      End Using
    End If

  End Sub

  Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
    If (IsSplitterFixed = False) Then
      Me.Capture = True
      Dim rect As Rectangle = GetSplitterRectangle()
      rect.Location = Me.PointToScreen(rect.Location)
      ' Stored in screen coordinates, the same space MousePositionOnAxis returns on move and
      ' release, so the differences are pixel offsets.
      _startPosition = MousePositionOnAxis()
      If (RealtimeResize) Then
        Me.Invalidate()
      End If
    Else
      MyBase.OnMouseDown(e)
    End If
  End Sub

  ''' <summary>
  ''' Screen position of the mouse on the axis the splitter moves along: X when vertical, Y when horizontal.
  ''' </summary>
  Private Function MousePositionOnAxis() As Integer
    ' MousePosition is the shared screen cursor position, not the event's client location.
    Return If(Me.Orientation = System.Windows.Forms.Orientation.Vertical, MousePosition.X, MousePosition.Y)
  End Function

  Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
    MyBase.OnMouseUp(e)
    If Not Me.IsSplitterFixed Then
      Me.Capture = False
      If Not RealtimeResize Then
        ' Without RealtimeResize the move is applied once, on release. Example: distance 150,
        ' press at screen X 400, release at 430 gives 180. In horizontal orientation screen Y
        ' is used instead, and never below Panel1MinSize.
        Dim movedByPixel% = MousePositionOnAxis() - _startPosition

        Me.SplitterDistance() = Math.Max(Me.Panel1MinSize, SplitterDistance + movedByPixel)
      Else
        Me.Invalidate()
      End If

      ' Resetting to -1 stops OnMouseMove's drag branch until the next press.
      _startPosition = -1

      ' The cursor is chosen again from the release location; SizeWE is used here for both
      ' orientations.
      If GetSplitterRectangle.Contains(e.Location) Then
        Me.Cursor = Cursors.SizeWE
      Else
        Me.Cursor = Cursors.Default
      End If
    End If
  End Sub

  Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
    If (IsSplitterFixed = False) Then
      If GetSplitterRectangle.Contains(e.Location) Then
        Me.Cursor = Cursors.SizeWE
      Else
        Me.Cursor = Cursors.Default
      End If

      If _startPosition >= 0 Then
        ' The lower limit is Panel1MinSize from the left or top edge. The upper limit leaves
        ' Panel2MinSize plus the splitter width at the far edge. Both are converted to screen
        ' coordinates so they compare directly with the cursor.
        Dim panel1MinPoint As Point = Me.PointToScreen(New Point(Me.Panel1MinSize, Me.Panel1MinSize))
        Dim panel2MaxPoint As Point = Me.PointToScreen(New Point(Me.Width - Me.Panel2MinSize - Me.SplitterWidth, Me.Height - Me.Panel2MinSize - Me.SplitterWidth))
        Dim newRect As Rectangle = GetSplitterRectangle()
        newRect.Location = Me.PointToScreen(newRect.Location)
        Dim movedByPixel% = MousePositionOnAxis() - _startPosition


        ' _startPosition + movedByPixel is the current cursor X (Y when horizontal). It is clamped in screen coordinates
        ' between both limits.
        If (Me.Orientation = System.Windows.Forms.Orientation.Vertical) Then
          ' Example: a control at screen X 100 with width 500, both minimum sizes 25 and a
          ' splitter width of 4 gives the range 125 to 571, so a cursor at 600 is held at 571.
          newRect.X = Math.Max(panel1MinPoint.X, Math.Min(panel2MaxPoint.X, _startPosition + movedByPixel))
        Else
          newRect.Y = Math.Max(panel1MinPoint.Y, Math.Min(panel2MaxPoint.Y, _startPosition + movedByPixel))
        End If

        Dim npt As Point = newRect.Location

        ' Without RealtimeResize the clamped position is computed but not applied; only the
        ' release moves the splitter.
        If (RealtimeResize) Then
          Dim pt As Point = Me.PointToClient(npt)
          ' Converting back to client space turns the clamped screen point into a distance; for
          ' example, 571 becomes 471.
          Me.SplitterDistance = If(Me.Orientation = System.Windows.Forms.Orientation.Vertical, pt.X, pt.Y)
        End If
      End If
    Else
      MyBase.OnMouseMove(e)
    End If
  End Sub

  Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
    MyBase.OnMouseEnter(e)
    If (IsSplitterFixed = False) Then
      ' The cursor is chosen by orientation, as is the axis the drag uses.
      If (Me.Orientation = System.Windows.Forms.Orientation.Vertical) Then
        Me.Cursor = Cursors.SizeWE
      Else
        Me.Cursor = Cursors.SizeNS
      End If
    End If
  End Sub

  Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
    MyBase.OnMouseLeave(e)
    ' The cursor is always reset on leaving, whether or not the splitter is fixed.
    Me.Cursor = Cursors.Default
  End Sub

  Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
    MyBase.OnPaintBackground(e)
  End Sub

  ' InitializeComponent
  Private Sub InitializeComponent()
    Me.SuspendLayout()
    Me.ResumeLayout(False)
  End Sub

  Private Sub JtSplitContainer_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed

  End Sub
End Class
End Namespace
