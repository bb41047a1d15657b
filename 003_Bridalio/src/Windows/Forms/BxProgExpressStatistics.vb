Namespace Windows.Forms
''' <summary>
''' Helperklasse zum Aufzeichnen der ProgExpress-Statistik.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class BxProgExpressStatistics
  ' Create a private shared member to hold the sole instance of the
  ' ProgExpressStatistics class
  Private Shared theInstance As BxProgExpressStatistics

  ' Create a public shared property to access the ProgExpressStatistics instance
  Public Shared ReadOnly Property Instance() As BxProgExpressStatistics
    Get
      ' Created on first access. All callers share this one counter.
      If (theInstance Is Nothing) Then
        theInstance = New BxProgExpressStatistics()
      End If
      Return theInstance
    End Get
  End Property

  Private Sub New()
    ' I don't want a public default constructor. It's not needed
  End Sub

  ''' <summary>
  ''' Date.MinValue until set, which makes Runtime huge and every rate close to zero.
  ''' </summary>
  Private _StartupTime As Date
  Private _PassedChips As Long
  Private _FailedChips As Long
  Private _ProductionCounter As Boolean

  Public Property StartupTime() As Date
    Get
      Return _StartupTime
    End Get
    Set(ByVal value As Date)
      _StartupTime = value
    End Set
  End Property

  Public Property PassedChips() As Long
    Get
      Return _PassedChips
    End Get
    Set(ByVal value As Long)
      _PassedChips = value
    End Set
  End Property

  Public Property FailedChips() As Long
    Get
      Return _FailedChips
    End Get
    Set(ByVal value As Long)
      _FailedChips = value
    End Set
  End Property

  Public ReadOnly Property Runtime() As TimeSpan
    Get
      ' Measured against local Now, so StartupTime should also be local time.
      Return Now.Subtract(StartupTime)
    End Get
  End Property

  ''' <summary>
  ''' Counts passed chips only. Example: 1200 passed in 600 s gives 2/s, 120/min, 7200/h and
  ''' 172800/day.
  ''' </summary>
  Public ReadOnly Property ChipsPerSecond() As Double
    Get
      ' Double division does not throw. Zero runtime gives Infinity, or NaN when no chip has
      ' passed.
      Return (PassedChips / Runtime.TotalSeconds)
    End Get
  End Property

  Public ReadOnly Property ChipsPerMinute() As Double
    Get
      Return ChipsPerSecond * 60
    End Get
  End Property

  Public ReadOnly Property ChipsPerHour() As Double
    Get
      Return ChipsPerMinute * 60
    End Get
  End Property

  Public ReadOnly Property ChipsPerDay() As Double
    Get
      Return ChipsPerHour * 24
    End Get
  End Property

  ''' <summary>
  ''' Only stored here. No rate or count in this class depends on it.
  ''' </summary>
  Public Property ProductionCounter() As Boolean
    Get
      Return _ProductionCounter
    End Get
    Set(ByVal value As Boolean)
      _ProductionCounter = value
    End Set
  End Property

End Class

End Namespace
