Imports Bridalio.Hardware

Namespace Hardware
    Public Class EngineMapAnalysisTests

        ''' <summary>
        ''' The tuner's analysis (what the ProgTuner licence unlocks) on an erased image that holds one
        ''' Bosch 8-bit map: header with 6 row and 8 column axis values, then 6 x 8 data bytes.
        ''' </summary>
        <Fact>
        Public Sub FindsTheBoschMapOfAnImage()
            Dim image(4095) As Byte
            For i As Integer = 0 To image.Length - 1
                image(i) = &HFF
            Next
            Dim header As Byte() = {1, 6, 10, 20, 30, 40, 50, 60, 2, 8, 5, 10, 15, 20, 25, 30, 35, 40}
            Array.Copy(header, 0, image, &H800, header.Length)
            For y As Integer = 0 To 5
                For x As Integer = 0 To 7
                    image(&H800 + header.Length + y * 8 + x) = CByte(45 + x * 5 + y * 2)
                Next
            Next

            Dim worker As New ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
            Dim settings As New BxEngineTunerControlSettings With {.SearchFor8BitMaps = True}
            Dim maps = BxEngineDataAnalyser.StartEngineDataAnalyser(worker, New ComponentModel.DoWorkEventArgs(Nothing), image, settings)

            Dim map As BxEngineMap = Assert.Single(maps)
            Assert.Equal(&H812, map.MapStartWordAddress)
            Assert.Equal(8, map.XAxisDimension)
            Assert.Equal(6, map.YAxisDimension)
            Assert.Equal(BxEngineMapTypes.Map8Bit, map.MapType)
            Assert.Equal(BxEngineControlManufacturer.Bosch, map.Manufacturer)
        End Sub

    End Class
End Namespace
