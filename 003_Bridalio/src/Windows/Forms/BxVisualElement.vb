Namespace Windows.Forms

    <System.Runtime.InteropServices.ComVisible(True)>
    Public MustInherit Class BxVisualElement

        ''' <summary>
        ''' Occurs when the Bx_Visual_Element.Bounds property changes e.g. the element is moved or resized.
        ''' </summary>
        Public Event BoundsChanged As System.EventHandler

        ''' <summary>
        ''' Occurs when the Bx_Visual_Element.Location property changes e.g. the element is moved.
        ''' </summary>
        Public Event LocationChanged As System.EventHandler

        ''' <summary>
        ''' Occurs when the Bx_Visual_Element.Size property changes e.g. the element is resized.
        ''' </summary>
        Public Event SizeChanged As System.EventHandler

        ''' <summary>
        ''' Calling if there is no Scrollbar - Theme on the system.
        ''' The overriding children classes draws skinless (without VisualStyleRenderers).
        ''' </summary>
        ''' <param name="e">Provides data for parent.Paint event</param>
        ''' <remarks>When overriding subclass and if there is no Theme on the system this method will be called.</remarks>
        Protected MustOverride Sub PaintWithoutVisualStyle(ByVal e As System.Windows.Forms.PaintEventArgs)

        ''' <summary>
        ''' Returns the parentControl, into which the BxVisualElement was drawn.
        ''' </summary>
        ''' <value>parentControl</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Parent() As System.Windows.Forms.Control
            Get
                ' The owner given to the constructor. It is assigned only there.
                Return m_ParentControl
            End Get
        End Property

        Private m_Bounds As Rectangle
        Private m_ParentControl As Control

        ''' <summary>
        ''' Gets or sets the Bounds of the visual element.
        ''' </summary>
        ''' <value>The bounds of the visual element.</value>
        ''' <returns>The bounds of the visual element.</returns>
        Public Property Bounds() As System.Drawing.Rectangle
            Get
                Return m_Bounds
            End Get
            Set(ByVal value As System.Drawing.Rectangle)
                ' Setting an equal rectangle raises no events.
                If m_Bounds <> value Then SetBoundsCore(value.X, value.Y, value.Width, value.Height, BoundsSpecified.All)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the size of the visual element.
        ''' </summary>
        ''' <value>The size of the visual element.</value>
        ''' <returns>The size of the visual element.</returns>
        Public Property Size() As System.Drawing.Size
            Get
                Return m_Bounds.Size
            End Get
            Set(ByVal value As Size)
                ' The 0, 0 arguments are ignored because BoundsSpecified.Size keeps the location.
                ' The same applies to the zero arguments of X, Y, Width and Height.
                If value <> m_Bounds.Size Then SetBoundsCore(0, 0, value.Width, value.Height, BoundsSpecified.Size)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the x-coordinate of the location of the visual element.
        ''' </summary>
        ''' <value>The x-coordinate of the visual element's location.</value>
        ''' <returns>The x-coordinate of the visual element's location.</returns>
        Public Property X() As Integer
            Get
                Return m_Bounds.X
            End Get
            Set(ByVal value As Integer)
                If m_Bounds.X <> value Then SetBoundsCore(value, 0, 0, 0, BoundsSpecified.X)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the y-coordinate of the location of the visual element.
        ''' </summary>
        ''' <value>The y-coordinate of the visual element's location.</value>
        ''' <returns>The y-coordinate of the visual element's location.</returns>
        Public Property Y() As Integer
            Get
                Return m_Bounds.Y
            End Get
            Set(ByVal value As Integer)
                If m_Bounds.Y <> value Then SetBoundsCore(0, value, 0, 0, BoundsSpecified.Y)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the width of the visual element.
        ''' </summary>
        ''' <value>The width of the visual element.</value>
        ''' <returns>The width of the visual element.</returns>
        Public Property Width() As Integer
            Get
                Return m_Bounds.Width
            End Get
            Set(ByVal value As Integer)
                If m_Bounds.Width <> value Then SetBoundsCore(0, 0, value, 0, BoundsSpecified.Width)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the height of the visual element.
        ''' </summary>
        ''' <value>The height of the visual element.</value>
        ''' <returns>The height of the visual element.</returns>
        Public Property Height() As Integer
            Get
                Return m_Bounds.Height
            End Get
            Set(ByVal value As Integer)
                If m_Bounds.Height <> value Then SetBoundsCore(0, 0, 0, value, BoundsSpecified.Height)
            End Set
        End Property

        Private Sub SetLocationCore(ByVal x As Integer, ByVal y As Integer)
            ' LocationChanged is raised only when X or Y actually differs.
            If x <> m_Bounds.X OrElse y <> m_Bounds.Y Then
                m_Bounds.X = x
                m_Bounds.Y = y
                OnLocationChanged(EventArgs.Empty)
            End If
        End Sub

        Private Sub SetSizeCore(ByVal width As Integer, ByVal height As Integer)
            ' SizeChanged is raised only when Width or Height actually differs.
            If width <> m_Bounds.Width OrElse height <> m_Bounds.Height Then
                m_Bounds.Height = height
                m_Bounds.Width = width
                OnSizeChanged(EventArgs.Empty)
            End If
        End Sub

        ''' <summary>
        ''' Sets the bounds of the visual element in the specified Bounds. 
        ''' </summary>
        ''' <param name="x">The x-coordinate of the visual element's location.</param>
        ''' <param name="y">The y-coordinate of the visual element's location.</param>
        ''' <param name="width">The width of the control.</param>
        ''' <param name="height">The height of the control.</param>
        ''' <param name="specified">A bitwise combination of the BoundsSpecified property values.</param>
        ''' <remarks></remarks>
        Protected Overridable Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
            If specified <> BoundsSpecified.None Then
                ' Only these exact BoundsSpecified values are applied. Combined flags, such as
                ' Location Or Width, leave the bounds unchanged.
                Select Case specified
                    Case BoundsSpecified.All
                        SetLocationCore(x, y)
                        SetSizeCore(width, height)
                    Case BoundsSpecified.Location
                        SetLocationCore(x, y)
                    Case BoundsSpecified.X
                        SetLocationCore(x, m_Bounds.Y)
                    Case BoundsSpecified.Y
                        SetLocationCore(m_Bounds.X, y)
                    Case BoundsSpecified.Size
                        SetSizeCore(width, height)
                    Case BoundsSpecified.Width
                        SetSizeCore(width, m_Bounds.Height)
                    Case BoundsSpecified.Height
                        SetSizeCore(m_Bounds.Width, height)
                End Select
                ' BoundsChanged always follows LocationChanged and SizeChanged. It is raised for
                ' any value other than None, even when nothing changed.
                OnBoundsChanged(EventArgs.Empty)
            End If
        End Sub

        ''' <summary>
        ''' Raises the BoundsChanged event.
        ''' </summary>
        ''' <param name="e">An EventArgs that contains the event data.</param>
        Protected Overridable Sub OnBoundsChanged(ByVal e As EventArgs)
            RaiseEvent BoundsChanged(Me, e)
        End Sub

        ''' <summary>
        ''' Raises the LocationChanged event.
        ''' </summary>
        ''' <param name="e">An EventArgs that contains the event data.</param>
        Protected Overridable Sub OnLocationChanged(ByVal e As EventArgs)
            RaiseEvent LocationChanged(Me, e)
        End Sub

        ''' <summary>
        ''' Raises the SizeChanged event.
        ''' </summary>
        ''' <param name="e">An EventArgs that contains the event data.</param>
        Protected Overridable Sub OnSizeChanged(ByVal e As EventArgs)
            RaiseEvent SizeChanged(Me, e)
        End Sub

        ''' <summary>
        ''' Paints the visual element by using the specified System.Windows.Forms.PaintEventsArgs.
        ''' </summary>
        ''' <param name="e">The System.Windows.Forms.PaintEventArgs that is associated with the Paint event.</param>
        ''' <remarks>This function will be overriden, if you build the Bx_Visual_Theme classes.</remarks>
        Protected Overridable Sub OnPaint(ByVal e As PaintEventArgs)

        End Sub

        Private isSupported As Boolean

        ''' <summary>
        ''' Elements are painted only through this method, using the owner's PaintEventArgs in owner
        ''' coordinates.
        ''' </summary>
        Public Sub Paint(ByVal e As System.Windows.Forms.PaintEventArgs)
            If isSupported Then
                OnPaint(e)
            Else
                PaintWithoutVisualStyle(e)
            End If
        End Sub


        ''' <summary>
        ''' Initializes a new instance of the Bx_Visual_Element class.
        ''' </summary>
        ''' <param name="owner">The System.Windows.Forms.Control to which the System.Windows.Forms.Scrollbar.Bx_Visual_Element belongs.</param>
        Public Sub New(ByVal owner As Control)
            ' The owner is required: subclasses invalidate it and attach handlers to its events.
            If owner Is Nothing Then
                Throw New ArgumentNullException("owner")
            End If
            m_ParentControl = owner
            ' Starts False, so Paint uses PaintWithoutVisualStyle until isSupported is set.
            isSupported = False
        End Sub
    End Class
End Namespace
