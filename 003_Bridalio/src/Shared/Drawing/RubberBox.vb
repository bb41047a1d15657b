' Draws two kinds of temporary screen feedback, an insertion bar and a dashed selection frame,
' with ControlPaint's reversible drawing. That drawing inverts screen pixels, so drawing the same
' shape a second time restores what was there. Both classes track whether their shape is currently
' on screen and never draw it twice in a row, because a second draw would erase it. Changing
' Bounds while the shape is visible erases it at the old bounds and redraws it at the new ones.
' Coordinates are screen coordinates, as the ControlPaint reversible methods expect.
Namespace [Shared].Drawing

    ''' <summary>
    ''' Repräsentation eines Einfügebalkens
    ''' </summary>
    Public Class InsertLine

        ''' <summary>
        ''' True while the bar is drawn on screen; every draw and erase has to keep it in step, or
        ''' the next reversible draw would add a stray shape instead of removing one.
        ''' </summary>
        Private mVisible As Boolean = False
        Private mCancel As Boolean = False

        Private mBounds As Rectangle
        Public Property Bounds() As Rectangle

            Get
                Return mBounds
            End Get
            Set(ByVal value As Rectangle)
                If value = mBounds Then
                    ' value hasn't changed
                    Exit Property
                End If

                ' new value is different -> redraw
                Dim mvSaved As Boolean = mVisible
                ' The old bar has to be erased while mBounds still holds the old rectangle,
                ' because erasing means redrawing exactly the same pixels.
                If mVisible Then
                    RemoveRubberBox()
                End If

                mBounds = value
                If mvSaved Then
                    DrawRubberbox()
                End If
            End Set
        End Property

        Public Property Visible() As Boolean

            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)

                ' manage intelligently
                ' don't update  when not necessary
                If mVisible <> value Then

                    ' Only a real change reaches this point, so the current state decides the
                    ' action: visible means erase, hidden means draw.
                    If mVisible Then
                        RemoveRubberBox()
                    Else
                        DrawRubberbox()
                    End If
                End If
            End Set
        End Property

        Private Sub DrawRubberbox()
            mVisible = True
            DrawFrame()
        End Sub

        ''' <summary>
        ''' Drawing is skipped when nothing is shown, so calling this twice doesn't leave an
        ''' inverted bar behind.
        ''' </summary>
        Private Sub RemoveRubberBox()
            If mVisible Then
                DrawFrame()
            End If

            mVisible = False
        End Sub

        ''' <summary>
        ''' Draws a horizontal line along the top edge of mBounds, with short end marks that widen
        ''' toward the line, two rows above it and two rows below it at each end; a second call with
        ''' the same bounds restores the screen.
        ''' </summary>
        Private Sub DrawFrame()
            ' top border
            ControlPaint.DrawReversibleLine(New Point(Me.mBounds.X, Me.mBounds.Y - 2), New Point(Me.mBounds.X + 1, Me.mBounds.Y - 2), Color.White)
            ControlPaint.DrawReversibleLine(New Point(Me.mBounds.X, Me.mBounds.Y - 1), New Point(Me.mBounds.X + 2, Me.mBounds.Y - 1), Color.White)
            ControlPaint.DrawReversibleLine(New Point(Me.mBounds.Right - 1, Me.mBounds.Y - 2), New Point(Me.mBounds.Right, Me.mBounds.Y - 2), Color.White)
            ControlPaint.DrawReversibleLine(New Point(Me.mBounds.Right - 2, Me.mBounds.Y - 1), New Point(Me.mBounds.Right, Me.mBounds.Y - 1), Color.White)
            ControlPaint.DrawReversibleLine(Me.mBounds.Location, New Point(Me.mBounds.Right, Me.mBounds.Y), Color.White)

            ' Bottom border
            ControlPaint.DrawReversibleLine(New Point(Me.mBounds.X, Me.mBounds.Y + 2), New Point(Me.mBounds.X + 1, Me.mBounds.Y + 2), Color.White)
            ControlPaint.DrawReversibleLine(New Point(Me.mBounds.X, Me.mBounds.Y + 1), New Point(Me.mBounds.X + 2, Me.mBounds.Y + 1), Color.White)
            ControlPaint.DrawReversibleLine(New Point(Me.mBounds.Right - 1, Me.mBounds.Y + 2), New Point(Me.mBounds.Right, Me.mBounds.Y + 2), Color.White)
            ControlPaint.DrawReversibleLine(New Point(Me.mBounds.Right - 2, Me.mBounds.Y + 1), New Point(Me.mBounds.Right, Me.mBounds.Y + 1), Color.White)

        End Sub

    End Class

    ''' <summary>
    ''' Repräsentation eines Rubberbox-Objektes
    ''' </summary>
    Public Class RubberBox
        Private mVisible As Boolean = False
        Private mCancel As Boolean = False

        Private mBounds As Rectangle
        Public Property Bounds() As Rectangle

            Get
                Return mBounds
            End Get
            Set(ByVal value As Rectangle)
                ' An unchanged rectangle returns early and skips erasing and redrawing the same
                ' pixels.
                If value = mBounds Then
                    ' value hasn't changed
                    Exit Property
                End If

                ' new value is different -> redraw
                Dim mvSaved As Boolean = mVisible
                ' The dashed frame is erased at its old rectangle before mBounds changes, then
                ' redrawn at the new one only if it was visible before.
                If mVisible Then
                    RemoveRubberBox()
                End If

                mBounds = value
                If mvSaved Then
                    DrawRubberbox()
                End If
            End Set
        End Property

        Public Property Visible() As Boolean

            Get
                Return mVisible
            End Get
            Set(ByVal value As Boolean)

                ' manage intelligently
                ' don't update  when not necessary
                If mVisible <> value Then

                    If mVisible Then
                        RemoveRubberBox()
                    Else
                        DrawRubberbox()
                    End If
                End If
            End Set
        End Property


        ''' <summary>
        ''' The flag is set before drawing so that it records the dashed frame as being on screen.
        ''' </summary>
        Private Sub DrawRubberbox()
            mVisible = True
            ControlPaint.DrawReversibleFrame(mBounds, Color.White, FrameStyle.Dashed)
        End Sub

        Private Sub RemoveRubberBox()
            ' remove former try
            If mVisible Then
                ' currently we have a ghosted try visible
                ' need to remove it
                ControlPaint.DrawReversibleFrame(mBounds, Color.White, FrameStyle.Dashed)
                ' a Visible shape will be erased after it gets hidden
            End If

            mVisible = False
        End Sub

    End Class

End Namespace
