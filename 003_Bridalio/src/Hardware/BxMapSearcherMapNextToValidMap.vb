' For each map found so far, asks a manufacturer analyser whether another map starts right after
' that map's last word. Any map it returns is added to the data.
Namespace Hardware
Public Class BxMapSearcherMapNextToValidMap
    Inherits BxEngineMapSearcher

    Protected Friend Overrides Sub StartAnalyserTool()


        Dim ManufacturerAnalyser As BxMapManufacturerAnalyser
        Dim NewEngineMap As BxEngineMap

        ManufacturerAnalyser = New BxMapManufacturerAnalyser(mEngineControlData)

        ' VB evaluates the upper bound once, so maps added during this loop are not visited in
        ' this pass.
        For i As Integer = 0 To mEngineControlData.GetEngineMapCount - 1

            Dim ActualMap As BxEngineMap

            ActualMap = mEngineControlData.GetEngineMap(i)

            NewEngineMap = ManufacturerAnalyser.CheckMapManufacturer(ActualMap.LastWordAddress + 1)

            If Not NewEngineMap Is Nothing Then

                ' The new map was created
                mEngineControlData.AddEngineMap(NewEngineMap)

            End If

        Next

    End Sub
End Class
End Namespace
