' Scans the data byte by byte for runs of at least four values between 112 and &H90 (144). When
' such a run ends, it checks whether the byte a run-length before the run holds the run length. If
' it does, the run is registered as a one-column map named "OneRow".
Imports Bridalio.Hardware

Namespace Hardware
Friend Class BxEngineOneColSearcher
    Inherits BxEngineMapSearcher

    Private MinValue As Integer = 112
    Private MaxValue As Integer = &H90

    Protected Friend Overrides Sub StartAnalyserTool()

        Dim ActualValue As Integer
        Dim CounterInRange As Integer

        For i As Integer = 0 To mEngineControlData.GetDataLastAddress

            ActualValue = mEngineControlData.GetValue(i)

            ' Check if values 
            If ActualValue >= MinValue And ActualValue <= MaxValue Then
                CounterInRange += 1
            Else
                Dim AddressBeforeMap As Integer

                If CounterInRange >= 4 Then

                    ' The run starts at i - CounterInRange, and this steps back a further
                    ' CounterInRange + 1 bytes. Example: five in-range values at 100..104 end at i
                    ' = 105, so the check reads address 94 and needs the value 5 there.
                    AddressBeforeMap = (i - CounterInRange) - CounterInRange - 1

                    ' Check if there is the value on exact the correct place for a threshold
                    If mEngineControlData.GetValue(AddressBeforeMap) = CounterInRange Then

                        Dim EngineMap As BxEngineMap

                        EngineMap = New BxEngineMap(mEngineControlData.ActualMapType, i - CounterInRange, 1, CounterInRange, "OCS")
                        EngineMap.Name = "OneRow"

                        mEngineControlData.AddEngineMap(EngineMap)

                    End If

                End If

                CounterInRange = 0
            End If
        Next

    End Sub
End Class
End Namespace
