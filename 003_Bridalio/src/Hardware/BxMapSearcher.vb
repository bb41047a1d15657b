' Holds candidate engine maps found in a control-unit data image, plus a chain of analysis stages
' that fill, score and prune the shared map list. BxEngineMap records a candidate's start address,
' X/Y dimensions, word size, axis labels, row pattern types and scores. Each stage derives from
' BxEngineMapSearcher, whose StartAnalysing stores the worker, the BxEngineControlData and a
' progress window before calling the stage's StartAnalyserTool. The stages read and rewrite the
' same map collection on that data object. ProbabilityTotal is only set by
' CalculateProbabilityTotal, which BxMapProbabilityInheriter calls. That stage reads
' ProbabilitySeparate set by BxMapProbabilityCalculater, so the calculator must run first, and
' both must run before the removers that compare totals.
Imports System.Collections.ObjectModel

Namespace Hardware

''' <summary>
''' Addresses are kept in words, and byte addresses are derived by multiplying by BytesPerWord,
''' which depends on the map type given to the constructor.
''' </summary>
Public Class BxEngineMap
    Public Name As String
    Private mMapType As BxEngineMapTypes
    Private mManufacturer As BxEngineControlManufacturer = Hardware.BxEngineControlManufacturer.NotSpecified
    ''' <summary>
    ''' Stays -1 until assigned; BxMapInsertMapData copies data starting from this word address.
    ''' </summary>
    Private mHeaderStartWordAddress As Integer = -1
    ''' <summary>
    ''' Holds the words from HeaderStartWordAddress through LastWordAddress, so index 0 is the
    ''' header start and the map cells begin at MapStartWordAddress minus HeaderStartWordAddress.
    ''' </summary>
    Private mDataArray() As Integer
    Private mMapStartWordAddress As Integer = -1
    Private mXAxisName As String
    Private mXAxisUnit As BxEngineMapAxisUnit
    Private mXAxisTypeValue As Integer
    Private mXAxisDimension As Integer
    Private mXAxisTableHeadingValues() As Integer
    Private mYAxisName As String
    Private mYAxisUnit As BxEngineMapAxisUnit
    Private mYAxisTypeValue As Integer
    Private mYAxisDimension As Integer
    Private mYAxisTableHeadingValues() As Integer
    ''' <summary>
    ''' Each pattern type is stored at most once; AddRowPatternType skips duplicates.
    ''' </summary>
    Private mRowPatternTypes As New Collection(Of BxEngineMapRowPatternType)
    ''' <summary>
    ''' Zero means not yet known; the LastWordAddress getter then computes and caches it.
    ''' </summary>
    Private mLastWordAddress As Integer
    Private mFoundBySearchTool As String
    Private mProbabilitySeparate As Integer
    ''' <summary>
    ''' This field and the next only ever grow, because their setters keep the maximum of old and
    ''' new values.
    ''' </summary>
    Private mProbabilityInheritedFromMapBefore As Integer
    Private mProbabilityInheritedFromMapBeyond As Integer
    Private mProbabilityTotal As Integer

    Public Sub New(ByVal MapType As BxEngineMapTypes, ByVal MapStartWordAddress As Integer, ByVal XAxisDimension As Integer, ByVal YAxisDimension As Integer, ByVal FoundBySearchTool As String)
        Me.mMapType = MapType
        Me.mMapStartWordAddress = MapStartWordAddress
        Me.mXAxisDimension = XAxisDimension
        Me.mYAxisDimension = YAxisDimension
        Me.mXAxisName = ""
        Me.mYAxisName = ""
        Me.mFoundBySearchTool = FoundBySearchTool
    End Sub

    Public ReadOnly Property MapType As BxEngineMapTypes
        Get
            Return Me.mMapType
        End Get
    End Property

    Public Property Manufacturer As BxEngineControlManufacturer
        Set(ByVal value As BxEngineControlManufacturer)
            Me.mManufacturer = value
        End Set
        Get
            Return Me.mManufacturer
        End Get
    End Property

    Public Property HeaderStartWordAddress As Integer
        Set(ByVal value As Integer)
            Me.mHeaderStartWordAddress = value
        End Set
        Get
            Return Me.mHeaderStartWordAddress
        End Get
    End Property

    ''' <summary>
    ''' For a 16-bit map with header word 0x100 this gives byte 0x200; an unset header (-1) yields
    ''' -1 or -2.
    ''' </summary>
    Public Function HeaderStartByteAddress() As Integer
        Return Me.mHeaderStartWordAddress * Me.BytesPerWord
    End Function

    Public Property DataArray As Integer()
        Get
            Return Me.mDataArray
        End Get
        Set(ByVal value As Integer())
            Me.mDataArray = value
        End Set
    End Property

    Public ReadOnly Property MapStartWordAddress As Integer
        Get
            Return Me.mMapStartWordAddress
        End Get
    End Property

    Public Function MapStartByteAddress() As Integer
        Return Me.mMapStartWordAddress * Me.BytesPerWord
    End Function

    Public ReadOnly Property XAxisDimension As Integer
        Get
            Return Me.mXAxisDimension
        End Get
    End Property

    Public ReadOnly Property YAxisDimension As Integer
        Get
            Return Me.mYAxisDimension
        End Get
    End Property

    Public Property XAxisName As String
        Set(ByVal value As String)
            Me.mXAxisName = value
        End Set
        Get
            Return Me.mXAxisName
        End Get
    End Property

    Public Property YAxisName As String
        Set(ByVal value As String)
            Me.mYAxisName = value
        End Set
        Get
            Return Me.mYAxisName
        End Get
    End Property

    Public Property XAxisTypeValue As Integer
        Set(ByVal value As Integer)
            Me.mXAxisTypeValue = value
            ' The name is overwritten with a two-digit hex label, e.g. 10 becomes "0Ah". A later
            ' XAxisUnit set with a real unit replaces it again, so the last setter called decides
            ' the name.
            Me.mXAxisName = Format(Me.mXAxisTypeValue, "X2") & "h"
        End Set
        Get
            Return Me.mXAxisTypeValue
        End Get
    End Property

    Public Property YAxisTypeValue As Integer
        Set(ByVal value As Integer)
            Me.mYAxisTypeValue = value
            Me.mYAxisName = Format(Me.mYAxisTypeValue, "X2") & "h"
        End Set
        Get
            Return Me.mYAxisTypeValue
        End Get
    End Property

    Public Property XAxisUnit As BxEngineMapAxisUnit
        Set(ByVal value As BxEngineMapAxisUnit)
            Me.mXAxisUnit = value
            ' NotSet leaves whatever name was there, such as a hex label from XAxisTypeValue.
            If Not Me.mXAxisUnit = BxEngineMapAxisUnit.NotSet Then
                Me.mXAxisName = BxEngineHelperTools.GetAxisUnitName(Me.mXAxisUnit)
            End If
        End Set
        Get
            Return Me.mXAxisUnit
        End Get
    End Property

    Public Property YAxisUnit As BxEngineMapAxisUnit
        Set(ByVal value As BxEngineMapAxisUnit)
            Me.mYAxisUnit = value
            If Not Me.mYAxisUnit = BxEngineMapAxisUnit.NotSet Then
                Me.mYAxisName = BxEngineHelperTools.GetAxisUnitName(Me.mYAxisUnit)
            End If
        End Set
        Get
            Return Me.mYAxisUnit
        End Get
    End Property

    Public ReadOnly Property XAxisTableHeadingValues As Integer()
        Get
            Return Me.mXAxisTableHeadingValues
        End Get
    End Property

    Public ReadOnly Property YAxisTableHeadingValues As Integer()
        Get
            Return Me.mYAxisTableHeadingValues
        End Get
    End Property

    Public ReadOnly Property FoundBySearchTool As String
        Get
            Return Me.mFoundBySearchTool
        End Get
    End Property

    ''' <summary>
    ''' Adds a new pattern type and reports whether it clashes with any type already stored. Each
    ''' stored type is checked with CheckForInvalidCombination(stored, new), stopping at the first
    ''' clash. The new type is added even when it clashes, so RowPatternTypeCount still rises. A
    ''' duplicate returns True and changes nothing. Example: stored UpOrEqual, add
    ''' DownOrEqualWithThreshold, returns False and the count becomes 2.
    ''' </summary>
    Public Function AddRowPatternType(ByVal Type As BxEngineMapRowPatternType) As Boolean
        Dim TypesAreCompatible As Boolean = True
        If Not Me.mRowPatternTypes.Contains(Type) Then
            For Each TypeCurrent As BxEngineMapRowPatternType In Me.mRowPatternTypes
                TypesAreCompatible = CheckForInvalidCombination(TypeCurrent, Type)
                If Not TypesAreCompatible Then
                    Exit For
                End If
            Next
            Me.mRowPatternTypes.Add(Type)
        End If
        Return TypesAreCompatible
    End Function

    Public ReadOnly Property RowPatternTypeCount As Integer
        Get
            Return Me.mRowPatternTypes.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns False for an incompatible pair, and the table is symmetric. An up type and a down
    ''' type clash when at least one of them carries a threshold. Two plain opposites, such as
    ''' UpOrEqual and DownOrEqual, are allowed, and two types of the same direction never clash.
    ''' </summary>
    Private Function CheckForInvalidCombination(ByVal Type1 As BxEngineMapRowPatternType, ByVal Type2 As BxEngineMapRowPatternType) As Boolean
        Select Case Type1
            Case BxEngineMapRowPatternType.UpOrEqual
                If Type2 = BxEngineMapRowPatternType.DownOrEqualWithThreshold Then Return False
                If Type2 = BxEngineMapRowPatternType.DownAndUpWithThreshold Then Return False
                Exit Select
            Case BxEngineMapRowPatternType.UpOrEqualWithThreshold
                If Type2 = BxEngineMapRowPatternType.DownOrEqual Then Return False
                If Type2 = BxEngineMapRowPatternType.DownOrEqualWithThreshold Then Return False
                If Type2 = BxEngineMapRowPatternType.DownAndUp Then Return False
                If Type2 = BxEngineMapRowPatternType.DownAndUpWithThreshold Then Return False
                Exit Select
            Case BxEngineMapRowPatternType.UpAndDown
                If Type2 = BxEngineMapRowPatternType.DownOrEqualWithThreshold Then Return False
                If Type2 = BxEngineMapRowPatternType.DownAndUpWithThreshold Then Return False
                Exit Select
            Case BxEngineMapRowPatternType.UpAndDownWithThreshold
                If Type2 = BxEngineMapRowPatternType.DownOrEqual Then Return False
                If Type2 = BxEngineMapRowPatternType.DownOrEqualWithThreshold Then Return False
                If Type2 = BxEngineMapRowPatternType.DownAndUp Then Return False
                If Type2 = BxEngineMapRowPatternType.DownAndUpWithThreshold Then Return False
                Exit Select
            Case BxEngineMapRowPatternType.DownOrEqual
                If Type2 = BxEngineMapRowPatternType.UpAndDownWithThreshold Then Return False
                If Type2 = BxEngineMapRowPatternType.UpOrEqualWithThreshold Then Return False
                Exit Select
            Case BxEngineMapRowPatternType.DownOrEqualWithThreshold
                If Type2 = BxEngineMapRowPatternType.UpAndDown Then Return False
                If Type2 = BxEngineMapRowPatternType.UpAndDownWithThreshold Then Return False
                If Type2 = BxEngineMapRowPatternType.UpOrEqual Then Return False
                If Type2 = BxEngineMapRowPatternType.UpOrEqualWithThreshold Then Return False
                Exit Select
            Case BxEngineMapRowPatternType.DownAndUp
                If Type2 = BxEngineMapRowPatternType.UpAndDownWithThreshold Then Return False
                If Type2 = BxEngineMapRowPatternType.UpOrEqualWithThreshold Then Return False
                Exit Select
            Case BxEngineMapRowPatternType.DownAndUpWithThreshold
                If Type2 = BxEngineMapRowPatternType.UpAndDown Then Return False
                If Type2 = BxEngineMapRowPatternType.UpAndDownWithThreshold Then Return False
                If Type2 = BxEngineMapRowPatternType.UpOrEqual Then Return False
                If Type2 = BxEngineMapRowPatternType.UpOrEqualWithThreshold Then Return False
                Exit Select
        End Select
        Return True
    End Function

    Public Property ProbabilitySeparate As Integer
        Set(ByVal value As Integer)
            Me.mProbabilitySeparate = value
        End Set
        Get
            Return Me.mProbabilitySeparate
        End Get
    End Property

    Public Property ProbabilityInheritedFromMapBefore As Integer
        Set(ByVal value As Integer)
            ' Keeps the largest value ever assigned, so when several neighbours report in any
            ' order, the strongest wins; e.g. 300 then 120 leaves 300.
            Me.mProbabilityInheritedFromMapBefore = Math.Max(Me.mProbabilityInheritedFromMapBefore, value)
        End Set
        Get
            Return Me.mProbabilityInheritedFromMapBefore
        End Get
    End Property

    Public Property ProbabilityInheritedFromMapBeyond As Integer
        Set(ByVal value As Integer)
            Me.mProbabilityInheritedFromMapBeyond = Math.Max(Me.mProbabilityInheritedFromMapBeyond, value)
        End Set
        Get
            Return Me.mProbabilityInheritedFromMapBeyond
        End Get
    End Property

    Public ReadOnly Property ProbabilityTotal As Integer
        Get
            Return Me.mProbabilityTotal
        End Get
    End Property

    Public Sub CalculateProbabilityTotal()
        ' Each inherited part is capped at twice the map's own score. Example: separate 100,
        ' before 500, beyond 50 gives 100 + 200 + 50 = 350. A separate score of 0 forces the total
        ' to 0 whatever the neighbours are.
        Dim InheritedFromBefore As Integer = Math.Min(Me.mProbabilitySeparate * 2, Me.mProbabilityInheritedFromMapBefore)
        Dim InheritedFromBeyond As Integer = Math.Min(Me.mProbabilitySeparate * 2, Me.mProbabilityInheritedFromMapBeyond)
        Me.mProbabilityTotal = Me.mProbabilitySeparate + InheritedFromBefore + InheritedFromBeyond
    End Sub

    ''' <summary>
    ''' Any map type other than the three listed throws, and so do the byte-address helpers that
    ''' call this.
    ''' </summary>
    Public Function BytesPerWord() As Integer
        Select Case Me.MapType
            Case BxEngineMapTypes.Map8Bit
                Return 1
            Case BxEngineMapTypes.Map16BitLH
                Return 2
            Case BxEngineMapTypes.Map16BitHL
                Return 2
        End Select
        Throw New Exception("Map Type not defined!")
    End Function

    Public Property LastWordAddress As Integer
        Set(ByVal value As Integer)
            Me.mLastWordAddress = value
        End Set
        Get
            ' Computed lazily from geometry and cached. Example: start 0x1000 with 8x16 cells
            ' gives 0x1000 + 128 - 1 = 0x107F. A non-zero value set earlier is returned as is.
            If mLastWordAddress = 0 Then
                mLastWordAddress = Me.MapStartWordAddress + Me.mXAxisDimension * Me.mYAxisDimension - 1
            End If
            Return Me.mLastWordAddress
        End Get
    End Property

    Public Function LastByteAddress() As Integer
        ' Multiplies the last word index, so the result is the byte offset where the last word
        ' begins; e.g. word 0x107F in a 16-bit map gives 0x20FE.
        Return Me.LastWordAddress * Me.BytesPerWord
    End Function

    ''' <summary>
    ''' Builds the X and Y heading arrays with one entry per cell along each axis. For Bosch 8-bit
    ''' maps, DataArray must already be filled, as BxMapInsertMapData does before calling this. All
    ''' other maps get plain indices 0..n-1.
    ''' </summary>
    Public Sub CalculateAxisTableHeadingValues()
        Dim iStartValue As Integer
        Dim iIndex As Integer
        ReDim Me.mYAxisTableHeadingValues(Me.YAxisDimension - 1)
        ReDim Me.mXAxisTableHeadingValues(Me.XAxisDimension - 1)
        If Me.Manufacturer = BxEngineControlManufacturer.Bosch And Me.MapType = BxEngineMapTypes.Map8Bit Then
            iStartValue = 256
            ' Reads Y bytes backwards from DataArray index YAxisDimension+1 down to 2, subtracting
            ' each from a running total that starts at 256. Example: Y=3 with bytes 64,32,16 at
            ' indices 2,3,4 gives 240, 208, 144.
            For iIndex = 0 To Me.YAxisDimension - 1
                iStartValue = iStartValue - Me.DataArray(Me.YAxisDimension - iIndex + 1)
                Me.mYAxisTableHeadingValues(iIndex) = iStartValue
            Next
            iStartValue = 256
            ' X bytes are read backwards from index XAxisDimension+YAxisDimension+3 down to
            ' YAxisDimension+4; e.g. X=2, Y=3 reads indices 8 then 7, with the same running
            ' subtraction from 256.
            For iIndex = 0 To Me.XAxisDimension - 1
                iStartValue = iStartValue - Me.DataArray(Me.XAxisDimension - iIndex + Me.YAxisDimension + 3)
                Me.mXAxisTableHeadingValues(iIndex) = iStartValue
            Next
        Else
            For iIndex = 0 To Me.XAxisDimension - 1
                Me.mXAxisTableHeadingValues(iIndex) = iIndex
            Next
            For iIndex = 0 To Me.YAxisDimension - 1
                Me.mYAxisTableHeadingValues(iIndex) = iIndex
            Next
        End If
    End Sub

    Public Function GetLength() As Integer
        ' The byte count uses BxEngineDataAnalyser.GetBytesProAddress for the word size instead of
        ' BytesPerWord.
        Return Me.mXAxisDimension * Me.mYAxisDimension * BxEngineDataAnalyser.GetBytesProAddress(Me.mMapType)
    End Function

    ''' <summary>
    ''' Example result: "1A2B: 8x16 Prob:350/100 Bosch AMS (2)", that is start word in hex,
    ''' dimensions, total/separate score, manufacturer, search tool and number of row pattern types.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim sMap As String = Format(Me.MapStartWordAddress, "X4") & ": "
        sMap = sMap & Me.mXAxisDimension & "x" & Me.mYAxisDimension & " "
        sMap = sMap & "Prob:" & Me.ProbabilityTotal & "/" & Me.mProbabilitySeparate & " "
        sMap = sMap & Me.mManufacturer.ToString & " "
        sMap = sMap & Me.mFoundBySearchTool & " "
        sMap = sMap & "(" & Me.mRowPatternTypes.Count.ToString & ")"
        Return sMap
    End Function

End Class

''' <summary>
''' A row pattern found in the data: its type, where it starts and how long it runs. Clone copies
''' all three fields into a new instance.
''' </summary>
Public Class BxEngineMapRowPattern
    Public RowType As BxEngineMapRowPatternType
    Public StartOffset As Integer
    Public Length As Integer

    Public Function Clone() As BxEngineMapRowPattern
        Dim oRowPattern As New BxEngineMapRowPattern
        oRowPattern.RowType = Me.RowType
        oRowPattern.StartOffset = Me.StartOffset
        oRowPattern.Length = Me.Length
        Return oRowPattern
    End Function
End Class

''' <summary>
''' Base for each analysis stage. Callers use StartAnalysing, which must set the data object and
''' worker before the subclass's StartAnalyserTool uses them.
''' </summary>
Public MustInherit Class BxEngineMapSearcher

    ''' <summary>
    ''' Raised only when the integer overall percentage actually changes, which limits the number of
    ''' events during long loops.
    ''' </summary>
    Public Event ReportProgress(ByVal sender As Object, ByVal Percent As Integer)
    Private iPercentDone As Integer
    Private iPercentStartValue As Integer
    Private iPercentEndValue As Integer

    Protected Friend mEngineControlData As BxEngineControlData
    Protected Friend mWorker As System.ComponentModel.BackgroundWorker

    Protected Friend MustOverride Sub StartAnalyserTool()


    Public Sub StartAnalysing(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal EngineControlData As BxEngineControlData, _
                                        ByVal StartPercent As Integer, ByVal EndPercent As Integer)
        mWorker = worker
        mEngineControlData = EngineControlData
        iPercentStartValue = StartPercent
        iPercentEndValue = EndPercent
        Me.StartAnalyserTool()
    End Sub

    ''' <summary>
    ''' Maps a stage-local percentage into the window [StartPercent, EndPercent]. Example: window 40
    ''' to 70 and value 50 gives 40 + 30*50/100 = 55. A value of 0 or below reports 0, not the
    ''' window start. The Double result is rounded on conversion to Integer.
    ''' </summary>
    Protected Friend Property PercentDone As Double
        Set(ByVal value As Double)
            Dim iNewIntPercentDone As Integer
            If value > 0.0 Then
                iNewIntPercentDone = iPercentStartValue + ((iPercentEndValue - iPercentStartValue) * value / 100)
            Else
                iNewIntPercentDone = 0
            End If
            If iNewIntPercentDone <> Me.iPercentDone Then
                Me.iPercentDone = iNewIntPercentDone
                RaiseEvent ReportProgress(Me, iPercentDone)
            End If
        End Set
        Get
            Return iPercentDone
        End Get
    End Property

