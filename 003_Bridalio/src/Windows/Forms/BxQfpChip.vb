' Reuses the PLCC layout unchanged and overrides only the pin-number mapping, so pin 1 is the
' first placement, the top pin of the left side, with numbers rising counterclockwise.
Imports System.Runtime.InteropServices

Namespace Windows.Forms

    ''' <summary>
    ''' Defines a QFP element
    ''' </summary>
    <ComVisible(True)> _
    Public Class BxQfpChip
        Inherits BxPLCCChip

        ' === Constructor ==================================================================================

        Public Sub New(ByVal aHost As IBxUIHost, ByVal aOrigin As Point, ByVal xPins As Integer, ByVal yPins As Integer)
            MyBase.New(aHost, aOrigin, xPins, yPins)
        End Sub


        ' === Methods ======================================================================================

        Protected Overrides Function CalcPinNumber(ByVal normPinNumber As Integer) As Integer
            ' Identity mapping: placement n shows pin n.
            Return normPinNumber
        End Function

    End Class

End Namespace
