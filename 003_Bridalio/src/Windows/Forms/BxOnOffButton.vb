' Draws a toggle switch that flips on each mouse release, tinting its face green when on and red
' when off and moving a knob to the right or left half. TurnedOn repaints and raises
' TunedOnChanged only when the value changes.
Imports System.ComponentModel
Imports System.Drawing

Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxOnOffButton

    Public Sub New()
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

#Region " Eigenschaften "

    Public Event TunedOnChanged As EventHandler

    Private myTurnedOnFlag As Boolean = True
    Public Property TurnedOn() As Boolean
        Get
            Return myTurnedOnFlag
        End Get
        Set(ByVal Value As Boolean)
            ' Assigning the current value does nothing: no repaint and no event.
            If Not myTurnedOnFlag = Value Then
                myTurnedOnFlag = Value
                Me.Invalidate()
                RaiseEvent TunedOnChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

#End Region

#Region " Paint "

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        System.Windows.Forms.ButtonRenderer.DrawButton(e.Graphics, Me.ClientRectangle, System.Windows.Forms.VisualStyles.PushButtonState.Normal)
        Dim myInnerRect As Rectangle = Me.ClientRectangle
        myInnerRect.Inflate(-2, -2)
        Dim mycolor As Color = Color.Red
        If Me.TurnedOn Then
            mycolor = Color.Green
        End If

        ' An alpha of 100 out of 255 lets the button face drawn first show through the tint.
        Using mybrush As New SolidBrush(Color.FromArgb(100, mycolor))
            e.Graphics.FillRectangle(mybrush, myInnerRect)
        End Using

        Dim myKnobRect As Rectangle = Me.ClientRectangle
        ' A 60-pixel-wide control gives an inner width of 56 and a knob width of 28, so the knob
        ' sits at X = 60 - 28 = 32 when on and at 0 when off.
        myKnobRect.Width = myInnerRect.Width \ 2
        If Me.TurnedOn Then
            myKnobRect.X = Me.Width - myKnobRect.Width
        End If
        System.Windows.Forms.ButtonRenderer.DrawButton(e.Graphics, myKnobRect, System.Windows.Forms.VisualStyles.PushButtonState.Normal)
    End Sub

#End Region

#Region " Mouse Events "

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' Any mouse button toggles the switch, because the pressed button is not checked.
        TurnedOn = Not TurnedOn

    End Sub


#End Region

End Class
End Namespace