End Class

''' <summary>
''' Records runs of at least 128 identical values as empty ranges on the data object.
''' </summary>
Public Class BxDataEmptyAreaSearcher
    Inherits BxEngineMapSearcher

    Protected Friend Overrides Sub StartAnalyserTool()
        Dim iEquals As Integer = 0
        Dim iLastByte As Integer = -1
        Dim iNewByte As Integer
        ' iEquals counts values seen since the last change. Because the reset happens on the
        ' changing value itself, the count at the next change equals the length of the finished
        ' run.
        For iDataAddress As Integer = 0 To mEngineControlData.GetDataLastAddress
            iNewByte = mEngineControlData.GetValue(iDataAddress)
            iEquals = iEquals + 1
            If iNewByte <> iLastByte Or iDataAddress = mEngineControlData.GetDataLastAddress Then
                If iEquals >= 128 Then
                    ' Example: values at addresses 10..139 are equal and address 140 differs. At
                    ' 140 iEquals is 130, so the range starts at 140 - 130 = 10 with length 130.
                    Dim oEmptyDataRange As New BxEngineDataRange(iDataAddress - iEquals, iEquals)
                    mEngineControlData.AddEmptyRange(oEmptyDataRange)
                End If
                iEquals = 0
            End If
            iLastByte = iNewByte
        Next
    End Sub

End Class


Public Class BxMapInsertMapData
    Inherits BxEngineMapSearcher

    Private mStartAddress As Integer
    Private mAddress As Integer
    Private mRowPatterns As New Collection(Of BxEngineMapRowPattern)
    Private mAddressFirstRowPatternNumber As New Dictionary(Of Integer, Integer)
    Private mCountPatternsOnAddress() As Integer
    Private mPossiblePatterns As New Collection(Of BxEngineMapRowPatternType)
    Private mFirstRowPatternOnThisAddress As Integer

    ''' <summary>
    ''' Loads each surviving map's raw words from the data image and derives its axis headings.
    ''' </summary>
    Protected Friend Overrides Sub StartAnalyserTool()

        '--- Remove maps which end outside the data ---
        For iMapIndex As Integer = mEngineControlData.GetEngineMapCollection.Count - 1 To 0 Step -1
            If mEngineControlData.GetEngineMapCollection.Item(iMapIndex).LastWordAddress >= mEngineControlData.GetDataLength Then
                mEngineControlData.GetEngineMapCollection.RemoveAt(iMapIndex)
            End If
        Next

        For Each oMap As BxEngineMap In mEngineControlData.GetEngineMapCollection
            ' Sized to cover header through last word. Example: header 0x0FF0 and last 0x107F give
            ' 0x90 = 144 elements.
            ReDim oMap.DataArray(oMap.LastWordAddress - oMap.HeaderStartWordAddress)
            Dim iArrayPointer As Integer = 0
            For iPointer As Integer = oMap.HeaderStartWordAddress To oMap.LastWordAddress
                oMap.DataArray(iArrayPointer) = mEngineControlData.GetValue(iPointer)
                iArrayPointer += 1
            Next
            ' Must follow the copy, because Bosch 8-bit headings are read from DataArray.
            oMap.CalculateAxisTableHeadingValues()
            ' Cancellation is checked once per map, so maps already processed keep their data.
            If mWorker.CancellationPending Then Exit Sub
        Next
    End Sub

