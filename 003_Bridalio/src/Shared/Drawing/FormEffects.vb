' Fades a form's Opacity from a start value to an end value over a given time, optionally after a
' delay, driven by a Windows Forms timer. The public Fade call keeps one FadeDetails object per
' form handle in a shared list and reuses it when that form is faded again, so a new request
' restarts the running one. Each FadeDetails removes itself from the list through its FadeFinished
' event when its fade ends. A fade runs in two phases on the same timer: a single delay tick, then
' repeated steps that set the opacity from the elapsed time.
Imports System.Windows.Forms
Imports System.Environment

Namespace [Shared].Drawing

    ''' <summary>
    ''' Diese Klasse realisiert einfache Form-Effekte
    ''' </summary>
    Public Class FormEffects

        Private Class FadeDetails

            ''' <summary>
            ''' Interval in milliseconds between opacity steps once the delay phase is over.
            ''' </summary>
            Private Const mStepTime As Integer = 20

            Delegate Sub FadeFinishedEventHandler(ByVal sender As Object)
            Public Event FadeFinished As FadeFinishedEventHandler

            Private mForm As Form
            Private mStartFadeTime As Date
            Private mDelayRuns As Boolean
            Private mDelayTimeMilliseconds As Integer
            Private mStartOpacity As Double
            Private mEndOpacity As Double
            Private mOpacity As Double
            Private mFadeTimeMilliseconds As Integer
            Private WithEvents mTimer As New Timer

            Public ReadOnly Property Form() As Form
                Get
                    Return mForm
                End Get
            End Property

            Friend Sub Fade(ByVal Form As Form, ByVal DelayTimeMilliseconds As Integer, ByVal StartOpacity As Double, ByVal EndOpacity As Double, ByVal FadeTimeMilliseconds As Integer)
                mForm = Form
                mDelayTimeMilliseconds = DelayTimeMilliseconds
                mStartOpacity = StartOpacity
                mOpacity = StartOpacity
                mEndOpacity = EndOpacity
                mFadeTimeMilliseconds = FadeTimeMilliseconds

                ' A positive delay makes the first tick only end the delay phase; with zero or
                ' less, the fade phase is set up at once.
                If mDelayTimeMilliseconds > 0 Then
                    mTimer.Interval = mDelayTimeMilliseconds
                    mDelayRuns = True
                Else
                    DelayTimeEnd()
                End If
                mTimer.Enabled = True
            End Sub

            Private Sub DelayTimeEnd()
                mTimer.Interval = mStepTime
                mStartFadeTime = Now
                mDelayRuns = False

                ' On the Win32Windows platform there is no animation: the form jumps straight to
                ' its final state, fully opaque and refreshed when fading in, or transparent and
                ' hidden when fading out, and the fade finishes immediately.
                Select Case mOsInfo.Platform
                    Case PlatformID.Win32Windows
                        If mEndOpacity > mStartOpacity Then
                            mForm.Opacity = 1
                            mForm.Refresh()
                            Finished()
                        Else
                            mForm.Opacity = 0
                            mForm.Hide()
                            Finished()
                        End If

                End Select
            End Sub

            Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles mTimer.Tick

                If mDelayRuns Then
                    DelayTimeEnd()
                Else
                    ' Progress comes from the clock rather than from counting ticks, so late ticks
                    ' don't slow the fade; for example, fading from 0 to 1 over 500 ms, a tick 250
                    ' ms after the start gives f = 0.5 and opacity 0.5.
                    Dim ts As TimeSpan = Now.Subtract(mStartFadeTime)
                    Dim f As Double = ts.TotalMilliseconds / mFadeTimeMilliseconds
                    mOpacity = mStartOpacity + (f * (mEndOpacity - mStartOpacity))
                    ' The timer stops once the fade time has elapsed, at the end value.
                    If f >= 1 Then mOpacity = mEndOpacity : Finished()
                    ' Opacity is clamped to the 0..1 range a form accepts, and reaching either
                    ' bound also ends the fade.
                    If mOpacity < 0 Then mOpacity = 0 : Finished()
                    If mOpacity > 1 Then mOpacity = 1 : Finished()
                    mForm.Opacity = mOpacity
                End If
            End Sub

            Private Sub Finished()
                ' The timer stops before the event is raised, so no further tick changes the form
                ' after listeners have been told.
                mTimer.Enabled = False
                RaiseEvent FadeFinished(Me)
            End Sub

        End Class

        ''' <summary>
        ''' Holds the FadeDetails of every fade still in progress; an entry leaves the list when its
        ''' FadeFinished event fires.
        ''' </summary>
        Private Shared FadeDetailList As New ArrayList
        Private Shared mOsInfo As OperatingSystem = Environment.OSVersion


        ''' <summary>
        ''' Löst einen Fade-Effekt für eine Form aus.
        ''' </summary>
        ''' <param name="Form">Das Form, für das der Effekt ausgelöst wird</param>
        ''' <param name="DelayTimeMilliseconds">Die Verzögerung (in 1000stel Sekunden) zwischen Aufruf und Start des Effekts</param>
        ''' <param name="StartOpacity">Die Durchsichtigkeit zu Beginn des Effekts (0..1)</param>
        ''' <param name="EndOpacity">Die Durchsichtigkeit am Ende des Effekts (0..1)</param>
        ''' <param name="FadeTimeMilliseconds">Die Dauer (in 1000stel Sekunden) des Effekts</param>
        ''' <remarks>Wenn für ein Form bereits ein Fadeeffeckt läuft, wird 
        ''' diese Effekt abgebrochen, bevor der neue Effekt startet.</remarks>
        Public Shared Sub Fade(ByVal Form As Form, ByVal DelayTimeMilliseconds As Integer, ByVal StartOpacity As Double, ByVal EndOpacity As Double, ByVal FadeTimeMilliseconds As Integer)
            mOsInfo = Environment.OSVersion
            Dim fd As FadeDetails
            For Each fd In FadeDetailList
                ' Forms are matched by window handle, so a form that is already fading is
                ' restarted with the new values instead of getting a second timer.
                If fd.Form.Handle = Form.Handle Then
                    fd.Fade(Form, DelayTimeMilliseconds, StartOpacity, EndOpacity, FadeTimeMilliseconds)
                    Exit Sub
                End If
            Next

            fd = New FadeDetails
            AddHandler fd.FadeFinished, AddressOf FadeDetails_FadeFinished
            FadeDetailList.Add(fd)
            fd.Fade(Form, DelayTimeMilliseconds, StartOpacity, EndOpacity, FadeTimeMilliseconds)
        End Sub

        Private Shared Sub FadeDetails_FadeFinished(ByVal sender As Object)
            FadeDetailList.Remove(sender)
        End Sub

    End Class

End Namespace
