Imports System.Runtime.InteropServices

Namespace Windows.Forms

    ''' <summary>
    ''' Represents an SOP (small outline package)
    ''' </summary>
    <ComVisible(True)> _
    Public Class BxSOPChip
        Inherits BxDIPChip


        ' === Members =====================================================================================

        ' pitch diameter
        Public Const SopPinWidth As Integer = 20


        ' === Constructor =================================================================================

        ''' <summary>
        ''' Creates a new instance of BxSopChip
        ''' </summary>
        ''' <param name="aHost">The associated host object</param>
        ''' <param name="aOrigin">The element rendering origin</param>
        ''' <param name="yPins">The number of pins</param>
        Public Sub New(ByVal aHost As IBxUIHost, ByVal aOrigin As Point, ByVal yPins As Integer)
            ' Differs from BxDIPChip only by passing the fixed SopPinWidth of 20 to the base
            ' constructor.
            MyBase.New(aHost, aOrigin, yPins, SopPinWidth)
        End Sub

    End Class

End Namespace
