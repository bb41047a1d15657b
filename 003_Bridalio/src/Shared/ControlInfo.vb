' Converts a control's position to screen coordinates and adds two points component by component.
Imports System.Drawing
Imports System.Windows.Forms

Namespace [Shared]
Public Class ControlInfo
    Public Shared Function GetControlAbsolutePos(ByVal c As Control) As Point
        ' Location is relative to the parent's client area, so the parent does the conversion; a
        ' control with no parent throws here.
        Return c.Parent.PointToScreen(c.Location)
    End Function

    Public Shared Function LocationsAddUp(ByVal location1 As Point, ByVal location2 As Point) As Point
        Dim NewLocation As New Point()
        NewLocation.X = location1.X + location2.X
        NewLocation.Y = location1.Y + location2.Y

        Return NewLocation
    End Function
End Class
End Namespace
