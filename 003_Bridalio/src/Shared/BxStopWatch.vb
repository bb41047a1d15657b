' Wraps System.Diagnostics.Stopwatch and records in a BxStopWatchState value whether it is
' running. Start must be called first, because the inner stopwatch is Nothing until then. Start
' and Restart create a fresh stopwatch counting from zero, while Continue resumes the current one
' and keeps its elapsed time.
Namespace [Shared]

#Region " Members of Bridalio.Shared "

    Public Class BxStopWatch
#Region " Fields "
        Private myInternalStopwatch As Stopwatch
        Private myState As BxStopWatchState
#End Region

#Region " Properties "

        Public ReadOnly Property State() As BxStopWatchState
            Get
                Return myState
            End Get
        End Property

        Public ReadOnly Property ElapsedTime() As TimeSpan
            Get
                Return myInternalStopwatch.Elapsed
            End Get
        End Property

#End Region

#Region " Methods "

        Public Sub [Stop]()
            myInternalStopwatch.Stop()
            myState = BxStopWatchState.Stopped
        End Sub

        ''' <summary>
        ''' Has the same effect as Stop; Continue resumes after either one.
        ''' </summary>
        Public Sub Pause()
            myInternalStopwatch.Stop()
            myState = BxStopWatchState.Stopped

        End Sub

        Public Sub Start()
            myInternalStopwatch = Stopwatch.StartNew()
            myState = BxStopWatchState.Running
        End Sub

        ''' <summary>
        ''' Clears the elapsed time and halts the inner stopwatch, but leaves State unchanged.
        ''' </summary>
        Public Sub Reset()
            myInternalStopwatch.Reset()
        End Sub

        Public Sub Restart()
            Start()
        End Sub

        Public Overloads Sub [Continue]()
            myInternalStopwatch.Start()
            myState = BxStopWatchState.Running
        End Sub

#End Region

    End Class

#End Region

End Namespace
