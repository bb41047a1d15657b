Imports System.Collections.ObjectModel

Namespace Hardware
''' <summary>
''' Finds maps by splitting the values after each start address into row patterns, then chaining
''' rows of equal width that follow one another directly into tables.
''' </summary>
Public Class BxMapSeacherPattern
    Inherits BxEngineMapSearcher

    ''' <summary>
    ''' First address of the row being classified; every pattern recorded during the walk starts
    ''' here.
    ''' </summary>
    Private mStartAddress As Integer
    ''' <summary>
    ''' Address of the value being compared with its predecessor; mAddress - mStartAddress is the
    ''' width reached so far.
    ''' </summary>
    Private mAddress As Integer

    ' Contains a list of all detected rowpatterns
    Private mRowPatterns As Collection(Of BxEngineMapRowPattern) = New Collection(Of BxEngineMapRowPattern)

    ' Contains the first rownumber for the given address
    ' Structure: address, row number 
    Private mAddressFirstRowPatternNumber As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)

    ' Contains a counter for the detected patterns on each address
    Private mCountPatternsOnAddress As Integer()

    ' Contains a collection of all possible patterns
    Private mPossiblePatterns As Collection(Of BxEngineMapRowPatternType) = New Collection(Of BxEngineMapRowPatternType)

    ' Contains the first rowpattern numer which will be found on this address
    Private mFirstRowPatternOnThisAddress As Integer

    ''' <summary>
    ''' Each start address begins with all nine candidate types; the walk drops them one by one as
    ''' values contradict them.
    ''' </summary>
    Private Sub InitPossibleRowPatterns()
        mPossiblePatterns.Clear()

        mPossiblePatterns.Add(BxEngineMapRowPatternType.UpOrEqual)
        mPossiblePatterns.Add(BxEngineMapRowPatternType.UpOrEqualWithThreshold)
        mPossiblePatterns.Add(BxEngineMapRowPatternType.DownOrEqual)
        mPossiblePatterns.Add(BxEngineMapRowPatternType.DownOrEqualWithThreshold)
        mPossiblePatterns.Add(BxEngineMapRowPatternType.UpAndDown)
        mPossiblePatterns.Add(BxEngineMapRowPatternType.UpAndDownWithThreshold)
        mPossiblePatterns.Add(BxEngineMapRowPatternType.DownAndUp)
        mPossiblePatterns.Add(BxEngineMapRowPatternType.DownAndUpWithThreshold)
        mPossiblePatterns.Add(BxEngineMapRowPatternType.Equal)
    End Sub


    ''' <summary>
    ''' Order matters: the search only reads the row patterns that InitializePatterns collects.
    ''' </summary>
    Protected Friend Overrides Sub StartAnalyserTool()

        Me.InitializePatterns()
        Me.StartMapPatternSearch()

    End Sub

    ''' <summary>
    ''' For each start address, walks forward comparing each value with the previous one. A rise
    ''' removes the falling and equal types, a fall removes the rising and equal types, and further
    ''' turns remove the mixed types. Equal steps change nothing. Each removal records the widths
    ''' that type still held, so one start address can yield rows of several widths and types.
    ''' </summary>
    Public Sub InitializePatterns()

        Const MaxValue = 100
        Const MinValue = 40

        Dim LastValue As Integer
        Dim ActualValue As Integer
        Dim LastDirection As BxRowDirection
        Dim ActualDirection As BxRowDirection
        Dim TempDirection As BxRowDirection
        Dim StartChangeDetected As Boolean
        Dim PatternLength As Integer

        ' Contains the byte values for each address
        Dim BytesProAddress As BxEngineControlData.BxEditorBytesProAddress

        BytesProAddress = mEngineControlData.GetBytesProAddress()

        mRowPatterns.Clear()
        mAddressFirstRowPatternNumber.Clear()

        mStartAddress = mEngineControlData.GetNextAddressOutsideEmptyRanges(-1)

        ' Set initial PercentDoneValue to 0
        PercentDone = 0

        ' Configure the counter array
        ReDim mCountPatternsOnAddress(0 To mEngineControlData.GetDataLastAddress + 1)

        ' Loop as long as the inner part is finished
        Do

            mAddress = mStartAddress + 1
            mFirstRowPatternOnThisAddress = mRowPatterns.Count

            ' The first value is only the reference; comparisons begin at mStartAddress + 1.
            LastValue = mEngineControlData.GetValue(mStartAddress)
            LastDirection = BxRowDirection.NotSpecified
            ActualDirection = BxRowDirection.NotSpecified
            TempDirection = BxRowDirection.NotSpecified
            PatternLength = 0
            StartChangeDetected = True

            ' Assume that in general all mapvalues are valid values
            Dim ValidMapValuesFound As Boolean = True

            ' Init Possible Rowpatterns
            InitPossibleRowPatterns()

            Do

                ActualValue = mEngineControlData.GetValue(mAddress)

                ' Once one value lies outside 40..100, the flag stays False for the rest of this
                ' start address, so the tolerated step shrinks from 10 to 5.
                If ActualValue < MinValue Or ActualValue > MaxValue Then
                    ' No valid mapvalues found
                    ValidMapValuesFound = False
                End If

                Dim ThresholdUp As Integer
                Dim ThresholdDown As Integer

                ' Calculate the threshold
                If ValidMapValuesFound Then
                    ThresholdUp = 10
                    ThresholdDown = 10
                Else
                    ThresholdUp = 5
                    ThresholdDown = 5
                End If

                ' Up
                If ActualValue > LastValue Then

                    ' only cound changes of direction
                    If LastDirection = BxRowDirection.DownOrEqual Then
                        ' A rise after a fall counts as one more change of direction.
                        PatternLength += 1
                    End If

                    ' Each call removes a type and records its rows. OrElse stops only when a call
                    ' reports that no candidate is left, which ends the walk. Rows recorded here
                    ' are mAddress - mStartAddress wide, so they exclude the current value: with
                    ' start 100 and a rise at 105, a removed falling type gets widths up to 5,
                    ' covering 100..104. The threshold variant of the falling type survives a rise
                    ' only if the rise is at most ThresholdUp, it is not the first step, and
                    ' PatternLength is below 2.
                    If Me.RemovePossibleRowPattern(BxEngineMapRowPatternType.DownOrEqual) _
                        OrElse Me.RemovePossibleRowPattern(BxEngineMapRowPatternType.Equal) _
                        OrElse (LastDirection = BxRowDirection.DownOrEqual _
                        AndAlso Me.RemovePossibleRowPattern(BxEngineMapRowPatternType.UpAndDown)) _
                        OrElse (StartChangeDetected _
                        AndAlso (Me.RemovePossibleRowPattern(BxEngineMapRowPatternType.DownAndUp) _
                        OrElse Me.RemovePossibleRowPattern(BxEngineMapRowPatternType.DownAndUpWithThreshold))) _
                        OrElse ((ActualValue > LastValue + ThresholdUp _
                        Or PatternLength >= 2 _
                        Or StartChangeDetected) AndAlso Me.RemovePossibleRowPattern(BxEngineMapRowPatternType.DownOrEqualWithThreshold)) Then
                        Exit Do
                    End If

                    ' Check if the threshold is ok
                    If ActualValue > LastValue + ThresholdUp Or PatternLength >= 3 Then
                        If TempDirection = BxRowDirection.DownOrEqual Then
                            ' Remove the invalid rowpattern type from possible types
                            If Me.RemovePossibleRowPattern(BxEngineMapRowPatternType.UpAndDownWithThreshold) Then
                                Exit Do
                            End If
                        End If
                        TempDirection = BxRowDirection.UpOrEqual
                    End If

                    ActualDirection = BxRowDirection.UpOrEqual
                Else
                    ' Down
                    If ActualValue < LastValue Then

                        ' only cound changes of direction
                        If LastDirection = BxRowDirection.NotSpecified Then
                            ' Only the first fall is counted. LastDirection is NotSpecified only
                            ' until the first rise or fall, because equal steps keep the previous
                            ' direction.
                            PatternLength += 1
                        End If

                        If Me.RemovePossibleRowPattern(BxEngineMapRowPatternType.UpOrEqual) _
                        OrElse Me.RemovePossibleRowPattern(BxEngineMapRowPatternType.Equal) _
                        OrElse (LastDirection = BxRowDirection.UpOrEqual _
                        AndAlso Me.RemovePossibleRowPattern(BxEngineMapRowPatternType.DownAndUp)) _
                        OrElse (StartChangeDetected _
                        AndAlso (Me.RemovePossibleRowPattern(BxEngineMapRowPatternType.UpAndDown) _
                        OrElse Me.RemovePossibleRowPattern(BxEngineMapRowPatternType.UpAndDownWithThreshold))) _
                        OrElse ((ActualValue < LastValue - ThresholdDown _
                        Or PatternLength >= 2 _
                        Or StartChangeDetected) AndAlso Me.RemovePossibleRowPattern(BxEngineMapRowPatternType.UpOrEqualWithThreshold)) Then
                            Exit Do
                        End If

                        ' Check if the threshold is ok
                        If ActualValue < LastValue - ThresholdDown Or PatternLength >= 3 Then
                            If TempDirection = BxRowDirection.NotSpecified Then
                                ' Check if we are on the first column, then we have to correct some stuff
                                If Me.RemovePossibleRowPattern(BxEngineMapRowPatternType.DownAndUpWithThreshold) Then
                                    Exit Do
                                End If
                            End If
                            TempDirection = BxRowDirection.DownOrEqual
                        End If

                        ActualDirection = BxRowDirection.DownOrEqual
                    End If
                End If

                ' From the second comparison on, the removals that apply only at the start are
                ' skipped.
                StartChangeDetected = False

                ' If we're on the last element
                ' And the other condition is false we have to remove all remaining patterns

                LastValue = ActualValue
                LastDirection = ActualDirection
                mAddress += 1

                ' Calculate the percentage
                PercentDone = (CDbl(mStartAddress) / CDbl(mEngineControlData.GetDataLength - 1)) * 10

                ' At an empty range or the maximum width, removing every remaining type records
                ' the survivors. mAddress has already advanced, so these rows include the last
                ' compared value.
                If Not mEngineControlData.CheckIfAddressIsOutsideEmptyRanges(mAddress) Or mAddress - mStartAddress >= mEngineControlData.SearchSettings.MaxPatternWidth Then

                    RemovePossibleRowPattern(BxEngineMapRowPatternType.DownAndUp)
                    RemovePossibleRowPattern(BxEngineMapRowPatternType.DownAndUpWithThreshold)
                    RemovePossibleRowPattern(BxEngineMapRowPatternType.DownOrEqual)
                    RemovePossibleRowPattern(BxEngineMapRowPatternType.DownOrEqualWithThreshold)
                    RemovePossibleRowPattern(BxEngineMapRowPatternType.Equal)
                    RemovePossibleRowPattern(BxEngineMapRowPatternType.UpAndDown)
                    RemovePossibleRowPattern(BxEngineMapRowPatternType.UpAndDownWithThreshold)
                    RemovePossibleRowPattern(BxEngineMapRowPatternType.UpOrEqual)
                    RemovePossibleRowPattern(BxEngineMapRowPatternType.UpOrEqualWithThreshold)

                    Exit Do
                End If
            Loop Until mAddress >= mEngineControlData.GetDataLastAddress

            mStartAddress = mEngineControlData.GetNextAddressOutsideEmptyRanges(mStartAddress)

        Loop Until mWorker.CancellationPending = True OrElse mStartAddress >= mEngineControlData.GetDataLastAddress - 1

    End Sub

    ''' <summary>
    ''' Removes a candidate type and records a row pattern for each width from the type's minimum
    ''' width up to the width reached. A type that was already removed records nothing. Returns True
    ''' once no candidates remain, whether or not this call removed anything.
    ''' </summary>
    Private Function RemovePossibleRowPattern(ByVal Pattern As BxEngineMapRowPatternType) As Boolean

        If mPossiblePatterns.Contains(Pattern) Then

            Dim Found As Boolean
            Dim NewObj As BxEngineMapRowPattern
            Dim ClonedRowPatternType As BxEngineMapRowPatternType
            Dim MinPatternWidth As Integer

            mPossiblePatterns.Remove(Pattern)

            MinPatternWidth = mEngineControlData.SearchSettings.MinPatternWidth(Pattern)

            For i As Integer = MinPatternWidth To mAddress - mStartAddress

                Found = False
                ClonedRowPatternType = BxEngineMapRowPatternType.NotSpecified

                ' If this is a pattern with threshold we can change the type
                ' to the pattern without threshold so we can easy check
                ' if this higher pattern exists
                Select Case Pattern
                    Case BxEngineMapRowPatternType.DownAndUpWithThreshold
                        ClonedRowPatternType = BxEngineMapRowPatternType.DownAndUp

                    Case BxEngineMapRowPatternType.DownOrEqualWithThreshold
                        ClonedRowPatternType = BxEngineMapRowPatternType.DownOrEqual

                    Case BxEngineMapRowPatternType.UpAndDownWithThreshold
                        ClonedRowPatternType = BxEngineMapRowPatternType.UpAndDown

                    Case BxEngineMapRowPatternType.UpOrEqualWithThreshold
                        ClonedRowPatternType = BxEngineMapRowPatternType.UpOrEqual
                End Select

                ' A threshold variant skips widths already recorded for its strict counterpart, so
                ' each width keeps the stricter type. Only patterns from
                ' mFirstRowPatternOnThisAddress on are checked, which are those of the current
                ' start address.
                If ClonedRowPatternType <> BxEngineMapRowPatternType.NotSpecified Then

                    ' Check so see if we found that pattern
                    For j As Integer = mFirstRowPatternOnThisAddress To mRowPatterns.Count - 1
                        If mRowPatterns(j).RowType = ClonedRowPatternType _
                            AndAlso mRowPatterns(j).Length = i Then
                            Found = True
                            Exit For
                        End If
                    Next

                End If

                If Not Found Then

                    NewObj = New BxEngineMapRowPattern
                    NewObj.RowType = Pattern
                    NewObj.StartOffset = mStartAddress
                    NewObj.Length = i

                    mRowPatterns.Add(NewObj)
                    ' Holds the index of the first pattern of each start address.
                    ' StartMapPatternSearch scans from there and stops at the first larger start,
                    ' so it relies on all patterns of one start being contiguous. This holds
                    ' because they are appended while that address is current.
                    If Not mAddressFirstRowPatternNumber.ContainsKey(mStartAddress) Then mAddressFirstRowPatternNumber.Add(mStartAddress, mRowPatterns.Count - 1)
                    mCountPatternsOnAddress(mStartAddress) += 1
                End If
            Next
        End If

        Return mPossiblePatterns.Count = 0

    End Function

    ''' <summary>
    ''' Treats each row pattern as the top row of a table and appends rows that start directly after
    ''' the previous row and have the same width. The last pattern is never used as a top row.
    ''' </summary>
    Private Sub StartMapPatternSearch()

        ' Contains the patterns which match the actual pattern
        Dim ActualFollowingPatterns As New Collection(Of BxEngineMapRowPattern)

        ' Contains the groupmap of following patterns which are available to use as patternmap
        Dim PatternGroupMap As New Collection(Of BxEngineMapRowPattern)

        ' Contains all possible rowpatterntypes
        Dim PossibleRowPatternTypes As New Collection(Of BxEngineMapRowPatternType)

        For num = 0 To mRowPatterns.Count - 2

            ' Get the actual rowpattern from the collection
            Dim ActualRowPattern As BxEngineMapRowPattern = mRowPatterns(num)

            PatternGroupMap.Clear()
            PatternGroupMap.Add(mRowPatterns(num))

            PossibleRowPatternTypes.Clear()

            ' Assume that this actual rowpattern is the start of the patternmap and is not a part of a bigger patternmap
            Dim CurrentPattern As BxEngineMapRowPattern = mRowPatterns(num)

            Do

                ' Rows are contiguous: a width-4 row at 200 is followed by a row starting at 204.
                Dim CurrentFollowingAddress = CurrentPattern.StartOffset + CurrentPattern.Length

                ' Check if there is a following address where patterns are stated
                If Not mAddressFirstRowPatternNumber.ContainsKey(CurrentFollowingAddress) Then
                    Exit Do
                End If

                ActualFollowingPatterns.Clear()

                Dim LastRowPattern As BxEngineMapRowPattern

                ' Go through all rowpatterns and collect all which are matching the actual pattern
                For counter As Integer = mAddressFirstRowPatternNumber(CurrentFollowingAddress) To mRowPatterns.Count - 1

                    LastRowPattern = mRowPatterns(counter)

                    ' See if we already left the patterns on the actual address
                    If LastRowPattern.StartOffset > CurrentFollowingAddress Then
                        Exit For
                    End If

                    ' See if the length is equal to the length of the actual rowpattern 
                    If LastRowPattern.Length = CurrentPattern.Length Then

                        ' Check only equal types for lower lines, but also up and down
                        If (LastRowPattern.Length > 4) OrElse (ActualRowPattern.RowType = LastRowPattern.RowType) Then
                            ActualFollowingPatterns.Add(LastRowPattern)
                        End If
                    End If
                Next

                ' No pattern found on this address
                ' We reached the last point of this map
                If ActualFollowingPatterns.Count = 0 Then
                    Exit Do
                End If

                Dim NewActualPattern As BxEngineMapRowPattern = Nothing

                ' Preference: a type already in the table, then the same direction as the first
                ' row, then the first candidate found.
                For Each FollowingPattern As BxEngineMapRowPattern In ActualFollowingPatterns

                    For Each PossiblePattern As BxEngineMapRowPattern In PatternGroupMap
                        If FollowingPattern.RowType = PossiblePattern.RowType Then
                            NewActualPattern = FollowingPattern
                            Exit For
                        End If
                    Next

                    If Not NewActualPattern Is Nothing Then
                        Exit For
                    End If
                Next

                ' If no pattern found with equal typ
                If NewActualPattern Is Nothing Then
                    ' Check for every pattern if the directions are equal
                    For Each FollowingPattern As BxEngineMapRowPattern In ActualFollowingPatterns
                        If BxEngineHelperTools.GetEngineMapRowPatternTypeDirection(FollowingPattern.RowType) = BxEngineHelperTools.GetEngineMapRowPatternTypeDirection(ActualRowPattern.RowType) Then
                            NewActualPattern = FollowingPattern
                            Exit For
                        End If
                        If Not NewActualPattern Is Nothing Then
                            Exit For
                        End If
                    Next
                End If

                ' Select the first pattern if we found no one with the same row-type
                If NewActualPattern Is Nothing Then
                    NewActualPattern = ActualFollowingPatterns(0)
                End If

                ' Add the detected pattern
                PatternGroupMap.Add(NewActualPattern)

                ' Verify if we can add a 
                AddEngineMapIfPatternMapSufficient(PatternGroupMap)

                ' AddEngineMapIfPatternMapSufficient runs after every added row, so one chain can
                ' register several maps of growing height, for example width 3 at heights 6, 7 and
                ' 8.
                CurrentPattern = NewActualPattern
            Loop Until PatternGroupMap.Count >= mEngineControlData.SearchSettings.MaxRowNumber

            If mWorker.CancellationPending Then
                Exit For
            End If

            ' This phase reports 10..40 percent.
            PercentDone = (CDbl(num) / CDbl(mRowPatterns.Count - 2) * 30) + 10
        Next

    End Sub


    ''' <summary>
    ''' Registers the table when it has enough rows for its width. Rows of width 1 or less never
    ''' qualify. All rows share the first row's width because only equal widths are chained. Width 2
    ''' needs 8 rows (16 values), width 6 needs 4 rows (24 values), and wider rows need 2.
    ''' </summary>
    Private Function AddEngineMapIfPatternMapSufficient(ByVal PatternMap As Collection(Of BxEngineMapRowPattern)) As Boolean

        Dim Width As Integer
        Dim Height As Integer
        Dim CheckSuccess As Boolean

        Width = PatternMap(0).Length
        Height = PatternMap.Count

        Select Case Width

            Case 2
                If Height >= 8 Then CheckSuccess = True

            Case 3
                If Height >= 6 Then CheckSuccess = True

            Case 4
                If Height >= 6 Then CheckSuccess = True

            Case 5
                If Height >= 6 Then CheckSuccess = True

            Case 6
                If Height >= 4 Then CheckSuccess = True

            Case Is > 6
                If Height >= 2 Then CheckSuccess = True

        End Select

        If CheckSuccess Then

            Dim EngineMap As BxEngineMap

            EngineMap = New BxEngineMap(mEngineControlData.ActualMapType, PatternMap(0).StartOffset, Width, Height, "MPS")

            For Each RowPattern As BxEngineMapRowPattern In PatternMap
                ' Returns False without registering when the map rejects one of the row types.
                If Not EngineMap.AddRowPatternType(RowPattern.RowType) Then
                    Return False
                End If
            Next

            mEngineControlData.AddEngineMap(EngineMap)

            Return True

        End If

        Return False

    End Function

End Class
End Namespace
