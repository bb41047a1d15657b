' Runs a fixed pipeline of map searchers over a byte image on a BackgroundWorker and returns the
' engine maps found. StartEngineDataAnalyser wraps the data in a BxEngineControlData, queues
' twelve jobs and runs them in order. Each job's searcher works on that shared data under the
' job's map type and gets a slice of the 0 to 100 progress range. Searchers report progress
' through an event routed to PercentDone, which passes changes on to the worker. All state is
' Shared, so each call resets it and every run uses the same fields.
Imports System.ComponentModel
Imports System.Collections.ObjectModel

Namespace Hardware
  Public Class BxEngineDataAnalyser

#Region "private Members"

    Private Shared mWorker As BackgroundWorker
    Private Shared mEngineControlData As BxEngineControlData
    ''' <summary>
    ''' Running sum of the progress shares of finished jobs; it is the start of the next job's slice
    ''' and ends at 100.
    ''' </summary>
    Private Shared mWorkPercentTotal As Integer

    Private Shared iPercentDone As Integer

    Private Shared Jobs As New Collection(Of BxEngineDataAnalyserJob)

#End Region

#Region "private Methods"

    Private Shared Sub PercentChanged(ByVal sender As Object, ByVal Percent As Integer)

      PercentDone = Percent

    End Sub

#End Region

#Region "internal Properties"

    Protected Friend Shared Property PercentDone() As Double
      Get
        Return iPercentDone
      End Get
      Set(ByVal Value As Double)
        ' Value is rounded with CInt and only a changed integer is reported, so many small updates
        ' give one ReportProgress call; ReportProgress needs the worker's WorkerReportsProgress
        ' set.
        If CInt(Value) <> iPercentDone Then
          iPercentDone = CInt(Value)
          mWorker.ReportProgress(iPercentDone)
        End If
      End Set
    End Property

#End Region

#Region "Public Methods"

    Public Shared Function StartEngineDataAnalyser(ByRef worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs, ByVal Data() As Byte, ByVal settings As BxEngineTunerControlSettings) As Collection(Of BxEngineMap)

      mWorker = worker
      mWorker.ReportProgress(0)

      mEngineControlData = New BxEngineControlData(Data, settings)
      mEngineControlData.ActualMapType = BxEngineMapTypes.Map16BitLH
      mWorkPercentTotal = 0
      Jobs.Clear()

      ' The shares add up to 100 (eleven jobs at 5 plus 45 here), which the check after the loop
      ' expects.
      Jobs.Add(New BxEngineDataAnalyserJob(New BxDataEmptyAreaSearcher, BxEngineMapTypes.Map8Bit, 5))
      Jobs.Add(New BxEngineDataAnalyserJob(New BxMapSeacherPattern, BxEngineMapTypes.Map8Bit, 45))
      Jobs.Add(New BxEngineDataAnalyserJob(New BxEngineOneColSearcher, BxEngineMapTypes.Map8Bit, 5))
      Jobs.Add(New BxEngineDataAnalyserJob(New BxMapSearcherAdvanced, BxEngineMapTypes.Map16BitHL, 5))
      Jobs.Add(New BxEngineDataAnalyserJob(New BxMapSearcherAdvanced, BxEngineMapTypes.Map16BitLH, 5))

      Jobs.Add(New BxEngineDataAnalyserJob(New BxMapProbabilityCalculater, BxEngineMapTypes.Map8Bit, 5))
      Jobs.Add(New BxEngineDataAnalyserJob(New BxMapProbabilityInheriter, BxEngineMapTypes.Map8Bit, 5))
      Jobs.Add(New BxEngineDataAnalyserJob(New BxMapProbabilityToLowRemover, BxEngineMapTypes.Map8Bit, 5))
      Jobs.Add(New BxEngineDataAnalyserJob(New BxMapSearcherMapNextToValidMap, BxEngineMapTypes.Map8Bit, 5))
      Jobs.Add(New BxEngineDataAnalyserJob(New BxMapRemoverOverlappingMap, BxEngineMapTypes.Map8Bit, 5))
      Jobs.Add(New BxEngineDataAnalyserJob(New BxMapRemoverWrongManufacturer, BxEngineMapTypes.Map8Bit, 5))
      Jobs.Add(New BxEngineDataAnalyserJob(New BxMapInsertMapData, BxEngineMapTypes.Map8Bit, 5))

      For Each Job As BxEngineDataAnalyserJob In Jobs
        SearchSpecificEngineMaps(mWorker, Job)
        ' Cancellation is only seen between jobs; a cancelled run sets e.Cancel and returns
        ' Nothing instead of a collection.
        If mWorker.CancellationPending Then
          e.Cancel = True
          Return Nothing
        End If
      Next

      ' check work amount - necessary only for internal check
      If mWorkPercentTotal <> 100 Then System.Diagnostics.Debugger.Break()
      mWorker.ReportProgress(100)

      Return mEngineControlData.GetEngineMapCollection()

    End Function

#End Region

#Region "private Methods"

    Private Shared Sub SearchSpecificEngineMaps(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal Job As BxEngineDataAnalyserJob)
      AddHandler Job.MapSearcher.ReportProgress, AddressOf PercentChanged
      mEngineControlData.ActualMapType = Job.MapType
      ' The searcher gets its progress slice as a start and end percent; for the second job that
      ' is 5 to 50.
      Job.MapSearcher.StartAnalysing(worker, mEngineControlData, mWorkPercentTotal, mWorkPercentTotal + Job.WorkPercentPart)
      mWorkPercentTotal += Job.WorkPercentPart
    End Sub

#End Region

#Region "static Helper Methods"

    Public Shared Function GetBytesProAddress(ByVal MapType As BxEngineMapTypes) As Integer
      Select Case MapType
        Case BxEngineMapTypes.Map8Bit
          Return BxEngineControlData.BxEditorBytesProAddress.OneByte
        Case BxEngineMapTypes.Map16BitLH, BxEngineMapTypes.Map16BitHL
          Return BxEngineControlData.BxEditorBytesProAddress.TwoBytes
      End Select
    End Function

#End Region

  End Class
End Namespace
