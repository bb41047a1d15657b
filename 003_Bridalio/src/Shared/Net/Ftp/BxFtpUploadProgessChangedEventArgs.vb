' Carries one snapshot of upload progress and derives what a progress display needs from three
' inputs: total bytes, bytes sent and the measured byte rate. The constructor computes percent
' done, remaining bytes and remaining time once, the read-only properties return them, and the two
' Formated properties turn rate and time into German display text.
Namespace [Shared].Net.Ftp
	Public Class BxFtpUploadProgessChangedEventArgs
		Inherits EventArgs

        Private myPercentDone As Double
        Public ReadOnly Property PercentDone As Double
            Get
                Return myPercentDone
            End Get
        End Property

        Private myDataRate As Double
        Public ReadOnly Property DataRate As Double
            Get
                Return myDataRate
            End Get
        End Property

        Public ReadOnly Property DataRateFormated As String
            Get
                Dim Result As String = ""
                ' The thresholds are binary: below 1024 shows bytes, below 1,048,576 KiB,
                ' otherwise MiB, each rounded to a whole number by n0; for example 524,288 gives
                ' 512 KiB/s and 3,145,728 gives 3 MiB/s.
                Select Case DataRate
                    Case Is < 1024
                        Result = String.Format("{0:n0} Byte/s", DataRate)
                    Case Is < 1048576
                        Result = String.Format("{0:n0} KiB/s", DataRate / 1024)
                    Case Else
                        Result = String.Format("{0:n0} MiB/s", DataRate / 1048576)
                End Select
                Return Result
            End Get
        End Property

        Private myTotalBytesToSend As Long
        Public ReadOnly Property TotalBytesToSend As Long
            Get
                Return myTotalBytesToSend
            End Get
        End Property

        Private myBytesSent As Long
        Public ReadOnly Property BytesSent As Long
            Get
                Return myBytesSent
            End Get
        End Property

        Private myRemainingBytesToSent As Long
        Public ReadOnly Property RemainingBytesToSent As Long
            Get
                Return myRemainingBytesToSent
            End Get
        End Property


        Private myRemainingTime As TimeSpan
        Public ReadOnly Property RemainingTime As TimeSpan
            Get
                Return myRemainingTime
            End Get
        End Property

        Public ReadOnly Property RemainingTimeFormated As String
            Get
                Dim value = RemainingTime
                Dim Result As String
                ' Under 60 s only seconds are shown, and under an hour mm:ss. Beyond that hh:mm:ss
                ' counts the total hours, so whole days are included in the hours.
                Select Case value.TotalSeconds
                    Case Is < 1
                        Result = "weniger als eine Sekunde"
                    Case Is < 60
                        ' n0 rounds the fractional seconds, so 59.6 seconds prints as 60 Sekunden.
                        Result = String.Format("{0:n0} Sekunden", value.TotalSeconds)
                    Case Is < 3600
                        ' D2 pads each part to two digits, so 125 seconds gives 02:05.
                        Result = String.Format("{0:D2}:{1:D2}", value.Minutes, value.Seconds)
                    Case Else
                        Result = String.Format("{0:00}:{1:D2}:{2:D2}", Math.Floor(value.TotalHours), value.Minutes, value.Seconds)
                End Select
                Return Result
            End Get
        End Property

        Public Sub New(ByVal totalbytesToSend As Long, ByVal bytesSent As Long, ByVal byteRatePerSec As Double)
            myPercentDone = 100
            ' With a total of zero the division would give NaN or infinity, so such a snapshot
            ' keeps 100 percent.
            If totalbytesToSend <> 0 Then
                myPercentDone = (bytesSent / totalbytesToSend) * 100
            End If
            myRemainingBytesToSent = totalbytesToSend - bytesSent
            Dim secondsRemaining As Double = 0
            ' A rate of zero or less leaves zero seconds, which RemainingTimeFormated shows as
            ' less than a second. For example, a total of 10,485,760, 5,242,880 sent and a rate of
            ' 524,288 give 50 percent, 5,242,880 bytes left and 10 seconds.
            If byteRatePerSec > 0 Then
                secondsRemaining = myRemainingBytesToSent / byteRatePerSec
            End If
            ' The seconds are converted directly; estimates beyond the TimeSpan range are capped
            ' at TimeSpan.MaxValue.
            If secondsRemaining >= TimeSpan.MaxValue.TotalSeconds Then
                myRemainingTime = TimeSpan.MaxValue
            Else
                myRemainingTime = TimeSpan.FromSeconds(secondsRemaining)
            End If

            myTotalBytesToSend = totalbytesToSend
            myBytesSent = bytesSent
            myDataRate = byteRatePerSec
        End Sub
	End Class
End Namespace
