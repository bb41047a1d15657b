Imports Bridalio
Namespace Global.SOLNOZO.SandDock
    ''' <summary>
    ''' Provides data for events that concern a DockControl.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
Public Class DockControlEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Set only by the constructor, so every handler sees the same value.
        ''' </summary>
        Private _dockControl As DockControl

        ''' <summary>
        ''' Creates a new DockControlEventArgs object.
        ''' </summary>
        ''' <param name="dockControl">The DockControl.</param>
        Friend Sub New(ByVal dockControl As DockControl)
            ' Stored without a null check, so DockControl returns Nothing if Nothing was passed
            ' in.
            _dockControl = dockControl
        End Sub

        ''' <summary>
        ''' The DockControl.
        ''' </summary>
        Public ReadOnly Property DockControl() As DockControl
            Get
                Return _dockControl
            End Get
        End Property
    End Class
End Namespace
