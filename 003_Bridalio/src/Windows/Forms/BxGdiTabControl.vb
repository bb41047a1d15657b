' Owner-draws a tab strip in which each tab has a close button and can be closed with a left
' click. OnPaint calls OnDrawItem once per tab, and OnDrawItem draws the background, border, text
' and close image using GetCloseButtonBounds. OnMouseMove records which tab's close box is under
' the cursor in myhotCloseButtonIndex. OnMouseUp reads that index, so a close only works after a
' move has marked a button as hot. Before removing the page, OnMouseUp raises BeforeClosingTab so
' a handler can veto the close.
Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> Public Class BxGdiTabControl
#Region "Felder des Objektes"
    ''' <summary>
    ''' Index of the tab whose close box is under the cursor, or -1 when none is; written by
    ''' OnMouseMove and read and reset by OnMouseUp.
    ''' </summary>
    Private myhotCloseButtonIndex As Int32 = -1
#End Region
#Region "Properties überschrieben"
    ''' <summary>
    ''' Padding and DrawMode are shadowed as Private so callers of this class cannot change the
    ''' values the constructor fixes for the custom drawing.
    ''' </summary>
    Private Shadows Property Padding() As Point
        Get
            Return MyBase.Padding
        End Get
        Set(ByVal Value As Point)
            MyBase.Padding = Value
        End Set
    End Property
    Private Shadows Property DrawMode() As TabDrawMode
        Get
            Return MyBase.DrawMode
        End Get
        Set(ByVal Value As TabDrawMode)
            MyBase.DrawMode = Value
        End Set
    End Property
#End Region
#Region "Konstruktor"
    ''' <summary>
    ''' UserPaint makes the OnPaint override below responsible for every tab, and the
    ''' double-buffering styles draw each frame off screen before it is shown.
    ''' </summary>
    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent() Aufruf hinzu.
        DrawMode = TabDrawMode.OwnerDrawFixed
        Padding = System.Drawing.Point.Empty
    End Sub
