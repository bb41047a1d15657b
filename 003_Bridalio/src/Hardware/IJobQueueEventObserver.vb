Namespace Hardware

    ''' <summary>
    ''' Receives the events of a ProgrammerJobQueue (ProcessControl, BxHexDataControl).
    ''' </summary>
    Public Interface IJobQueueEventObserver
        ''' <summary>
        ''' Unlike every other callback here, the sender is the started BxProcessJob, not the
        ''' ProgrammerJobQueue.
        ''' </summary>
        Sub QueueJobStarted(ByVal sender As BxProcessJob)
        Sub QueueJobFinished(ByVal sender As ProgrammerJobQueue)
        Sub AllQueueJobsFinished(ByVal sender As ProgrammerJobQueue)
        Sub AsyncProgrammerJobStopped(ByVal sender As ProgrammerJobQueue)
        Sub ShowBufferInHexEditor(ByVal sender As ProgrammerJobQueue)
        ''' <summary>
        ''' Cancellation by fault and by stop arrive through separate callbacks of the same shape,
        ''' so an observer can tell the two causes apart while both pass the abortFurtherCopies flag
        ''' with the queue.
        ''' </summary>
        Sub JobQueueCanceledByFault(ByVal sender As ProgrammerJobQueue, ByVal abortFurtherCopies As Boolean)
        Sub JobQueueCanceledByStop(ByVal sender As ProgrammerJobQueue, ByVal abortFurtherCopies As Boolean)
    End Interface

End Namespace
