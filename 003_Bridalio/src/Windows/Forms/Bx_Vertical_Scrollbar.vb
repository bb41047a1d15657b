' Implements a vertical scroll bar as a panel that lays out and paints five visual elements
' stacked top to bottom: an up arrow, an upper page pane, the thumb, a lower page pane and a down
' arrow. Every change to Value, LargeChange, Maximum, Minimum or the control's size runs
' UpdateElementBounds, which recomputes the elements' rectangles from the current numbers. A mouse
' press steps Value once, based on which element reports itself pressed, then starts a repeat
' timer; pressing elsewhere starts a drag that a short timer turns into a Value offset. Flags
' guard painting and event raising against re-entry and defer that work to a repaint timer.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports Bridalio.Shared.Drawing
Imports System.Runtime.InteropServices

Namespace Windows.Forms


    ''' <summary>
    ''' Each element receives this panel as its owner and draws through the PaintEventArgs passed
    ''' down from OnPaint.
    ''' </summary>
    <ComVisible(True), Designer(GetType(BxVerticalScrollbarDesigner))> _
    Public Class BxVerticalScrollbar
        Inherits Panel

        ''' <summary>
        ''' Raised from OnValueChanged only when neither a paint nor another ValueChanged dispatch
        ''' is in progress.
        ''' </summary>
        Public Event ValueChanged As EventHandler

        ' Working - vars
        Private WithEvents m_MouseDownTimer As New System.Windows.Forms.Timer
        ''' <summary>
        ''' All start at zero; while Maximum or LargeChange is zero the thumb gets its minimum
        ''' height of 8 at the top of the track.
        ''' </summary>
        Private m_LargeChange, m_Value, m_Maximum, m_Minimum As Long
        ''' <summary>
        ''' The SmallChange setter keeps this at least 1.
        ''' </summary>
        Private m_SmallChange As Long = 1
        Private WithEvents m_ArrowUp As BxVisualScrollbarArrowElement
        Private WithEvents m_LargeUpPushPane As BxVisualPushPane
        Private WithEvents m_ThumbButton As BxVisualElementScrollbarThumbButtonVertical
        Private WithEvents m_LargeDownPushPane As BxVisualPushPane
        Private WithEvents m_ArrowDown As BxVisualScrollbarArrowElement
        ''' <summary>
        ''' The track between the two arrows, shared by layout, drag scaling and partial
        ''' invalidation.
        ''' </summary>
        Private m_midElementBounds As Rectangle
        Private m_MouseHooverBounds As Rectangle
        ''' <summary>
        ''' Drag offsets are measured from this press position and from m_DownValue, not from the
        ''' previous move.
        ''' </summary>
        Private m_MouseDownPos As Point

        ''' <summary>
        ''' Gets or sets the current value of the scroll bar.
        ''' </summary>
        Public Property Value() As Long
            Get
                Return m_Value
            End Get
            Set(ByVal Value As Long)
                ' Clamps to 0 through Maximum - LargeChange + 1; e.g. Maximum 100 and LargeChange
                ' 10 allow 0 to 91. The lower bound is 0, not Minimum.
                Value = Math.Max(Math.Min(Value, Me.Maximum - m_LargeChange + 1), 0)
                If Value = m_Value Then Return
                m_Value = Value
                UpdateElementBounds()
                OnValueChanged(EventArgs.Empty)
                Me.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the value to be added or subtracted to the System.Windows.Forms.Scrollbar.Value
        ''' property when the scroll box is moved a large distance.
        ''' </summary>
        Public Property LargeChange() As Long
            Get
                Return m_LargeChange
            End Get
            Set(ByVal Value As Long)
                If Value = m_LargeChange Then Return
                m_LargeChange = Value
                ' Re-assigning Value re-applies the clamp against the new LargeChange.
                Me.Value = Me.Value
                UpdateElementBounds()
                Me.Invalidate(m_midElementBounds)
            End Set
        End Property

        ''' <summary>
        '''  Gets or sets a value to be added or subtracted to the System.Windows.Forms.Scrollbar.Value
        ''' property when the scroll box is moved a small distance.
        '''</summary>
        Public Property SmallChange() As Long
            Get
                Return m_SmallChange
            End Get
            Set(ByVal Value As Long)
                If Value = m_SmallChange Then Return
                m_SmallChange = Math.Max(Value, 1)
            End Set
        End Property

        ''' <summary>
        '''    Gets or sets the upper limit of values of the scrollable range.
        '''</summary>
        Public Property Maximum() As Long
            Get
                Return m_Maximum
            End Get
            Set(ByVal Value As Long)
                If m_Maximum = Value Then Return
                m_Maximum = Value
                ' Re-clamps Value to the new upper limit before the layout is rebuilt.
                Me.Value = Me.Value
                UpdateElementBounds()
                Me.Invalidate(m_midElementBounds)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the lower limit of values of the scrollable range.
        ''' </summary>
        Public Property Minimum() As Long
            Get
                Return m_Minimum
            End Get
            Set(ByVal Value As Long)
                If m_Minimum = Value Then Return
                m_Minimum = Value
                ' Unlike Maximum, this does not re-clamp Value.
                UpdateElementBounds()
                Me.Invalidate(m_midElementBounds)
            End Set
        End Property

        Private Sub UpdateElementBounds()
            ' Arrow buttons are square, with a side equal to the control width.
            Dim buttonSize As New Size(Width, Width)
            m_ArrowUp.Size = buttonSize
            m_ArrowDown.Bounds = New Rectangle(New Point(0, Me.Height - buttonSize.Height), buttonSize)

            ' The track starts at the bottom of the up arrow and ends at the top of the down
            ' arrow.
            m_midElementBounds = New Rectangle(New Point(0, m_ArrowUp.Bounds.Bottom), New Size(Me.Width, m_ArrowDown.Bounds.Top - m_ArrowUp.Bounds.Bottom))
            Dim maxThumbSize As Integer = m_midElementBounds.Height - 1
            Dim largeChangeRatio, maxChangeRatio As Double
            Dim availThumbSize, thumbSize, thumbPos As Integer

            ' With Width 17 and Height 200 the track runs from 17 to 183 (166 high), so
            ' maxThumbSize is 165; Maximum 100 and LargeChange 10 give a ratio of 0.1 and
            ' thumbSize CInt(16.5) = 16, because CInt rounds halves to even.
            If m_Maximum <> 0 AndAlso m_LargeChange <> 0 Then
                ' Calculate ideal thumb size
                largeChangeRatio = CDbl(m_LargeChange) / CDbl(m_Maximum)
                If largeChangeRatio > 1.0 Then largeChangeRatio = 1.0
                thumbSize = CInt(largeChangeRatio * maxThumbSize)

                ' At a ratio of 1 the thumb fills the track and thumbPos stays 0.
                If largeChangeRatio <> 1.0 Then

                    ' Calculate thumb size
                    availThumbSize = maxThumbSize - thumbSize
                    ' Divides Value by the top of its range: Value 45 gives 45/90 = 0.5, so
                    ' thumbPos = CInt(0.5 * 149) = 74. Value can reach Maximum - LargeChange + 1,
                    ' so the ratio can exceed 1 and is capped next.
                    maxChangeRatio = CDbl(m_Value) / CDbl(Math.Min(m_Maximum - m_LargeChange, m_Maximum))
                    If maxChangeRatio > 1.0 Then maxChangeRatio = 1.0
                    thumbPos = Math.Max(0, CInt(maxChangeRatio * availThumbSize))
                End If
            End If

            ' The thumb is at least 8 pixels high; in the example it starts at 17 + 74 = 91.
            Dim newThumbBounds As New Rectangle(0, m_midElementBounds.Y + thumbPos, Width, Math.Max(thumbSize, 8))
            ' The 8-pixel minimum can push the thumb past the down arrow, so it is moved up to end
            ' at the arrow's top.
            If newThumbBounds.Bottom > m_ArrowDown.Bounds.Top Then
                newThumbBounds.Y -= (newThumbBounds.Bottom - m_ArrowDown.Y)
            End If

            m_ThumbButton.Bounds = newThumbBounds
            ' The page panes fill the gaps above and below the thumb, so their hit areas follow
            ' the thumb.
            m_LargeUpPushPane.Bounds = New Rectangle(0, m_ArrowUp.Bounds.Bottom, Width, newThumbBounds.Y - m_ArrowUp.Bounds.Bottom)
            m_LargeDownPushPane.Bounds = New Rectangle(0, newThumbBounds.Bottom, Width, m_ArrowDown.Y - newThumbBounds.Bottom)

        End Sub


        Dim raisingEvent As Boolean

        ''' <summary>
        ''' During a paint or another dispatch, this change raises no ValueChanged; only a delayed
        ''' full repaint is scheduled.
        ''' </summary>
        Protected Overridable Sub OnValueChanged(ByVal e As EventArgs)
            If Not m_Busy AndAlso Not raisingEvent Then
                raisingEvent = True
                Me.Invalidate(m_midElementBounds)
                RaiseEvent ValueChanged(Me, e)
                raisingEvent = False
            Else
                Me.RepaintTimer.Start()
            End If
        End Sub

        Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
            MyBase.OnSizeChanged(e)
            ' ResizeRedraw, set in the constructor, repaints after this layout.
            UpdateElementBounds()
        End Sub

        Private m_Busy As Boolean

        ''' <summary>
        ''' Paints the elements top to bottom; m_Busy turns a nested paint into a deferred repaint.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
            If Not m_Busy Then
                m_Busy = True
                m_ArrowUp.Paint(e)
                m_LargeUpPushPane.Paint(e)
                m_ThumbButton.Paint(e)
                m_LargeDownPushPane.Paint(e)
                m_ArrowDown.Paint(e)
                m_Busy = False
            Else
                RepaintTimer.Start()
            End If
        End Sub

        Dim m_ScrollerPushed As Boolean

        Protected Overrides Sub OnMouseDown(e As System.Windows.Forms.MouseEventArgs)
            ' The base call raises MouseDown, so the push panes' own handlers set Pushed before it
            ' is tested below.
            MyBase.OnMouseDown(e)
            m_MouseDownPos = e.Location
            m_DownValue = Value

            ' Only the first pressed element counts; if none is pressed, the press is treated as a
            ' thumb drag.
            If m_ArrowUp.State = VisualStyles.ScrollBarState.Pressed Then
                Value -= m_SmallChange
            ElseIf m_ArrowDown.State = VisualStyles.ScrollBarState.Pressed Then
                Value += m_SmallChange
            ElseIf m_LargeUpPushPane.Pushed Then
                Value -= m_LargeChange
            ElseIf m_LargeDownPushPane.Pushed Then
                Value += m_LargeChange
            Else
                m_ScrollerPushed = True
            End If

            ' Start repeat timer
            m_MouseDownTimer.Interval = 200
            ' Auto-repeat starts at 200 ms and speeds up in the Tick handler.
            m_MouseDownTimer.Start()
        End Sub

        Protected Overrides Sub OnMouseUp(e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseUp(e)

            ' Stop repeat timer
            m_MouseDownTimer.Stop()
            ' Ends any drag, so later mouse moves no longer start the drag timer.
            m_ScrollerPushed = False
        End Sub

        Dim mWorking As Boolean

        Protected Overrides Sub OnMouseMove(e As System.Windows.Forms.MouseEventArgs)
            ' mWorking drops nested move events while one is being handled.
            If mWorking Then Return
            mWorking = True
            MyBase.OnMouseMove(e)

            ' Moves only start the 20 ms timer, so rapid moves collapse into one Value update per
            ' tick; m_updateing blocks a start while a tick is running.
            If m_ScrollerPushed AndAlso Me.Capture AndAlso Not m_updateing Then
                UserInteractionTimer.Start()
            End If
            mWorking = False
        End Sub

        Public Sub New()
            Me.SetStyle(ControlStyles.Selectable, False)
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            Me.SetStyle(ControlStyles.UserPaint, True)
            Me.SetStyle(ControlStyles.ResizeRedraw, True)
            InitializeComponent()

            ' Elements are created after InitializeComponent and before Size is assigned, because
            ' the resize runs UpdateElementBounds, which uses all five.
            m_ArrowUp = New BxVisualElementScrollbarArrowUp(Me)
            m_ArrowDown = New BxVisualElementScrollbarArrowDown(Me)
            m_ThumbButton = New BxVisualElementScrollbarThumbButtonVertical(Me)
            ' Each pane subscribes to this control's mouse events in its own constructor.
            m_LargeUpPushPane = New BxVisualPushPane(Me)
            m_LargeDownPushPane = New BxVisualPushPane(Me)

            Me.Size = New Size(17, 200)
        End Sub

        Private Sub m_MouseDownTimer_Tick(sender As System.Object, e As System.EventArgs) Handles m_MouseDownTimer.Tick
            ' A drag does not auto-repeat.
            If m_ScrollerPushed Then Return
            If m_ArrowUp.State = VisualStyles.ScrollBarState.Pressed Then
                Value -= m_SmallChange
            ElseIf m_ArrowDown.State = VisualStyles.ScrollBarState.Pressed Then
                Value += m_SmallChange
            ElseIf m_LargeUpPushPane.Pushed Then
                Value -= m_LargeChange
            ElseIf m_LargeDownPushPane.Pushed Then
                Value += m_LargeChange
            End If
            ' Each tick shortens the interval by 20 ms, down to 50: 200, 180 … 60, 50.
            m_MouseDownTimer.Interval = Math.Max(m_MouseDownTimer.Interval - 20, 50)
        End Sub

        Private components As System.ComponentModel.IContainer
        Private m_DownValue As Long
        Friend WithEvents RepaintTimer As System.Windows.Forms.Timer
        Private WithEvents UserInteractionTimer As System.Windows.Forms.Timer

        'NOTE: The following procedure is required by the Component Designer
        'It can be modified using the Component Designer.  Do not modify it
        'using the code editor.
        Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
            Me.RepaintTimer = New System.Windows.Forms.Timer(Me.components)
            Me.UserInteractionTimer = New System.Windows.Forms.Timer(Me.components)
            Me.SuspendLayout()
            '
            'UserInteractionTimer
            '
            Me.UserInteractionTimer.Interval = 20
            Me.ResumeLayout(False)

        End Sub

        ''' <summary>
        ''' One-shot: it invalidates the whole control once and stops, so deferred requests within
        ''' one interval collapse into a single repaint.
        ''' </summary>
        Private Sub RepaintTimer_Tick(sender As System.Object, e As System.EventArgs) Handles RepaintTimer.Tick
            Me.Invalidate()
            RepaintTimer.Stop()
        End Sub

        ' Working - vars
        Dim myChangeDelayEnabled As Boolean

        Private Sub UserInteractionTimer_Tick(sender As System.Object, e As System.EventArgs) Handles UserInteractionTimer.Tick
            m_updateing = True
            Dim mPos As Point = Me.PointToClient(MousePosition)
            Dim offY = mPos.Y - m_MouseDownPos.Y
            Dim maxMovement As Long = m_midElementBounds.Height - m_ThumbButton.Height
            ' With a 166-pixel track and a 16-pixel thumb, maxMovement is 150; Maximum 100 and
            ' LargeChange 10 give a ratio of 0.6, so dragging 50 pixels down sets Value to the
            ' down value + 30 before clamping.
            Dim ratio As Double = CDbl(m_Maximum - m_LargeChange) / maxMovement
            Dim change As Long = CLng(offY * ratio)
            Value = m_DownValue + change
            ' Stops after one update; the next mouse move restarts the timer.
            UserInteractionTimer.Stop()
            m_updateing = False
        End Sub

        Dim m_updateing As Boolean

        ''' <summary>
        ''' The multiple-threading repaint has a bug. To unfreeze the Scrollbar, call this method.
        ''' </summary>
        Public Sub ForceInvalidate()
            ' Paints immediately through OnPaint instead of waiting for WM_PAINT; the m_Busy guard
            ' still applies.
            Using g As Graphics = Me.CreateGraphics
                OnPaint(New PaintEventArgs(g, Me.ClientRectangle))
            End Using
        End Sub

    End Class

    <ComVisible(True)> _
    Public Class BxVerticalScrollbarDesigner
        Inherits ControlDesigner
        Public Overrides ReadOnly Property SelectionRules() As SelectionRules
            Get
                ' Width cannot be dragged in the designer; only the top and bottom edges resize.
                Return SelectionRules.Moveable Or SelectionRules.Visible Or SelectionRules.TopSizeable Or SelectionRules.BottomSizeable
            End Get
        End Property
    End Class
End Namespace
