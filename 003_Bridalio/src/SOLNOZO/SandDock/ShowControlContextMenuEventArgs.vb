Imports Bridalio
Namespace Global.SOLNOZO.SandDock
    ''' <summary>
    ''' Provides data for events that request a context menu for a DockControl.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
Public Class ShowControlContextMenuEventArgs
        Inherits DockControlEventArgs

        Private _context As ContextMenuContext
        Private _position As Point = Point.Empty

        ''' <summary>
        ''' Creates a new ShowControlContextMenuEventArgs object.
        ''' </summary>
        ''' <param name="dockControl">The DockControl notifying of the event.</param>
        ''' <param name="position">The location of the cursor.</param>
        ''' <param name="context">The context of the request.</param>
        ''' <remarks>
        ''' You should never have to manually raise an event.
        ''' </remarks>
        Friend Sub New(ByVal dockControl As DockControl, ByVal position As Point, ByVal context As ContextMenuContext)
            ' Visual Basic requires the base constructor call to be the first statement, so the
            ' DockControl is stored before position and context.
            MyBase.New(dockControl)

            ' Both values are fixed once constructed, since the properties have no setters.
            _position = position
            _context = context
        End Sub

        ''' <summary>
        ''' The context of the request.
        ''' </summary>
        Public ReadOnly Property Context() As ContextMenuContext
            Get
                Return _context
            End Get
        End Property


        ''' <summary>
        ''' The location of the cursor.
        ''' </summary>
        Public ReadOnly Property Position() As Point
            Get
                ' Point is a structure, so handlers receive a copy, and changing it never alters
                ' the stored position.
                Return _position
            End Get
        End Property
    End Class
End Namespace
