' Shared helpers for laying out and rotating drawn content. Two functions split a ContentAlignment
' into the horizontal and vertical StringAlignment values a StringFormat needs. The rest is polar
' geometry on integer points. A point, optionally taken relative to an origin, becomes a distance
' and an angle; the angle is shifted, and the point is rebuilt and rounded. BxUITextCtrl uses this
' to map a click back into its unrotated text.
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime.InteropServices

Namespace Windows.Forms
 <System.Runtime.InteropServices.ComVisible(True)> _
 Public Class UIUtil
  ''' <summary>
  ''' Horizontal part: center cases map to Center, right cases to Far, and the listed left cases to
  ''' Near.
  ''' </summary>
  Public Shared Function ContentAlignment2Alignment(ByVal aAlignment As ContentAlignment) As StringAlignment
   Select Case aAlignment
    Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter : Return StringAlignment.Center
    Case ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft : Return StringAlignment.Near
    Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight : Return StringAlignment.Far
   End Select
  End Function

  ''' <summary>
  ''' Vertical part for StringFormat.LineAlignment: the bottom row maps to Far, the middle row to
  ''' Center and the top row to Near.
  ''' </summary>
  Public Shared Function ContentAlignment2LineAlignment(ByVal aAlignment As ContentAlignment) As StringAlignment
   Select Case aAlignment
    'unten = far
    Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight : Return StringAlignment.Far
       'mitte bleibt mitte
       Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight : Return StringAlignment.Center
       'oben bleibt oben
       Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight : Return StringAlignment.Near
   End Select
  End Function

  Public Shared Function Deg2Rad(ByVal angle As Double) As Double
   ' Example: 90 degrees gives 2 pi times 0.25, which is pi/2.
   Return 2 * Math.PI * (angle / 360.0)
  End Function

  ''' <summary>
  ''' Rotates location around origin by an angle in radians. It moves to origin-relative
  ''' coordinates, rotates about (0, 0) and shifts back. Throws when location equals origin, because
  ''' a zero offset has no angle.
  ''' </summary>
  Public Shared Function RotateLocation(ByVal origin As Point, ByVal location As Point, ByVal angle As Single) As Point
   Dim x As Integer = location.X
   Dim y As Integer = location.Y

   x -= origin.X
   y -= origin.Y

   Dim destPoint As Point = UIUtil.RotateLocation(New Point(x, y), angle)
   destPoint.Offset(origin)
   Return destPoint
  End Function

  ''' <summary>
  ''' Converts the point to a distance and an angle, adds the rotation, converts back and rounds to
  ''' whole pixels. Example: (10, 0) rotated by pi/2 has angle 0 and distance 10, giving (0, 10).
  ''' Because screen y points down, a positive angle turns clockwise on screen.
  ''' </summary>
  Public Shared Function RotateLocation(ByVal location As Point, ByVal angle As Single) As Point
   Dim loc_angle As Double = UIUtil.GetAngle(location)
   Dim dist As Double = UIUtil.GetDistance(location)
   Dim newAngle As Double = loc_angle + angle

   Dim x As Integer = CType(dist * Math.Cos(newAngle), Integer)
   Dim y As Integer = CType(dist * Math.Sin(newAngle), Integer)
   Return New Point(x, y)
  End Function

  Public Shared Function GetDistance(ByVal origin As Point, ByVal location As Point) As Double
   Dim x As Integer = location.X
   Dim y As Integer = location.Y

   x -= origin.X
   y -= origin.Y
   Return GetDistance(New Point(x, y))
  End Function

  ''' <summary>
  ''' Points on an axis return the absolute coordinate exactly and skip the square root; (3, 4)
  ''' gives 5.
  ''' </summary>
  Public Shared Function GetDistance(ByVal location As Point) As Double
   Dim x As Double = location.X
   Dim y As Double = location.Y

   If (location.Y = 0) Then
    Return Math.Abs(location.X)
   ElseIf (location.X = 0) Then
    Return Math.Abs(location.Y)
   Else
    Return Math.Sqrt(x*x + y*y)
   End If
  End Function

  Public Shared Function GetAngle(ByVal origin As Point, ByVal location As Point) As Double
   Dim x As Integer = location.X
   Dim y As Integer = location.Y

   x -= origin.X
   y -= origin.Y
   Return GetAngle(New Point(x, y))
  End Function

  ''' <summary>
  ''' Returns the angle from the positive x axis toward positive y, in the range from 0 up to but
  ''' not including 2 pi. Axis points are handled directly. Otherwise the arctangent of the absolute
  ''' values is taken for the matching quadrant and offset by that quadrant's starting angle.
  ''' </summary>
  Public Shared Function GetAngle(ByVal location As Point) As Double
   Dim alpha As Double

   Dim x As Integer = location.X
   Dim y As Integer = location.Y

   ' The origin itself has no defined angle, so callers must avoid a zero offset.
   If (x = 0 AndAlso y = 0) Then _
    Throw New InvalidOperationException()

   If (y = 0) Then
    If (x > 0) Then
     alpha = 0
    ElseIf (x < 0) Then
     alpha = Math.PI
    End If
   ElseIf (x = 0) Then
    If (y > 0) Then
     alpha = Math.PI/2
    ElseIf (y < 0) Then
     alpha = Math.PI*3/2
    End If
   Else
    ' Absolute values keep each arctangent between 0 and pi/2, so it can be added to the
    ' quadrant's starting angle.
    x = Math.Abs(x)
    y = Math.Abs(y)

    Select Case UIUtil.GetQuadrant(location)
     Case GdiQuadant.Quadrant1 : alpha = Math.Atan(CType(y, Double)/CType(x, Double))
     ' Example: (-3, 4) lies in quadrant 2, giving atan(3/4) + pi/2, about 0.64 + 1.57 = 2.21.
     Case GdiQuadant.Quadrant2 : alpha = Math.Atan(x/y) + Math.PI/2
     Case GdiQuadant.Quadrant3 : alpha = Math.Atan(y/x) + Math.PI
     Case GdiQuadant.Quadrant4 : alpha = Math.Atan(x/y) + Math.PI*3/2
    End Select
   End If
   Return alpha
  End Function

  ''' <summary>
  ''' Points on an axis count toward the quadrant with non-negative coordinates, so (0, -5) falls in
  ''' quadrant 4 and (-5, 0) in quadrant 2.
  ''' </summary>
  Public Shared Function GetQuadrant(ByVal location As Point) As GdiQuadant
   If (location.X >= 0) Then
    If (location.Y >= 0) Then Return GdiQuadant.Quadrant1
    Return GdiQuadant.Quadrant4
   Else
    If (location.Y >= 0) Then Return GdiQuadant.Quadrant2
    Return GdiQuadant.Quadrant3
   End If
  End Function
 End Class
End Namespace
