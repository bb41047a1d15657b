' Holds one step of the analysis pipeline: the searcher to run, the map type set on the shared
' data before it runs, and the share of total progress it is given. Values are fixed at
' construction.
Namespace Hardware
  Public Class BxEngineDataAnalyserJob

#Region "private Members"

    Private mMapSearcher As BxEngineMapSearcher
    Private mMapTyp As BxEngineMapTypes
    ''' <summary>
    ''' Percent of the whole run given to this job.
    ''' </summary>
    Private mWorkPercentPart As Integer

#End Region

#Region "public Methods"

    Public Sub New(ByVal MapSearcher As BxEngineMapSearcher, ByVal MapTyp As BxEngineMapTypes, ByVal WorkPercentPart As Integer)
      mMapSearcher = MapSearcher
      mMapTyp = MapTyp
      mWorkPercentPart = WorkPercentPart
    End Sub

#End Region

#Region "public Properties"

    Public ReadOnly Property MapSearcher() As BxEngineMapSearcher
      Get
        Return mMapSearcher
      End Get
    End Property

    Public ReadOnly Property MapType() As BxEngineMapTypes
      Get
        Return mMapTyp
      End Get
    End Property

    Public ReadOnly Property WorkPercentPart() As Integer
      Get
        Return mWorkPercentPart
      End Get
    End Property

#End Region

  End Class
End Namespace