#End Region
#Region "> Gdi-Draw Functions"
    ''' <summary>
    ''' Places an 11×11 square 4 px inside the tab's right edge, centred vertically and lifted 1 px.
    ''' Example: for a tab rect X=0, Y=2, W=100, H=20, X = 100-11-4 = 85 and Y = 2+10-4-1 = 7.
    ''' </summary>
    Private Function GetCloseButtonBounds(ByVal index As Int32) As Rectangle
        Dim rect As Rectangle = Me.GetTabRect(index)
        rect.X = rect.Right - 11 - 4
        rect.Y = rect.Y + rect.Height \ 2 - 4 - 1
        rect.Width = 11
        rect.Height = 11
        Return rect
    End Function
    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        MyBase.OnDrawItem(e)
        Dim cTabText As Color = Color.LightGray
        Dim rect As Rectangle = e.Bounds
        ' The fill rect is stretched down (1 px when selected, 5 otherwise) and across to the full
        ' control width, but the clip set next limits painting to this tab's bounds.
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            rect.Height += 1
        Else
            rect.Height += 5
        End If
        rect.Width = Me.Width
        '... Filling
        e.Graphics.SetClip(e.Bounds)
        Using back As New SolidBrush(Color.FromArgb(253, 251, 249))
            e.Graphics.FillRectangle(back, rect)
        End Using
        '... Selected gradient
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            cTabText = Color.LightGray
            ' The selected tab gets a vertical fade from transparent at the top to white at the
            ' bottom, then a border on its left, top and right sides; bottom is left open.
            Using shine As New Drawing2D.LinearGradientBrush(e.Bounds, Color.Transparent, Color.White, Drawing2D.LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(shine, e.Bounds)
            End Using
            ' Right is one past the last pixel, so the right border is drawn at Right - 1 to stay
            ' inside the clip.
            Using penBorder As Pen = New Pen(Color.FromArgb(255, 150, 150, 150))
                e.Graphics.DrawLine(penBorder, e.Bounds.Left, e.Bounds.Bottom, e.Bounds.Left, e.Bounds.Top)    'links
                e.Graphics.DrawLine(penBorder, e.Bounds.Left, e.Bounds.Top, e.Bounds.Right, e.Bounds.Top)       'oben
                e.Graphics.DrawLine(penBorder, e.Bounds.Right - 1, e.Bounds.Bottom, e.Bounds.Right - 1, e.Bounds.Top)  'rechts
            End Using
        End If
        '... Trennlinie rechts
        rect = e.Bounds
        rect.Width -= 1
        ' cTabText is LightGray on both paths, so this pen draws the grey separator; it is
        ' recoloured to white for the left line.
        Using penBorder As Pen = New Pen(cTabText)
            Dim iRight As Int32 = e.Bounds.Right - 1
            Dim iLeft As Int32 = e.Bounds.Left
            Dim rectText As Rectangle = e.Bounds
            '.. TEXT
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                TextRenderer.DrawText(e.Graphics, TabPages(e.Index).Text, Font, rectText, Color.Black, Color.Transparent, TextFormatFlags.VerticalCenter)
            Else
                ' Unselected tabs get grey text, a grey line at the right edge and a white line at
                ' the left edge, running from y = 0 to the tab height.
                TextRenderer.DrawText(e.Graphics, TabPages(e.Index).Text, Font, rectText, Color.Gray, Color.Transparent, TextFormatFlags.VerticalCenter)
                '.. TRENNLINIE rechts (GRAY)
                e.Graphics.DrawLine(penBorder, iRight, 0, iRight, e.Bounds.Height)
                '.. TRENNLINIE links (WHITE)
                penBorder.Color = Color.White
                e.Graphics.DrawLine(penBorder, iLeft, 0, iLeft, e.Bounds.Height)
            End If
            '... Close Button Selected... Block
            Dim closeButtonRect As Rectangle = GetCloseButtonBounds(e.Index)
            ' The hover test uses the live cursor position converted to client coordinates. The
            ' box is grown 4 px on each side from 11×11 to 19×19 to fit the hot image.
            If closeButtonRect.Contains(Me.PointToClient(MousePosition)) Then
                closeButtonRect.Offset(-4, -4)
                closeButtonRect.Width += 8
                closeButtonRect.Height += 8
                Using img As Image = My.Resources.Close_Button_hot_19x19_32
                    e.Graphics.DrawImage(img, closeButtonRect)
                End Using
            Else
                ' When the box is not hovered, the image depends only on whether the tab is
                ' selected.
                If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                    Using img As Image = My.Resources.Close_Button_11x11_32
                        e.Graphics.DrawImage(img, closeButtonRect)
                    End Using
                Else
                    Using img As Image = My.Resources.Close_Button_inactive_11x11_32
                        e.Graphics.DrawImage(img, closeButtonRect)
                    End Using
                End If
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Fills the whole client area with the same off-white used for the tabs, so space beyond the
    ''' last tab matches them.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        '... Background
        Dim rect As Rectangle = Me.ClientRectangle
        Using back As New SolidBrush(Color.FromArgb(253, 251, 249))
            e.Graphics.FillRectangle(back, rect)
        End Using
    End Sub
    ''' <summary>
    ''' Builds a DrawItemEventArgs for each tab, marking only SelectedIndex as Selected, and calls
    ''' OnDrawItem directly on the shared Graphics.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        For index As Int32 = 0 To Me.TabPages.Count - 1
            Dim state As DrawItemState = DrawItemState.None
            If Me.SelectedIndex = index Then
                state = state Or DrawItemState.Selected
            End If
            ' Each OnDrawItem call replaces the clip with its own tab rect, so one tab's painting
            ' cannot spill into another.
            OnDrawItem(New DrawItemEventArgs(e.Graphics, Font, GetTabRect(index), index, state))
        Next index
    End Sub
#End Region
#Region "> Mouse Overriders"
    ''' <summary>
    ''' Takes the first tab whose close box contains the cursor as hot; the index stays -1 if none
    ''' does.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim previousValue As Int32 = myhotCloseButtonIndex
        myhotCloseButtonIndex = -1
        For i As Int32 = 0 To Me.TabPages.Count - 1
            Dim closeButtonRect As Rectangle = GetCloseButtonBounds(i)
            If closeButtonRect.Contains(e.Location) Then
                ' Inflating by 8 covers the 19×19 hot image drawn 4 px outside the box, so it
                ' repaints fully.
                closeButtonRect.Inflate(8, 8)
                myhotCloseButtonIndex = i
                Invalidate(closeButtonRect)
                Exit For
            End If
        Next i
        ' A full repaint when the hot index changes also returns the previously hot button to its
        ' normal image.
        If previousValue <> myhotCloseButtonIndex Then
            Invalidate()
        End If
        MyBase.OnMouseMove(e)
    End Sub
    ''' <summary>
    ''' Closes a tab only on a left-button release while a close box is hot, and only if no
    ''' BeforeClosingTab handler sets Cancel.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)
        If myhotCloseButtonIndex >= 0 AndAlso e.Button = MouseButtons.Left Then
            Dim ce As New System.ComponentModel.CancelEventArgs(False)
            RaiseEvent BeforeClosingTab(Me, ce)
            If Not ce.Cancel Then
                If myhotCloseButtonIndex >= 0 AndAlso Me.TabPages.Count > 0 AndAlso Me.TabPages.Count > myhotCloseButtonIndex Then
                    ' Example: with 3 tabs, closing index 1 leaves 2, and since 1 < 2 the former
                    ' third tab is selected; closing index 2 leaves selection to the TabControl.
                    Me.TabPages.RemoveAt(myhotCloseButtonIndex)
                    If myhotCloseButtonIndex < Me.TabPages.Count Then
                        If Me.TabPages.Count = 0 Then
                            Me.SelectedIndex = -1
                        Else
                            Me.SelectedIndex = myhotCloseButtonIndex
                        End If
                    End If
                    ' Reset so that a second click without a mouse move cannot close another tab.
                    myhotCloseButtonIndex = -1
                End If
            End If
        End If
    End Sub
#End Region
#Region "Events"
    ''' <summary>
    ''' Raised before a close with Cancel = False; setting Cancel to True keeps the tab.
    ''' </summary>
    Public Event BeforeClosingTab As System.ComponentModel.CancelEventHandler
#End Region
End Class
End Namespace
