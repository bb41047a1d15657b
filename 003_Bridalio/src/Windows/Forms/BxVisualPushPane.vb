Namespace Windows.Forms
    <System.Runtime.InteropServices.ComVisible(True)>
    Public Class BxVisualPushPane
        Inherits BxVisualElement

        ''' <summary>
        ''' Occurs when the Bx_Visual_PushPane.Pushed property value changes.
        ''' </summary>
        Public Event PushedChanged As System.EventHandler

        Private m_Pushed As Boolean

        ''' <summary>
        ''' Gets a value which indicates whether the element is on push down state or up state.
        ''' </summary>
        ''' <value></value>
        ''' <returns>If the element is pushed Down true, else false.</returns>
        Public Property Pushed() As Boolean
            Get
                Return Me.m_Pushed
            End Get
            Set(ByVal Value As Boolean)
                If Value = Me.m_Pushed Then Return
                Me.m_Pushed = Value

                ' The ButtonState mirror is updated before PushedChanged is raised, so handlers
                ' see it in step.
                Me.m_StateForControlPaint = CType(IIf(Me.m_Pushed, System.Windows.Forms.ButtonState.Pushed, System.Windows.Forms.ButtonState.Normal), System.Windows.Forms.ButtonState)
                Me.OnPushedChanged(System.EventArgs.Empty)
            End Set
        End Property

        Private Sub MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

            ' The handlers hang on the owner's mouse events, so e.Location is in owner
            ' coordinates, the same space as Bounds.
            If Me.Bounds.Contains(e.Location) Then
                Me.Pushed = True
            End If
        End Sub

        Private Sub MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            ' Release does not depend on position. Leaving the owner also ends a held page step.
            Me.Pushed = False
        End Sub

        Private Sub MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
            Me.Pushed = False
        End Sub

        ''' <summary>
        ''' Called if the Bx_Visual_PushPane.Pushed property value changes and raises the Bx_Visual_PushPane.PushedChanged event.
        ''' </summary>
        ''' <param name="e">An System.EventArgs that contains the event data.</param>
        ''' <remarks></remarks>
        Protected Sub OnPushedChanged(ByVal e As EventArgs)
            RaiseEvent PushedChanged(Me, e)
            If Me.m_Pushed Then
                Me.m_Backcolor = SystemColors.ControlDarkDark
            Else
                Me.m_Backcolor = SystemColors.Control
            End If
            ' Redraws only this pane's area of the owner.
            MyBase.Parent.Invalidate(Me.Bounds)
        End Sub

        Dim m_StateForControlPaint As System.Windows.Forms.ButtonState = ButtonState.Normal
        Dim m_Backcolor As Color = SystemColors.Control

        ''' <summary>
        ''' Initializes a new instance of the Bx_Visual_Element class.
        ''' </summary>
        ''' <param name="owner">The System.Windows.Forms.Control to which the System.Windows.Forms.Scrollbar.Bx_Visual_PushPane belongs.</param>
        Public Sub New(ByVal owner As Control)
            MyBase.New(owner)

            ' Every pane hears every click on the owner and decides by hit-testing its own Bounds.
            AddHandler owner.MouseDown, AddressOf MouseDown
            AddHandler owner.MouseUp, AddressOf MouseUp
            AddHandler owner.MouseLeave, AddressOf MouseLeave
        End Sub

        Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
            Using brush As New SolidBrush(Me.m_Backcolor)
                e.Graphics.FillRectangle(brush, Me.Bounds)
            End Using
        End Sub

        Protected Overrides Sub PaintWithoutVisualStyle(ByVal e As System.Windows.Forms.PaintEventArgs)
            ' The pane next to a thumb at either end has zero height. LinearGradientBrush throws
            ' on an empty rectangle.
            If Me.Bounds.Width <= 0 OrElse Me.Bounds.Height <= 0 Then
                Exit Sub
            End If

            ' Wenn gedrückt...
            If Me.Pushed Then
                ' ... zeichne leichten Farbverlauf...
                Using br As New System.Drawing.Drawing2D.LinearGradientBrush(Me.Bounds, Color.FromArgb(229, 222, 207), Color.FromArgb(225, 215, 195), 0.0F)
                    Bridalio.Shared.Drawing.BxDrawingTool.FillRoundedRectangle(e.Graphics, Me.Bounds, br, 4)
                End Using

            Else
                ' ... zeichne flächig.
                Using br As New SolidBrush(Color.FromArgb(246, 243, 237))
                    e.Graphics.FillRectangle(br, Me.Bounds)
                End Using
            End If

            ' Semi-transparent border (alpha 100). The right line uses Right - 1 so it stays
            ' inside Bounds.
            Using pn As New Pen(Color.FromArgb(100, 191, 182, 163))
                ' Fülle Linke Grenze...
                e.Graphics.DrawLine(pn, Me.Bounds.X, Me.Bounds.Y, Me.Bounds.X, Me.Bounds.Bottom)


                ' .. und fülle rechte Grenze mit halbtransparentem ControlColor.
                e.Graphics.DrawLine(pn, Me.Bounds.Right - 1, Me.Bounds.Y, Me.Bounds.Right - 1, Me.Bounds.Bottom)
            End Using
        End Sub
    End Class
End Namespace