End Class

Public Class BxMapProbabilityCalculater
    Inherits BxEngineMapSearcher

    ''' <summary>
    ''' Gives each map a standalone score from its size, manufacturer, search tool and row pattern
    ''' count.
    ''' </summary>
    Protected Friend Overrides Sub StartAnalyserTool()
        Dim iOneByteProbability As Integer = 5
        Dim mOneMapProbability As Integer
        Dim oManufacturerAnalyser As New BxMapManufacturerAnalyser(mEngineControlData)
        For iMapIndex As Integer = 0 To mEngineControlData.GetEngineMapCount - 1
            Dim oMap As BxEngineMap = mEngineControlData.GetEngineMap(iMapIndex)
            ' Base score is 5 per cell; e.g. an 8x16 map starts at 640.
            mOneMapProbability = oMap.XAxisDimension * oMap.YAxisDimension * iOneByteProbability

            ' Manufacturer is read right after CheckMapManufacturer has run on the map, so any
            ' value it sets affects the multiplier.
            oManufacturerAnalyser.CheckMapManufacturer(oMap)
            Select Case oMap.Manufacturer
                Case BxEngineControlManufacturer.Bosch
                    mOneMapProbability = mOneMapProbability * 100
                Case BxEngineControlManufacturer.Siemens
                    mOneMapProbability = mOneMapProbability * 100
                Case Else
                    ' Maps from the "AMS" tool, matched case-insensitively, get ten times the
                    ' base; other unspecified maps keep it.
                    If oMap.FoundBySearchTool.ToUpper = "AMS" Then
                        mOneMapProbability = mOneMapProbability * 10
                    End If
            End Select

            ' More row pattern types lower the score: 2 scales by 0.8 (64000 becomes 51200), 3 by
            ' 0.05, and 4 or more to 0. Counts of 0 and 1 match no Case and stay unchanged.
            Select Case oMap.RowPatternTypeCount
                Case -1
                    mOneMapProbability = mOneMapProbability * 1
                Case 2
                    mOneMapProbability = mOneMapProbability * 0.8
                Case 3
                    mOneMapProbability = mOneMapProbability * 0.05
                Case Is >= 4
                    mOneMapProbability = mOneMapProbability * 0
            End Select
            oMap.ProbabilitySeparate = mOneMapProbability
            ' Passes a value already offset into 40..70, which PercentDone then maps again into
            ' this stage's window.
            Me.PercentDone = iMapIndex / mEngineControlData.GetEngineMapCount * 30 + 40
        Next
    End Sub
