Imports System.Collections.ObjectModel

Namespace Hardware
''' <summary>
''' Minimum and maximum value of one table row, and the positions in the row where they occur.
''' </summary>
Public Class BxMapRow

    ' x.dimension
    Public mStartAddress As Integer

    ' xdimension
    Public XDimension As Integer

    ' min value
    Public MinValue As Integer = Integer.MaxValue

    ' max value
    Public MaxValue As Integer = 0

    ' Minvalue offset
    Public MinValuePosition As Integer

    ' Maxvalues offset
    Public MaxValuePosition As Integer

    Public Sub New(ByVal StartAddress As Integer)
        mStartAddress = StartAddress
    End Sub

    Public ReadOnly Property StartAddress() As Integer
        Get
            Return mStartAddress
        End Get
    End Property

End Class

''' <summary>
''' Tries each start address as a table with row lengths 12 to 16 and up to 16 rows. A table is
''' accepted while the columns holding each row's minimum and maximum stay within one column of each
''' other across rows.
''' </summary>
Public Class BxMapSearcherAdvanced
    Inherits BxEngineMapSearcher

    Protected Friend Overrides Sub StartAnalyserTool()

        Dim MaxRowLength As Integer
        Dim MinLeftMin As Integer
        Dim MaxLeftMin As Integer
        Dim MaxLeftMinIndex As Integer
        Dim MinRowPosition As Integer

        Dim LastRow As BxMapRow
        Dim BoundaryRows As Collection(Of BxMapRow)
        Dim FirstRowAddress As Integer

        Dim NewEngineMap As BxEngineMap

        MaxRowLength = 16

        BoundaryRows = New Collection(Of BxMapRow)

        FirstRowAddress = 0

        Do
            ' Start with Y-Length for 12
            For ActualYLength As Integer = 12 To MaxRowLength

                BoundaryRows.Clear()

                ' Starting at 16, above every position 0..15, lets the first row set the minimum.
                MinLeftMin = MaxRowLength

                MaxLeftMin = MaxRowLength
                MaxLeftMinIndex = 0
                ' LastRow starts with MaxValue 0, so the halving check cannot stop at the first
                ' row.
                LastRow = New BxMapRow(0)

                MinRowPosition = 0

                ' Detect boundaries
                For ActualXRow As Integer = 0 To 15

                    Dim NewBoundaryRow As BxMapRow

                    NewBoundaryRow = New BxMapRow(FirstRowAddress)

                    ' Go through all Y's
                    For YOnScale As Integer = 0 To ActualYLength - 1
                        Dim ActualAddress As Integer
                        Dim ActualValue As Integer

                        ' Row x begins x row lengths after the start; with length 12, row 3 begins
                        ' at FirstRowAddress + 36.
                        ActualAddress = FirstRowAddress + (ActualXRow * ActualYLength) + YOnScale

                        ' Near the end of the data the row is cut short, and its minimum and
                        ' maximum come only from the values read.
                        If ActualAddress > mEngineControlData.GetDataLength() - 1 Then
                            Exit For
                        End If

                        ActualValue = mEngineControlData.GetValue(ActualAddress)

                        ' Remember min values
                        If ActualValue < NewBoundaryRow.MinValue Then
                            NewBoundaryRow.MinValue = ActualValue
                            NewBoundaryRow.MinValuePosition = YOnScale
                        End If

                        ' Remember max values
                        If ActualValue > NewBoundaryRow.MaxValue Then
                            NewBoundaryRow.MaxValue = ActualValue
                            NewBoundaryRow.MaxValuePosition = YOnScale
                        End If
                    Next

                    ' Min values
                    ' Check if the actual row is a new minimum leftmin
                    MinLeftMin = Math.Min(NewBoundaryRow.MinValuePosition, MinLeftMin)

                    ' Check if this row has a bigger minvalue
                    MinRowPosition = Math.Max(NewBoundaryRow.MinValuePosition, MinRowPosition)

                    ' Max values
                    MaxLeftMin = Math.Min(NewBoundaryRow.MaxValuePosition, MaxLeftMin)

                    ' Check if this row has a bigger maxvalue
                    MaxLeftMinIndex = Math.Max(NewBoundaryRow.MaxValuePosition, MaxLeftMinIndex)

                    ' Check if we just moved max 1 on the leftmin
                    If MinRowPosition - MinLeftMin > 1 Or MaxLeftMinIndex - MaxLeftMin > 1 Then
                        Exit For
                    End If

                    ' Check if we reached min or max
                    If MinLeftMin = MaxLeftMin Or MinRowPosition = MaxLeftMinIndex Then
                        Exit For
                    End If

                    ' Check if the new value is the half or more of the last maxvalue
                    If Not LastRow Is Nothing Then
                        ' Stops when a row's maximum falls below half of the previous row's
                        ' maximum.
                        If LastRow.MaxValue > NewBoundaryRow.MaxValue * 2 Then
                            Exit For
                        End If
                    End If

                    ' Check if the max value crossed the minvalue and min value crossed the max value
                    If ActualXRow >= 7 Then
                        If MinLeftMin <> MaxLeftMinIndex + 1 AndAlso MaxLeftMin <> MinRowPosition + 1 Then

                            NewEngineMap = New BxEngineMap(mEngineControlData.ActualMapType, FirstRowAddress, ActualYLength, ActualXRow + 1, "AMS")
                            NewEngineMap.Name = "Advanced"

                            mEngineControlData.AddEngineMap(NewEngineMap)
                        End If
                    End If

                    BoundaryRows.Add(NewBoundaryRow)
                    LastRow = NewBoundaryRow

                Next
            Next

            FirstRowAddress = mEngineControlData.GetNextAddressOutsideEmptyRanges(FirstRowAddress)

            ' Exit loop when it reaches the end of the data
            If FirstRowAddress >= mEngineControlData.GetDataLastAddress - 1 Then
                Exit Do
            End If

        Loop


    End Sub

End Class
End Namespace
