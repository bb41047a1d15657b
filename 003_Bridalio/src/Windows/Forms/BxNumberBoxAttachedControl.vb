' A popup form sits below a BxNumberBox and shows a trackbar together with the current value in
' the two bases the number box is not showing. OnShown places the popup under the box and
' subscribes to its top-level window's LocationChanged, so the popup follows when that window
' moves. DetachTopLevel removes that subscription when the form closes, is disposed or is given a
' different number box. Moving the trackbar writes its value back to the number box, and the
' Escape key is consumed.
Namespace Windows.Forms
Public Class BxNumberboxAttachedControl


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' Trackbar that never shows focus or keyboard cues, so no focus rectangle appears inside the
    ''' popup.
    ''' </summary>
    Public Class BxNumberTrackbar
        Inherits System.Windows.Forms.TrackBar


        Protected Overrides ReadOnly Property ShowFocusCues() As Boolean
            Get
                Return False
            End Get
        End Property

        Protected Overrides ReadOnly Property ShowKeyboardCues() As Boolean
            Get
                Return False
            End Get
        End Property

    End Class

    Public Property Maximum() As Integer
        Get
            Return ValueTrackBar.Maximum
        End Get
        Set(ByVal value As Integer)
            ValueTrackBar.Maximum = value

        End Set
    End Property

    ''' <summary>
    ''' The value is kept in an Integer trackbar, so values outside Integer range or outside
    ''' Minimum..Maximum throw when set.
    ''' </summary>
    Public Property Value() As Long
        Get
            Return ValueTrackBar.Value
        End Get
        Set(ByVal value As Long)
            ValueTrackBar.Value = CInt(value)
            If myNumberbox IsNot Nothing Then
                ' The labels show the two bases the number box is not using; for Decimal and 255
                ' they read "BIN" with the binary string and "HEX: FF".
                Select Case myNumberbox.CurrentBase
                    Case BxAllowedNumberBase.Binary
                        Label1.Text = String.Format("DEC: {0:n0}", value)
                        Label2.Text = String.Format("HEX: {0:X}", value)
                    Case BxAllowedNumberBase.Decimal
                        ' CULng throws for a negative value, so only non-negative values can be
                        ' formatted here.
                        Label1.Text = String.Format("BIN: {0}", [Shared].Formating.ToBinaryString(CULng(value)))
                        Label2.Text = String.Format("HEX: {0:X}", value)
                    Case BxAllowedNumberBase.Hexadecimal
                        Label1.Text = String.Format("BIN: {0}", [Shared].Formating.ToBinaryString(CULng(value)))
                        Label2.Text = String.Format("DEC: {0:n0}", value)
                End Select
            End If
        End Set
    End Property

    Private Sub SubTopLevelControlChangedLocation(ByVal sender As Object, ByVal e As EventArgs)
        ' The box's top-left corner in screen coordinates plus its height puts the popup just
        ' below it; a box at (100,200) that is 20 high gives (100,220).
        Dim myPoint = myNumberbox.PointToScreen(Point.Empty)
        myPoint.Y += myNumberbox.Height
        Location = myPoint

    End Sub


    Private myNumberbox As BxNumberBox
    Private myTopLevel As Control

    ''' <summary>
    ''' Unsubscribes from the remembered top-level window, so that window no longer calls into this
    ''' popup after it closes.
    ''' </summary>
    Private Sub DetachTopLevel()
        If myTopLevel IsNot Nothing Then
            RemoveHandler myTopLevel.LocationChanged, AddressOf SubTopLevelControlChangedLocation
            myTopLevel = Nothing
        End If
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As System.Windows.Forms.FormClosedEventArgs)
        DetachTopLevel()
        MyBase.OnFormClosed(e)
    End Sub

    Private Sub BxNumberboxAttachedControl_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        DetachTopLevel()
    End Sub

    Public Property NumberBox() As BxNumberBox
        Get
            Return myNumberbox
        End Get
        Set(ByVal value As BxNumberBox)
            ' A different box drops the old window subscription; the new one is subscribed at the
            ' next OnShown.
            If myNumberbox IsNot value Then
                DetachTopLevel()
                myNumberbox = value
            End If

        End Set
    End Property

    Private Sub ValueTrackBar_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles ValueTrackBar.Scroll
        ' Assumes NumberBox has been set, because a scroll pushes the value straight to it.
        myNumberbox.Value = CULng(ValueTrackBar.Value)
    End Sub

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
        If (myNumberbox IsNot Nothing) AndAlso (myNumberbox.TopLevelControl IsNot Nothing) Then
            Dim myPoint = myNumberbox.PointToScreen(Point.Empty)
            myPoint.Y += myNumberbox.Height
            Location = myPoint

            ' Detaching first means showing the popup again does not subscribe the same handler
            ' twice.
            DetachTopLevel()
            myTopLevel = myNumberbox.TopLevelControl
            AddHandler myTopLevel.LocationChanged, _
                        AddressOf SubTopLevelControlChangedLocation

        End If
    End Sub

    ''' <summary>
    ''' Draws the left, bottom and right edges but no top edge, so the popup appears joined to the
    ''' box above it.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(e)
        e.Graphics.DrawLine(SystemPens.ActiveBorder, 0, 0, 0, Height - 2)

        e.Graphics.DrawLine(SystemPens.ActiveBorder, 1, Height - 1, Width - 2, Height - 1)

        e.Graphics.DrawLine(SystemPens.ActiveBorder, Width - 2, Height - 2, Width - 2, 0)


    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Returning True marks Escape as handled, so no other processing happens for it.
        If keyData = System.Windows.Forms.Keys.Escape Then
            Return True
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function

End Class
End Namespace
