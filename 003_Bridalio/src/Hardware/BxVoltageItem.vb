' Holds a nominal voltage, its allowed range and a measured value that starts at 0. The range is
' given either as explicit limits or as a percentage tolerance around the nominal value.
Namespace Hardware
Public Class BxVoltageItem

    Public NominalValue As Double
    Public MinValue As Double
    Public MaxValue As Double

    Public MeasuredValue As Double

    Public Sub New(ByVal Nominal As Double, ByVal Min As Double, ByVal Max As Double)
        NominalValue = Nominal
        MinValue = Min
        MaxValue = Max
        MeasuredValue = 0.0
    End Sub

    Public Sub New(ByVal Nominal As Double, ByVal TolerancePercentage As Double)
        NominalValue = Nominal
        ' For example, nominal 5.0 with tolerance 10 gives a minimum of 4.5 and a maximum of 5.5.
        MinValue = Nominal * (1.0 - TolerancePercentage / 100.0)
        MaxValue = Nominal * (1.0 + TolerancePercentage / 100.0)
        MeasuredValue = 0.0
    End Sub

    Public Overrides Function ToString() As String
        ' Gives, for example, "5.000V (4.500V - 5.500V)".
        Return Format(NominalValue, "0.000V") & " (" & Format(MinValue, "0.000V") & " - " & Format(MaxValue, "0.000V") & ")"
    End Function


End Class
End Namespace
