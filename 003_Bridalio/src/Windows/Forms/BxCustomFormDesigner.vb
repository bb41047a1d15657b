' Provides a control designer whose hit test simply defers to the base ControlDesigner, so
' design-time mouse handling is unchanged.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices
Imports System.Windows.Forms.Design

Namespace Windows.Forms
<ComVisible(True)> _
    Public Class BxCustomFormDesigner
    Inherits ControlDesigner

    Protected Overrides Function GetHitTest(ByVal point As System.Drawing.Point) As Boolean
        Return MyBase.GetHitTest(point)
    End Function

End Class
End Namespace
