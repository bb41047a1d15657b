' Base types for everything placed on the fast grid. FastGridElement holds the owning grid and
' tells subclasses when that grid changes. FastGridElementWithBounds adds a rectangle whose
' setters report real changes through OnBoundsChanged. Assembly code passes mouse events through
' the Friend Notify methods to protected overridable handlers, and the parameterless Draw asks the
' grid to repaint the element's area.
Imports System.Runtime.InteropServices

Namespace Windows.Forms

    <ComVisible(True)> _
    Public Class FastGridElement

        Private WithEvents mGridReference As FastGrid
        <System.ComponentModel.Browsable(False)> _
        Public Property Grid() As FastGrid
            <System.Diagnostics.DebuggerStepThrough()> _
            Get
                Return mGridReference
            End Get
            Friend Set(ByVal value As FastGrid)
                If Not mGridReference Is value Then
                    mGridReference = value
                    OnGridChanged()
                End If
            End Set
        End Property

        Protected Overridable Sub OnGridChanged()

        End Sub


        Public Overridable Sub Draw(ByVal context As RenderingContext, ByVal clip As Rectangle, ByVal translation As Point)

        End Sub


        Public Overridable Sub Draw()

        End Sub

    End Class

    <ComVisible(True)> _
    Public MustInherit Class FastGridElementWithBounds

        Inherits FastGridElement

        ''' <summary>
        ''' Friend, so code in the assembly can write the rectangle directly; such writes skip
        ''' OnBoundsChanged.
        ''' </summary>
        Friend _bounds As Rectangle

        Public Property Bounds() As Rectangle
            Get
                Return _bounds
            End Get
            Set(ByVal value As Rectangle)
                ' Every setter here compares first, so OnBoundsChanged runs only when a value
                ' really changes.
                If Not value = _bounds Then
                    _bounds = value
                    OnBoundsChanged()
                End If
            End Set
        End Property

        Public Property X() As Integer
            Get
                Return _bounds.X
            End Get
            Set(ByVal value As Integer)
                If Not value = _bounds.X Then
                    _bounds.X = value
                    OnBoundsChanged()
                End If
            End Set
        End Property

        Public Property Y() As Integer
            Get
                Return _bounds.Y
            End Get
            Set(ByVal value As Integer)
                If _bounds.Y <> value Then
                    _bounds.Y = value
                    OnBoundsChanged()
                End If
            End Set
        End Property

        Public ReadOnly Property Location() As Point
            Get
                Return _bounds.Location
            End Get
        End Property

        Public Property Height() As Integer
            Get
                Return _bounds.Height
            End Get
            Set(ByVal value As Integer)
                If _bounds.Height <> value Then
                    _bounds.Height = value
                    OnBoundsChanged()
                End If
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return _bounds.Width
            End Get
            Set(ByVal value As Integer)
                If _bounds.Width <> value Then
                    _bounds.Width = value
                    OnBoundsChanged()
                End If
            End Set
        End Property


        Protected Sub New()
        End Sub

        Public ReadOnly Property BottomLeftCorner() As Point
            Get
                ' Bottom lies one past the last pixel row, so subtracting 1 gives the lowest row
                ' inside. Bounds (10, 20, 100, 30) yields (10, 49).
                Return New Point(Me.Bounds.Left, Me.Bounds.Bottom - 1)
            End Get
        End Property

        Public Overrides Sub Draw()
            If Grid IsNot Nothing Then
                ' This only requests a repaint: it invalidates the grid over the element's bounds
                ' and does nothing when there is no grid.
                Grid.Invalidate(Me.Bounds)
            End If
        End Sub

        Protected Overridable Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        End Sub

        Protected Overridable Sub OnMouseClick(ByVal e As MouseEventArgs)

        End Sub

        Protected Overridable Sub OnMouseDown(ByVal e As MouseEventArgs)

        End Sub
        ''' <summary>
        ''' Unlike the other mouse handlers, this one is Friend and has no Notify wrapper, so it can
        ''' only be reached from inside the assembly.
        ''' </summary>
        Friend Overridable Sub OnMouseUp(ByVal e As MouseEventArgs)
        End Sub
        Protected Overridable Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
        End Sub

        Protected Overridable Sub OnBoundsChanged()

        End Sub

        ''' <summary>
        ''' These Friend entry points let assembly code trigger an element's mouse handling while
        ''' the handlers themselves stay protected.
        ''' </summary>
        Friend Sub NotifyMouseMoveEvent(ByVal e As System.Windows.Forms.MouseEventArgs)
            OnMouseMove(e)
        End Sub

        Friend Sub NotifyMouseClickEvent(ByVal e As System.Windows.Forms.MouseEventArgs)
            OnMouseClick(e)
        End Sub

        Friend Sub NotifyMouseDownEvent(ByVal e As MouseEventArgs)
            OnMouseDown(e)
        End Sub

        Friend Sub NotifyMouseDoubleClickEvent(ByVal e As MouseEventArgs)
            OnMouseDoubleClick(e)
        End Sub

        Public Function PointToElement(ByVal aGridPosition As Point) As Point
            ' Converts grid coordinates to element coordinates by subtracting the element's
            ' origin. Grid point (150, 40) for an element at (100, 20) gives (50, 20).
            Return New Point(aGridPosition.X - Me.X, aGridPosition.Y - Me.Y)
        End Function

    End Class

End Namespace