End Class

Public Class BxMapProbabilityInheriter
    Inherits BxEngineMapSearcher

    ''' <summary>
    ''' Lets maps that sit directly next to each other share scores, then computes each map's total.
    ''' </summary>
    Protected Friend Overrides Sub StartAnalyserTool()
        Dim mSwapToMap As New Collection(Of BxEngineMap)
        Dim iMapIndex As Integer = 0
        Dim iMapCounter As Integer = 0
        Dim iMapCountAfterSwap As Integer
        Dim oMapBeforeBegin As BxEngineMap
        Dim oCurrentMapBeforeEnde As BxEngineMap

        iMapCountAfterSwap = mEngineControlData.GetEngineMapCount
        mSwapToMap.Clear()
        ' Each map is treated as the earlier of a pair; its end address + 1 is looked up in
        ' MapStartAddressFirstEngineMapNumber to find the first map starting right after it.
        Do While iMapIndex < mEngineControlData.GetEngineMapCount
            oMapBeforeBegin = mEngineControlData.GetEngineMap(iMapIndex)
            Dim iCurrentMapBeforeEndAddress As Integer = oMapBeforeBegin.LastWordAddress + 1

            '--- Search for Maps directly above the current map ---
            If mEngineControlData.MapStartAddressFirstEngineMapNumber.ContainsKey(iCurrentMapBeforeEndAddress) Then
                Dim iCurrentMapBeforeEndFirstMapNumber As Integer = mEngineControlData.MapStartAddressFirstEngineMapNumber(oMapBeforeBegin.LastWordAddress + 1)
                ' Walks forward from that index and stops at the first map starting later. This
                ' relies on maps with the same start address sitting at consecutive indices.
                Do
                    oCurrentMapBeforeEnde = mEngineControlData.GetEngineMap(iCurrentMapBeforeEndFirstMapNumber)
                    If oCurrentMapBeforeEnde.MapStartWordAddress > iCurrentMapBeforeEndAddress Then
                        Exit Do
                    End If
                    ' Both directions are recorded. The max-keeping setters mean the strongest
                    ' neighbour on each side is the one that counts.
                    oMapBeforeBegin.ProbabilityInheritedFromMapBeyond = oCurrentMapBeforeEnde.ProbabilitySeparate
                    oCurrentMapBeforeEnde.ProbabilityInheritedFromMapBefore = oMapBeforeBegin.ProbabilitySeparate
                    iCurrentMapBeforeEndFirstMapNumber += 1
                Loop While iCurrentMapBeforeEndFirstMapNumber < mEngineControlData.GetEngineMapCount
            End If

            ' The total is fixed when the map is reached, so it only includes inheritance recorded
            ' by that point in the loop.
            oMapBeforeBegin.CalculateProbabilityTotal()

            iMapCounter += 1
            Me.PercentDone = iMapCounter / iMapCountAfterSwap * 30 + 70
            iMapIndex += 1
        Loop
    End Sub
End Class

Public Class BxMapProbabilityToLowRemover
    Inherits BxEngineMapSearcher

    ''' <summary>
    ''' Keeps only maps whose total reaches the configured minimum; a total equal to MinProbability
    ''' is kept. List order is preserved.
    ''' </summary>
    Protected Friend Overrides Sub StartAnalyserTool()
        Dim mSwapToMap As New Collection(Of BxEngineMap)
        Dim iMapIndex As Integer = 0
        Dim iMapCounter As Integer = 0
        Dim iMapCountAfterSwap As Integer
        iMapCountAfterSwap = mEngineControlData.GetEngineMapCount
        mSwapToMap.Clear()
        Do While iMapIndex < mEngineControlData.GetEngineMapCount
            Dim oMapBeforeBegin As BxEngineMap = mEngineControlData.GetEngineMap(iMapIndex)
            If oMapBeforeBegin.ProbabilityTotal >= mEngineControlData.SearchSettings.MinProbability Then
                mSwapToMap.Add(oMapBeforeBegin)
            End If
            iMapIndex += 1
            iMapCounter += 1
            Me.PercentDone = iMapCounter / iMapCountAfterSwap * 30 + 70
        Loop
        ' The survivors live in a separate collection, so clearing the original before the swap
        ' does not lose them.
        mEngineControlData.GetEngineMapCollection.Clear()
        mEngineControlData.SetEngineMapCollection(mSwapToMap)
    End Sub
End Class


Public Class BxMapRemoverOverlappingMap
    Inherits BxEngineMapSearcher

    ''' <summary>
    ''' Removes exact duplicates first, then overlapping maps, keeping the higher total each time.
    ''' </summary>
    Protected Friend Overrides Sub StartAnalyserTool()
        Dim iCompare1 As Integer = 0
        Dim iCompare2 As Integer
        Dim oMapInPosCompare1 As BxEngineMap
        Dim oMapInPosCompare2 As BxEngineMap

        'first remove all 1:1 copies, keeping the one with the higher probability
        Do While iCompare1 < mEngineControlData.GetEngineMapCount
            oMapInPosCompare1 = mEngineControlData.GetEngineMap(iCompare1)
            iCompare2 = iCompare1 + 1
            While iCompare2 < mEngineControlData.GetEngineMapCount
                oMapInPosCompare2 = mEngineControlData.GetEngineMap(iCompare2)

                '--- Are maps 1:1 the same map (both same start and end address) ---
                If oMapInPosCompare2.MapStartWordAddress = oMapInPosCompare1.MapStartWordAddress AndAlso _
                    oMapInPosCompare2.XAxisDimension = oMapInPosCompare1.XAxisDimension AndAlso _
                    oMapInPosCompare2.YAxisDimension = oMapInPosCompare1.YAxisDimension Then
                    '--- remove the map with the lower probability ---
                    If oMapInPosCompare2.ProbabilityTotal > oMapInPosCompare1.ProbabilityTotal Then
                        mEngineControlData.GetEngineMapCollection.Remove(oMapInPosCompare1)
                        ' The earlier map was removed, so its index now holds the next map.
                        ' Decrementing here cancels the later increment and restarts the inner
                        ' scan for that map.
                        iCompare1 -= 1
                        Exit While
                    Else
                        mEngineControlData.GetEngineMapCollection.Remove(oMapInPosCompare2)
                        ' Cancels the following increment so the map that shifted into this index
                        ' is compared too.
                        iCompare2 -= 1
                    End If
                End If
                iCompare2 += 1
            End While
            iCompare1 += 1
        Loop

        'second remove all overlapping copies independent from size (currently only primitive solution reducing to the high probability partner)
        iCompare1 = 0
        Do While iCompare1 < mEngineControlData.GetEngineMapCount
            oMapInPosCompare1 = mEngineControlData.GetEngineMap(iCompare1)
            iCompare2 = iCompare1 + 1
            While iCompare2 < mEngineControlData.GetEngineMapCount
                oMapInPosCompare2 = mEngineControlData.GetEngineMap(iCompare2)

                '--- Search for Maps which are overlapped by the current map ---
                If oMapInPosCompare2.MapStartWordAddress >= oMapInPosCompare1.MapStartWordAddress And oMapInPosCompare2.MapStartWordAddress <= oMapInPosCompare1.LastWordAddress _
                Or oMapInPosCompare2.LastWordAddress >= oMapInPosCompare1.MapStartWordAddress And oMapInPosCompare2.LastWordAddress <= oMapInPosCompare1.LastWordAddress Then
                    '--- remove the map with the lower probability ---
                    If oMapInPosCompare2.ProbabilityTotal > oMapInPosCompare1.ProbabilityTotal Then
                        mEngineControlData.GetEngineMapCollection.Remove(oMapInPosCompare1)
                        iCompare1 -= 1
                        Exit While
                    Else
                        mEngineControlData.GetEngineMapCollection.Remove(oMapInPosCompare2)
                        iCompare2 -= 1
                    End If
                End If
                iCompare2 += 1
            End While
            iCompare1 += 1
        Loop
    End Sub
