' Lets only one BxProgrammerBX3248 at a time be active, using a shared FIFO queue and a 10 ms
' timer. AddWaitingProgrammer queues a programmer and marks it waiting. Each timer tick moves the
' next queued programmer into the active slot and clears its waiting flag. The slot is freed once
' ProgrammerFinished sets the finished flag, or after 200 ticks. All state is shared and changed
' under one lock. InitProgrammerLock must run before any other call, because it creates the timer
' and the queue.
Imports System.Timers
Imports System.Threading

Namespace Hardware

    Public Class BxProgrammerLock

        ''' <summary>
        ''' WithEvents is needed so that the Handles clause can bind the Elapsed event to
        ''' TimerEventProcessor.
        ''' </summary>
        Private Shared WithEvents ProgrammerLockTimer As System.Timers.Timer
        Private Shared WaitingProgrammers As Queue(Of BxProgrammerBX3248)
        Private Shared CurrentActiveProgrammer As BxProgrammerBX3248
        ''' <summary>
        ''' ProgrammerFinished sets this without taking the lock. It is read on the next tick, and
        ''' it is reset to False whenever a new programmer becomes active.
        ''' </summary>
        Private Shared CurrentProgrammerIsFinished As Boolean
        ''' <summary>
        ''' Counts the ticks of the current active programmer. At 10 ms per tick, the limit of 200
        ''' ticks allows roughly two seconds.
        ''' </summary>
        Private Shared TickCounter As Integer

        Private Shared ReadOnly myThreadLock As Object = New Object

        Public Shared Sub InitProgrammerLock()
            ProgrammerLockTimer = New System.Timers.Timer
            ProgrammerLockTimer.Interval = 10
            WaitingProgrammers = New Queue(Of BxProgrammerBX3248)()
        End Sub

        Private Shared Sub TimerEventProcessor(ByVal myObject As Object, ByVal myEventArgs As EventArgs) Handles ProgrammerLockTimer.Elapsed
            CentralProcessing()
        End Sub

        Private Shared Sub CentralProcessing(Optional ByVal ProgrammerToAdd As BxProgrammerBX3248 = Nothing)
            SyncLock myThreadLock
                ' The timer is stopped while processing so that ticks cannot pile up. It is
                ' restarted at the end only if work remains, so when the lock is idle it stays
                ' stopped until the next AddWaitingProgrammer.
                ProgrammerLockTimer.Stop()
                ' A call that adds a programmer only queues it. Promotion to active always happens
                ' on a later timer tick.
                If ProgrammerToAdd IsNot Nothing Then
                    WaitingProgrammers.Enqueue(ProgrammerToAdd)
                    ProgrammerToAdd.ProgrammerIsWaiting = True
                Else
                    If CurrentActiveProgrammer Is Nothing Then
                        If WaitingProgrammers.Count > 0 Then
                            CurrentActiveProgrammer = WaitingProgrammers.Dequeue()
                            CurrentActiveProgrammer.ProgrammerIsWaiting = False
                            TickCounter = 0
                            CurrentProgrammerIsFinished = False
                        End If
                    Else
                        If CurrentProgrammerIsFinished Then
                            CurrentActiveProgrammer = Nothing
                        Else
                            TickCounter += 1
                            ' After more than 200 ticks without a finish, the active programmer is
                            ' released anyway and the next tick can promote the next one in the
                            ' queue.
                            If TickCounter > 200 Then
                                CurrentActiveProgrammer.ProgrammerIsWaiting = False
                                CurrentActiveProgrammer = Nothing
                            End If
                        End If
                    End If
                End If
                ' The timer keeps running while a programmer is active or queued; otherwise it
                ' stays stopped.
                If CurrentActiveProgrammer IsNot Nothing OrElse (WaitingProgrammers IsNot Nothing AndAlso WaitingProgrammers.Count <> 0) Then
                    ProgrammerLockTimer.Start()
                End If
            End SyncLock
        End Sub

        Friend Shared Sub AddWaitingProgrammer(ByVal ProgrammerBX3248 As BxProgrammerBX3248)
            CentralProcessing(ProgrammerBX3248)
        End Sub

        ''' <summary>
        ''' Only sets the shared flag. The active slot is actually cleared on the next tick.
        ''' </summary>
        Friend Shared Sub ProgrammerFinished(ByVal ProgrammerBX3248 As BxProgrammerBX3248)
            CurrentProgrammerIsFinished = True
        End Sub

    End Class


End Namespace
