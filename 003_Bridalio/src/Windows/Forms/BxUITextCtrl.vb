' Interactive text drawn on an IBxUIHost surface rather than in a window of its own. It listens to
' the host's mouse events. A mouse move hit-tests the text, rotated back around its origin, and
' toggles HotLight in a BxUIState, whose StateChanged event reaches the OnDrawingStateChange hook.
' Paint measures the text so hit-testing knows its size, and text or font changes invalidate the
' whole host. Derived classes override the mouse-down and state hooks and call
' RaiseBeforeEditAndGetCancelResult before starting an edit.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Imports Bridalio.Shared.Utitilities
Imports System.Drawing.Drawing2D

Imports Bridalio.Localizer

Namespace Windows.Forms
 <System.Runtime.InteropServices.ComVisible(True)>
 Public Class BxUITextCtrl
  Inherits BxUIText
  Implements IBXUIControl


#Region "Events"
  ''' <summary>
  ''' Raised before an edit begins; a handler sets Cancel to stop the edit.
  ''' </summary>
  Public Event BeforeEdit As EventHandler(Of CancelEventArgs)
#End Region

#Region "Properties"

#Region "Host"
  ''' <summary>
  ''' WithEvents lets the Handles clauses below follow whichever host is assigned, including one set
  ''' later through Host.
  ''' </summary>
  Private WithEvents myHost As IBxUIHost

  Public Property Host As IBxUIHost Implements IBXUIControl.Host
   Get
    Return Me.myHost
   End Get
   Set(ByVal value As IBxUIHost)
    Me.myHost = value
   End Set
  End Property
#End Region

#Region "Style"

  ''' <summary>
  ''' Holds draw states such as HotLight; its StateChanged event drives OnDrawingStateChange.
  ''' </summary>
  Private WithEvents myState As BxUIState

#End Region

#End Region


#Region "Constructor"
  Public Sub New(ByVal aHost As IBxUIHost, ByVal aLayoutArea As Rectangle, ByVal aText As String)
   MyBase.New(aText, aLayoutArea)
   Me.myHost = aHost
   Me.myState = New BxUIState()
  End Sub

#End Region

  Public Overrides Function IsHit(ByVal aClientPoint As Point) As Boolean
   Dim p As Point = aClientPoint
   ' The point is rotated by the negative text angle around Origin so it can be tested against the
   ' unrotated rectangle. A point equal to Origin is skipped because GetAngle throws for a zero
   ' offset, and rotating it would not move it anyway.
   If Me.RotationAngle <> 0 AndAlso aClientPoint <> Me.Origin Then
    p = UIUtil.RotateLocation(Me.Origin, aClientPoint, -UIUtil.Deg2Rad(Me.RotationAngle))
   End If

   ' The size comes from the last Paint measurement; until the first Paint it is 0 by 0, and no
   ' point is a hit.
   Dim hitRect As New Rectangle(Bounds.X, Bounds.Y, CInt(myTextBounds.Width), CInt(myTextBounds.Height))

   Dim y As Integer
   Select Case Alignment
    Case ContentAlignment.TopCenter, ContentAlignment.TopLeft, ContentAlignment.TopRight
     y = Bounds.Y
    Case ContentAlignment.MiddleCenter, ContentAlignment.MiddleLeft, ContentAlignment.MiddleRight
     ' Example: Bounds at Y 20 with height 40 and text 10 high gives y = 20 + 20 - 5 = 35, which
     ' centers the hit area vertically.
     y = CInt(Bounds.Y + (Bounds.Height/2) - (hitRect.Height/2))
    Case ContentAlignment.BottomCenter, ContentAlignment.BottomLeft, ContentAlignment.BottomRight
     y = Bounds.Bottom - hitRect.Height
   End Select

   Dim x As Integer
   Select Case Alignment
    Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
     x = Bounds.X
    Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter
     ' Example: Bounds at X 10 with width 100 and text 30 wide gives x = 10 + 50 - 15 = 45.
     x = CInt(Bounds.X + ((Bounds.Width/2) - (hitRect.Width/2)))
    Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
     x = Bounds.Right - hitRect.Width
   End Select

   hitRect.Location = New Point(x, y)
   myhitRect = hitRect
   Return hitRect.Contains(p)
  End Function

  ''' <summary>
  ''' Empty hook wired to the host's MouseDown; because the method is Overridable, the Handles
  ''' clause runs a derived override.
  ''' </summary>
  Protected Overridable Sub OnHost_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles myHost.MouseDown

  End Sub

  ''' <summary>
  ''' Hot-tracking: HotLight is added while the pointer is over the text and removed otherwise.
  ''' </summary>
  Private Sub myHost_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles myHost.MouseMove
   If Me.IsHit(e.Location) Then
    myState.AddState(DrawItemState.HotLight)
   Else
    myState.RemoveState(DrawItemState.HotLight)
   End If
  End Sub

  Public Overrides Sub Paint(ByVal pe As System.Windows.Forms.PaintEventArgs)
   ' The text is measured wrapped to the width of Bounds, and IsHit relies on this size.
   myTextBounds = pe.Graphics.MeasureString(Me.myText, Me.myFont, Me.Bounds.Width)
   MyBase.Paint(pe)
  End Sub

  Private Sub myState_StateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myState.StateChanged
   Me.OnDrawingStateChange(myState)
  End Sub


#Region "Template methods"

  Protected Overridable Sub OnDrawingStateChange(ByVal state As BxUIState)

  End Sub

  ''' <summary>
  ''' Returns True when a handler canceled the edit; with no handlers the args keep False and
  ''' editing proceeds.
  ''' </summary>
  Protected Function RaiseBeforeEditAndGetCancelResult() As Boolean
   Dim e As CancelEventArgs = New CancelEventArgs(False)
   RaiseEvent BeforeEdit(Me, e)
   Return e.Cancel
  End Function

#End Region


#Region "Custom Events"
  Protected Overrides Sub OnTextChanged()
   MyBase.OnTextChanged()
   ' Because this object has no window, a text change repaints the whole host.
   Me.Invalidate()
  End Sub

  ''' <summary>
  ''' Does nothing while no host is attached.
  ''' </summary>
  Public Sub Invalidate()
   If Me.Host IsNot Nothing Then
    Me.Host.Invalidate()
   End If
  End Sub
  Private myTextBounds As SizeF
  Private myCounter As Int32

  ''' <summary>
  ''' A font change only repaints the host; the new text size is measured at the next Paint.
  ''' </summary>
  Protected Overrides Sub OnFontChanged()
   Me.Invalidate()
  End Sub
  Private myhitRect As Rectangle
#End Region
 End Class
End Namespace
