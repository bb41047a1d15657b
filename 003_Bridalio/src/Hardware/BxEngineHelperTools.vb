' Static lookups that turn map enums and raw values into directions, units and display text.
' Unknown inputs fall back to NotSpecified, "?", an empty string or the bare number, except in the
' row pattern mapping, which throws.
Namespace Hardware
  Public Class BxEngineHelperTools

#Region "static Helper Methods"

    ''' <summary>
    ''' Each row pattern maps to the direction of its first part: threshold variants share their
    ''' base pattern's direction, UpAndDown counts as UpOrEqual, DownAndUp as DownOrEqual, and Equal
    ''' has no direction.
    ''' </summary>
    Public Shared Function GetEngineMapRowPatternTypeDirection(ByVal Type As BxEngineMapRowPatternType) As BxRowDirection
      Select Case Type
        Case BxEngineMapRowPatternType.NotSpecified
          Return BxRowDirection.NotSpecified

        Case BxEngineMapRowPatternType.UpOrEqual
          Return BxRowDirection.UpOrEqual

        Case BxEngineMapRowPatternType.UpOrEqualWithThreshold
          Return BxRowDirection.UpOrEqual

        Case BxEngineMapRowPatternType.DownOrEqual
          Return BxRowDirection.DownOrEqual

        Case BxEngineMapRowPatternType.DownOrEqualWithThreshold
          Return BxRowDirection.DownOrEqual

        Case BxEngineMapRowPatternType.UpAndDown
          Return BxRowDirection.UpOrEqual

        Case BxEngineMapRowPatternType.UpAndDownWithThreshold
          Return BxRowDirection.UpOrEqual

        Case BxEngineMapRowPatternType.DownAndUp
          Return BxRowDirection.DownOrEqual

        Case BxEngineMapRowPatternType.DownAndUpWithThreshold
          Return BxRowDirection.DownOrEqual

        Case BxEngineMapRowPatternType.Equal
          Return BxRowDirection.NotSpecified

        Case Else  ' Must never happen
          Throw New Exception("Unknown Row Pattern Type!")

      End Select
    End Function

    Public Shared Function GetEngineMapTypeName(ByVal MapTyp As BxEngineMapTypes) As String
      Select Case MapTyp
        Case BxEngineMapTypes.Map8Bit
          Return "8 Bit"
        Case BxEngineMapTypes.Map16BitHL
          Return "16 Bit H-L"
        Case BxEngineMapTypes.Map16BitLH
          Return "16 Bit L-H"
        Case Else
          Return "?"
      End Select
    End Function

    ''' <summary>
    ''' Reads a raw axis type byte from a Bosch header; only the four codes listed give a unit and
    ''' any other value gives NotSpecified, so Pressure never comes from here.
    ''' </summary>
    Public Shared Function GetBoschAxisUnit(ByVal AxisTypeValue As Integer) As BxEngineMapAxisUnit
      Select Case AxisTypeValue
        Case &H37
          Return BxEngineMapAxisUnit.AirTemperature
        Case &H38
          Return BxEngineMapAxisUnit.WaterTemperature
        Case &H3B
          Return BxEngineMapAxisUnit.RPM
        Case &H40
          Return BxEngineMapAxisUnit.Load
        Case Else
          Return BxEngineMapAxisUnit.NotSpecified
      End Select
    End Function

    ''' <summary>
    ''' Returns German labels; NotSpecified and any unlisted value give an empty string.
    ''' </summary>
    Public Shared Function GetAxisUnitName(ByVal AxisUnit As BxEngineMapAxisUnit) As String
      Select Case AxisUnit
        Case BxEngineMapAxisUnit.AirTemperature
          Return "Lufttemperatur"
        Case BxEngineMapAxisUnit.WaterTemperature
          Return "Wassertemperatur"
        Case BxEngineMapAxisUnit.RPM
          Return "Drehzahl"
        Case BxEngineMapAxisUnit.Load
          Return "Last"
        Case BxEngineMapAxisUnit.Pressure
          Return "Druck"
        Case Else
          Return ""
      End Select
    End Function

    ''' <summary>
    ''' Temperatures get "°C" and Pressure gets " Bar", while RPM and Load get nothing appended; for
    ''' example 80 with WaterTemperature gives "80°C".
    ''' </summary>
    Public Shared Function FormatValueWithUnit(ByVal Value As Integer, ByVal Unit As BxEngineMapAxisUnit) As String
      Select Case Unit
        Case BxEngineMapAxisUnit.AirTemperature
          Return Value.ToString() + "°C"
        Case BxEngineMapAxisUnit.WaterTemperature
          Return Value.ToString() + "°C"
        Case BxEngineMapAxisUnit.RPM
          Return Value.ToString() + ""
        Case BxEngineMapAxisUnit.Load
          Return Value.ToString() + ""
        Case BxEngineMapAxisUnit.Pressure
          Return Value.ToString() + " Bar"
        Case Else
          Return Value.ToString()
      End Select
    End Function

#End Region

  End Class
End Namespace
