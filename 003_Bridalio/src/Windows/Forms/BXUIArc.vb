' Draws an unfilled arc inside the inherited bounds rectangle with the element's pen, from the
' start angle through the sweep angle, both in degrees as GDI+ DrawArc expects.
Namespace Windows.Forms
<Runtime.InteropServices.ComVisible(True)> _
Public Class BXUIArc
    Inherits BxUIRect

    Private myStart As Single, mySweep As Single

    Public Overrides Sub Paint(ByVal pe As PaintEventArgs)
        Using p As Pen = CreatePen()
            pe.Graphics.DrawArc(p, Me.Bounds, myStart, mySweep)
        End Using
    End Sub

    Public Sub New(ByVal theBounds As Rectangle, ByVal start As Single, ByVal degrees As Single)
        MyBase.New(theBounds)
        Me.myStart = start
        Me.mySweep = degrees
    End Sub
End Class
End Namespace
