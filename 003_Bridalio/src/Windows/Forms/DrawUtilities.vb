' Holds three separate helpers for owner-drawn controls: a border drawer, a drop-target insertion
' line and a flag-based state holder. The insertion line listens to its owner control's Paint,
' DragLeave and MouseUp events. It keeps only a position and a length, and invalidates just the
' strips it leaves and enters so the next paint redraws it. The state holder stores BxState flags
' behind one property whose setter is the only place that raises ObjectStateChanged, and adding,
' removing and toggling all go through it.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Namespace Windows.Forms


    <ComVisible(True)> _
    Public Class DrawUtilities

        ''' <summary>
        ''' Draws each edge one pixel short at both ends so the corner pixels stay blank, which
        ''' gives softened corners. Right and Bottom are exclusive, hence the minus one. For bounds
        ''' 0,0,10,5 the top edge runs from x 1 to 8 at y 0, the right edge is x 9 from y 1 to 3,
        ''' and pixels such as (0,0) and (9,4) are skipped.
        ''' </summary>
        <DebuggerStepThrough()> _
        Public Shared Sub DrawRoundedRectangle(ByVal graphics As Graphics _
                                               , ByVal bounds As Rectangle _
                                               , ByVal color As Color)

            Using borderPen As New Pen(color)
                graphics.DrawLine(borderPen, bounds.Left + 1, bounds.Top, bounds.Right - 2, bounds.Top)
                graphics.DrawLine(borderPen, bounds.Left + 1, bounds.Bottom - 1, bounds.Right - 2, bounds.Bottom - 1)
                graphics.DrawLine(borderPen, bounds.Left, bounds.Top + 1, bounds.Left, bounds.Bottom - 2)
                graphics.DrawLine(borderPen, bounds.Right - 1, bounds.Top + 1, bounds.Right - 1, bounds.Bottom - 2)
            End Using
        End Sub

    End Class

    ''' <summary>Represent an insertion line to show the current drop-target</summary>
    <ComVisible(True)> _
    Public Class BxExplorerInsertionLine
        ' the position of the insertion line
        Private myPosition As Point

        ' The length of the insertion line
        Private myLength As Integer

        ' The BxControl object that contains the insertion line
        Private WithEvents myControl As Control

        Public Sub New(ByVal theOwner As Control)
            myControl = theOwner
        End Sub


        ' -- Public Methods ---------------------------------------------------

        Public Sub SetPosition(ByVal newPostition As Point, ByVal newLength As Integer)
            ' Calculate the bounds of the old line
            Dim oldBounds As New Rectangle(myPosition, New Size(myLength, 8))
            ' The line is covered by an 8-pixel-high strip centred on its y position.
            oldBounds.Offset(0, -4)

            'Set the new Line
            myPosition = newPostition
            myLength = newLength
            Dim newBounds As New Rectangle(myPosition, New Size(myLength, 8))
            newBounds.Offset(0, -4)

            ' Inwalidate the old line
            If oldBounds.Size <> Size.Empty Then myControl.Invalidate(oldBounds)

            ' Invalidate the new line
            If newBounds.Size <> Size.Empty Then myControl.Invalidate(newBounds)
        End Sub

        ' remove the insertion line
        Public Sub Remove()
            ' A zero length stops Paint from drawing, and invalidating the old strip erases the
            ' line.
            SetPosition(0, 0, 0)
        End Sub

        ' Overloads
        Public Sub SetPosition(ByVal newX As Integer, ByVal newY As Integer, ByVal newLength As Integer)
            SetPosition(New Point(newX, newY), newLength)
        End Sub


        ' -- Events Handlers --------------------------------------------------

        Private Sub myControl_DragLeave(ByVal sender As Object, ByVal e As EventArgs) Handles myControl.DragLeave
            ' The line is cleared when a drag leaves the owner or the mouse is released over it.
            Me.Remove()
        End Sub

        ' Handles the MouseUp event of the parent control to remove the inserttion line
        Private Sub myControl_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles myControl.MouseUp
            Me.Remove()
        End Sub

        ' Handles the Paint event of the ContolE
        Private Sub myControl_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles myControl.Paint
            ' The line is redrawn at the stored position on every repaint of the owner, so it
            ' stays until Remove.
            If myLength <> 0 Then VistaRenderer.GetRenderer().PaintExplorerInsertionLine(e, myPosition, myLength)
        End Sub
    End Class



    <ComVisible(True)>
    Public Class BxObjectState : Inherits Component


        Public Event ObjectStateChanged As EventHandler

        ' Supports changing of the state
        Private myState As BxState = BxState.Normal

        ' Retrieves a string representation of a specific state
        Public Shared Function getReadableState(ByVal aState As BxState) As String
            ' None gives "Normal". Otherwise each set flag adds its name plus a space, so Hot with
            ' Pressed gives "Hot Pressed " with a trailing space, and a value holding none of
            ' these six flags gives an empty string.
            Dim result As String = ""
            If (aState = BxState.None) Then
                result = "Normal"
            Else
                If (aState And BxState.Disabled) = BxState.Disabled Then result += "Disabled "
                If (aState And BxState.Focused) = BxState.Focused Then result += "Focused "
                If (aState And BxState.Hot) = BxState.Hot Then result += "Hot "
                If (aState And BxState.Inactive) = BxState.Inactive Then result += "Inactive "
                If (aState And BxState.Pressed) = BxState.Pressed Then result += "Pressed "
                If (aState And BxState.Selected) = BxState.Selected Then result += "Selected "
            End If
            Return result
        End Function


        <DefaultValue(GetType(BxState), "Normal")> _
        Public Property Value() As BxState
            Get
                Return Me.myState
            End Get
            Set(ByVal value As BxState)
                ' The event fires only on a real change, so adding a flag that is already set or
                ' removing an absent one raises nothing.
                If (Me.myState <> value) Then
                    myState = value

                    RaiseEvent ObjectStateChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property

        ' Overloads
        Public Sub AddState(ByVal aState As BxState)
            Me.Value = (Me.Value Or aState)
        End Sub

        Public Sub RemoveState(ByVal aState As BxState)
            Me.Value = (Me.Value And (Not aState))
        End Sub


        ' -- Static methods ---------------------------------------------------

        Public Function IsSet(ByVal aState As BxState) As Boolean
            Return IsSet(Me.Value, aState)
        End Function

        Public Function Contains(ByVal aState As BxState) As Boolean
            Return Contains(Me.Value, aState)
        End Function


        ''' <summary>
        ''' XOR flips each given flag: toggling Hot on Hot|Pressed leaves only Pressed.
        ''' </summary>
        Public Sub Toggle(ByVal aState As BxState)
            Me.Value = (Me.Value Xor aState)
        End Sub

        ''' <summary>
        ''' Returns True when any flag is shared or when both values are equal, which covers
        ''' comparing zero with zero. Testing Hot|Pressed against Hot|Selected returns True here,
        ''' while IsSet returns False.
        ''' </summary>
        Public Shared Function Contains(ByVal testState As BxState, ByVal stateValue As BxState) As Boolean
            If (testState = stateValue) Then : Return True
            Else : Return ((testState And stateValue) <> 0)
            End If
        End Function

        ''' <summary>
        ''' Returns True only when every flag of stateValue is present, so a zero stateValue always
        ''' passes.
        ''' </summary>
        Public Shared Function IsSet(ByVal testState As BxState, ByVal stateValue As BxState) As Boolean
            Return (testState And stateValue) = stateValue
        End Function

    End Class

End Namespace