End Class

Public Class BxMapRemoverWrongManufacturer
    Inherits BxEngineMapSearcher

    ''' <summary>
    ''' When one manufacturer clearly dominates the summed totals, removes every map of any other
    ''' manufacturer.
    ''' </summary>
    Protected Friend Overrides Sub StartAnalyserTool()
        Dim iMapIndex As Integer = 0
        Dim iBoschProbability, iSiemensProbability, iUnspecifiedProbability As Integer
        Dim oMapInPosition As BxEngineMap
        For iMapIndex = 0 To mEngineControlData.GetEngineMapCount - 1
            oMapInPosition = mEngineControlData.GetEngineMap(iMapIndex)
            ' A manufacturer outside these three cases adds to no sum.
            Select Case oMapInPosition.Manufacturer
                Case BxEngineControlManufacturer.Bosch
                    iBoschProbability += oMapInPosition.ProbabilityTotal
                Case BxEngineControlManufacturer.Siemens
                    iSiemensProbability += oMapInPosition.ProbabilityTotal
                Case BxEngineControlManufacturer.NotSpecified
                    iUnspecifiedProbability += oMapInPosition.ProbabilityTotal
            End Select
        Next

        Dim SelectedManufacturerToKeep As BxEngineControlManufacturer = BxEngineControlManufacturer.NotSpecified
        ' Requires more than ten times the other two combined. Example: Bosch 500000 against
        ' Siemens 20000 plus unspecified 10000 (300000 times... i.e. 30000 x 10 = 300000) keeps
        ' Bosch. When all sums are 0, neither test passes.
        If iBoschProbability > (iSiemensProbability + iUnspecifiedProbability) * 10 Then
            SelectedManufacturerToKeep = BxEngineControlManufacturer.Bosch
        ElseIf iSiemensProbability > (iBoschProbability + iUnspecifiedProbability) * 10 Then
            SelectedManufacturerToKeep = BxEngineControlManufacturer.Siemens
        End If

        iMapIndex = 0
        ' With no dominant manufacturer nothing is removed.
        If SelectedManufacturerToKeep <> BxEngineControlManufacturer.NotSpecified Then
            Do While iMapIndex < mEngineControlData.GetEngineMapCount
                oMapInPosition = mEngineControlData.GetEngineMap(iMapIndex)
                ' The index advances only when a map is kept, because a removal shifts the next
                ' map into the current index.
                If oMapInPosition.Manufacturer <> SelectedManufacturerToKeep Then
                    mEngineControlData.GetEngineMapCollection.Remove(oMapInPosition)
                Else
                    iMapIndex += 1
                End If
            Loop
        End If
    End Sub
End Class

End Namespace
