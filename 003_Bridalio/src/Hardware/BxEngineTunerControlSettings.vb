' Holds the options for the map search as public fields, with defaults set at declaration or in
' the constructor.
Namespace Hardware
  Public Class BxEngineTunerControlSettings

    ''' <summary>
    ''' These three flags default to False.
    ''' </summary>
    Public SearchFor8BitMaps As Boolean
    Public SearchFor16BitLHMaps As Boolean
    Public SearchFor16BitHLMaps As Boolean

    ''' <summary>
    ''' Field initializers run before this body, so MinPatternWidth already exists here; each
    ''' pattern type is added once, since Dictionary.Add throws on a repeated key.
    ''' </summary>
    Public Sub New()
      Me.MinPatternWidth.Add(BxEngineMapRowPatternType.UpOrEqual, 2)
      Me.MinPatternWidth.Add(BxEngineMapRowPatternType.UpOrEqualWithThreshold, 5)
      Me.MinPatternWidth.Add(BxEngineMapRowPatternType.DownOrEqual, 2)
      Me.MinPatternWidth.Add(BxEngineMapRowPatternType.DownOrEqualWithThreshold, 5)
      Me.MinPatternWidth.Add(BxEngineMapRowPatternType.UpAndDown, 4)
      Me.MinPatternWidth.Add(BxEngineMapRowPatternType.UpAndDownWithThreshold, 6)
      Me.MinPatternWidth.Add(BxEngineMapRowPatternType.DownAndUp, 5)
      Me.MinPatternWidth.Add(BxEngineMapRowPatternType.DownAndUpWithThreshold, 6)
      Me.MinPatternWidth.Add(BxEngineMapRowPatternType.Equal, 2)
    End Sub

    Public MinProbability As Integer

    Public MaxPatternWidth As Integer = 16
    Public MinPatternWidth As New Dictionary(Of BxEngineMapRowPatternType, Integer)
    Public MaxRowNumber As Integer = 32

  End Class
End Namespace
