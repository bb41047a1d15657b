' Hosts a collection of drawn UI elements on a scrollable control, painting them and passing mouse
' input to them in UI coordinates. These differ from client coordinates by the scroll offset. The
' mouse overrides convert each event's location and raise the host's interface events, and child
' controls added for elements are placed by the opposite conversion. A cursor stack lets elements
' set a temporary cursor and later restore the previous one.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Namespace Windows.Forms
<ComVisible(True)> _
Public Class BXUIComposer
    Implements IBxUIHost

    Private myUIElements As New BxUIElementCollection(Me)
    Public ReadOnly Property UIElements() As BxUIElementCollection
        Get
            Return myUIElements
        End Get
    End Property

    ''' <summary>
    ''' The transform shifts drawing by the scroll position, so elements drawn at UI coordinates
    ''' appear where the view is scrolled.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
        myUIElements.Paint(e)
    End Sub

    ''' <summary>
    ''' The control's location arrives in UI coordinates and is converted to client coordinates
    ''' before the control is parented.
    ''' </summary>
    Public Sub AddControl(ByVal aControl As Control) Implements IBxUIHost.AddControl
        aControl.Location = UILocation2ClientLocation(aControl.Location)
        aControl.Parent = Me
        Controls.Add(aControl)
    End Sub

    Public Sub RemoveControl(ByVal aControl As Control) Implements IBxUIHost.RemoveControl
        Controls.Remove(aControl)

    End Sub

    Private Sub InvalidateHost() Implements IBxUIHost.Invalidate
        MyBase.Invalidate()
    End Sub
    Public Overloads Sub Invalidate(ByVal aClip As Rectangle) Implements IBxUIHost.Invalidate
        MyBase.Invalidate(aClip)
    End Sub
    Public Overloads Sub Invalidate1(ByVal aClip As Region)
        MyBase.Invalidate(aClip)
    End Sub
    Private Sub InvalidateRegion(ByVal aClip As Region) Implements IBxUIHost.Invalidate
        Me.Invalidate1(aClip)
    End Sub


    ''' <summary>
    ''' Holds the cursors replaced by SetCursor; each SetCursor should be matched by one
    ''' RestoreCursor.
    ''' </summary>
    Private myCursorStack As New Stack(Of Cursor)

    Public Sub SetCursor(ByVal newCursor As Cursor) Implements IBxUIHost.SetCursor
        myCursorStack.Push(Me.Cursor)
        Me.Cursor = newCursor
    End Sub

    ''' <summary>
    ''' With the stack empty, the default cursor is used.
    ''' </summary>
    Public Sub RestoreCursor() Implements IBxUIHost.RestoreCursor
        If myCursorStack.Count > 0 Then
            Me.Cursor = myCursorStack.Pop()
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub


    ''' <summary>
    ''' AutoScrollPosition is zero or negative when scrolled, so subtracting it adds the scroll
    ''' distance. Scrolled down 100 pixels, client point (10, 20) becomes UI point (10, 120).
    ''' </summary>
    Public Function ClientLocation2UILocation(ByVal aLocation As Point) As Point
        Dim newLocation As Point = aLocation
        newLocation.Offset(-AutoScrollPosition.X, -AutoScrollPosition.Y)
        Return newLocation

    End Function

    Public Function UILocation2ClientLocation(ByVal aLocation As Point) As Point
        Dim newLocation As Point = aLocation
        newLocation.Offset(AutoScrollPosition.X, AutoScrollPosition.Y)
        Return newLocation
    End Function

    ''' <summary>
    ''' Only the location changes; button, clicks and delta are copied.
    ''' </summary>
    Private Function CreateUIElementMouseEventArgs(ByVal hostMouseEvent As MouseEventArgs) As MouseEventArgs
        Dim UIMouseEventLocation As Point = ClientLocation2UILocation(hostMouseEvent.Location)
        Return New MouseEventArgs(hostMouseEvent.Button, hostMouseEvent.Clicks, UIMouseEventLocation.X, UIMouseEventLocation.Y, hostMouseEvent.Delta)
    End Function

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)
        RaiseEvent UIMouseMove(Me, CreateUIElementMouseEventArgs(e))
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)
        RaiseEvent UIMouseDown(Me, CreateUIElementMouseEventArgs(e))
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)
        RaiseEvent UIMouseUp(Me, CreateUIElementMouseEventArgs(e))
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseClick(e)
        RaiseEvent UIMouseClick(Me, CreateUIElementMouseEventArgs(e))
    End Sub

    ''' <summary>
    ''' Double buffering, with all painting done in WM_PAINT and by the control itself, lets OnPaint
    ''' draw everything; ResizeRedraw repaints the control on resize.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.Selectable, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        Call Me.InitializeComponent()

    End Sub

    ''' <summary>
    ''' Returns every element whose IsHit is true at the point, in collection order, or an empty
    ''' list if none is hit.
    ''' </summary>
    Public Function HitTest(ByVal aclientLocation As Point) As IList(Of IBxUIELement)
        Dim uiLocation As Point = ClientLocation2UILocation(aclientLocation)
        Dim result As New List(Of IBxUIELement)
        For Each element As IBxUIELement In UIElements
            If element.IsHit(uiLocation) Then
                result.Add(element)
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Number of child controls; the BGA chip suspends hover highlighting while this is above zero.
    ''' </summary>
    Public ReadOnly Property ControlCount() As Integer Implements IBxUIHost.ControlCount
        Get
            Return Controls.Count
        End Get
    End Property

    ''' <summary>
    ''' No base call is made, so the base handling of wheel input does not run.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub


#Region "IBxUIHost implementation"


    ''' <summary>
    ''' Private events that implement the interface's mouse events, raised by the mouse overrides
    ''' with UI coordinates.
    ''' </summary>
    Private Event UIMouseClick As System.Windows.Forms.MouseEventHandler Implements IBxUIHost.MouseClick
    Private Event UIMouseDown As System.Windows.Forms.MouseEventHandler Implements IBxUIHost.MouseDown
    Private Event UIMouseMove As System.Windows.Forms.MouseEventHandler Implements IBxUIHost.MouseMove
    Private Event UIMouseUp As System.Windows.Forms.MouseEventHandler Implements IBxUIHost.MouseUp

#End Region

End Class
End Namespace
