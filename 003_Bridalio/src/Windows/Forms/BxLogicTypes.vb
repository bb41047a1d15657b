Namespace Windows.Forms
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxLogicTypes

    ''' <summary>
    ''' Hilfsfunktion zum Absrufen von Logicfunktionen. Siehe auch BxLogicItemTypes
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function GetLogicType(ByVal Voltage As Double, ByVal LogicVoltageRange As BxLogicVoltageRange) As BxLogicType
        ' The bounds are inclusive, and Low is tested first, so a voltage inside overlapping bands
        ' counts as Low. For example, with Low 0 to 0.8 and High 2.0 to 5.0, an input of 1.5 gives
        ' Voltage.
        If Voltage >= LogicVoltageRange.LowMinValue AndAlso Voltage <= LogicVoltageRange.LowMaxValue Then
            Return BxLogicType.Low
        ElseIf Voltage >= LogicVoltageRange.HighMinValue AndAlso Voltage <= LogicVoltageRange.HighMaxValue Then
            Return BxLogicType.High
        Else
            Return BxLogicType.Voltage
        End If
    End Function

    ''' <summary>
    ''' Erstezt Letzendlich nur die Eigenschaft 2 schön.
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure BxLogicVoltageRange
        ''' <summary>
        ''' These are plain fields in a structure, so each assignment copies the whole range.
        ''' </summary>
        Public LowMinValue As Double
        Public LowMaxValue As Double
        Public HighMinValue As Double
        Public HighMaxValue As Double
    End Structure
End Class
End Namespace
