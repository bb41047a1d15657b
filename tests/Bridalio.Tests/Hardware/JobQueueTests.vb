Imports Bridalio.Hardware

Namespace Hardware
    ''' <summary>
    ''' Runs in the "SimulatedProgrammer" collection with the other tests that load the shared
    ''' databases.
    ''' </summary>
    <Collection("SimulatedProgrammer")>
    Public Class JobQueueTests

        <Fact>
        Public Sub ChipStepsQueueOnlyWithTheirChipChosen()
            App.AppTestEnvironment.UseBuiltDatabases()
            Dim queue As New ProgrammerJobQueue(Nothing)
            ' A chip job with no chip chosen throws NoChipSelected rather than returning False,
            ' both for erasing and for reading into the buffer.
            Assert.Throws(Of BxErrors.NoChipSelected)(Function() queue.AddToJobQueue(BxProcessJob.EraseChip, Nothing))
            Assert.Throws(Of BxErrors.NoChipSelected)(Function() queue.AddToJobQueue(BxProcessJob.ReadChipDataIntoBuffer, Nothing))

            ' Only the destination chip is set; the source chip stays unset.
            queue.SetDestinationChipVariant(2, "AMD AM29F010")
            Assert.True(queue.AddToJobQueue(BxProcessJob.EraseChip, Nothing))
            Assert.True(queue.AddToJobQueue(BxProcessJob.ProgramChipDataWithBuffer, Nothing))
            ' Reading needs the source chip, which is still not chosen.
            Assert.Throws(Of BxErrors.NoChipSelected)(Function() queue.AddToJobQueue(BxProcessJob.VerifySourceChipDataWithBuffer, Nothing))
            ' Only the two accepted jobs are queued; calls that threw added nothing.
            Assert.Equal(2, queue.Count)
        End Sub

    End Class
End Namespace
