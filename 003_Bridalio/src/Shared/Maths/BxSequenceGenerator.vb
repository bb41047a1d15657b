' Produces a stepping Long counter that stays within Minimum..Maximum (0..255 by default). When a
' step leaves the range, the value either wraps around or stops at the limit. Value starts at 0
' and takes StartValue only when Reset is called.
Namespace [Shared].Maths

    Public Class BxSequenceGenerator
        Dim myValue As Long
        Dim myStartValue As Long
        Dim myMinimum As Long = 0
        Dim myMaximum As Long = 255
        Dim mySequenceStep As Long = 1
        Dim myAllowOverflow As Boolean = True

        Public Property Value() As Long
            Get
                Return myValue
            End Get
            Private Set(ByVal newValue As Long)
                If myValue <> newValue Then
                    myValue = newValue
                End If
            End Set
        End Property

        Property StartValue() As Long
            Get
                Return myStartValue
            End Get
            Set(ByVal value As Long)
                If myStartValue <> value Then
                    ' StartValue is clamped to the limits in force when it is set; later changes
                    ' to Minimum or Maximum don't clamp it again.
                    myStartValue = Math.Max(Minimum, Math.Min(Maximum, value))
                End If
            End Set
        End Property

        Property Minimum() As Long
            Get
                Return myMinimum
            End Get
            Set(ByVal newValue As Long)
                If newValue <> myMinimum Then
                    myMinimum = newValue
                    ' Raising the lower limit pulls the current value up to it when needed.
                    Value = Math.Max(Value, Minimum)
                End If
            End Set
        End Property

        Property Maximum() As Long
            Get
                Return myMaximum
            End Get
            Set(ByVal newValue As Long)
                If newValue <> myMaximum Then
                    myMaximum = newValue
                    ' Lowering the upper limit pulls the current value down to it when needed.
                    Value = Math.Min(Value, Maximum)
                End If
            End Set
        End Property

        Property SequenceStep() As Long
            Get
                Return mySequenceStep
            End Get
            Set(ByVal value As Long)
                mySequenceStep = value
            End Set
        End Property

        Property AllowOverflow() As Boolean
            Get
                Return myAllowOverflow
            End Get
            Set(ByVal value As Boolean)
                myAllowOverflow = value
            End Set
        End Property

        Public Sub NextValue()
            ' SequenceStep may be negative; the lower-limit branch below then handles a value that
            ' leaves the range.
            Value += SequenceStep
            If Value > Maximum Then
                If AllowOverflow Then
                    ' Wraps by subtracting Maximum - Minimum + 1: with Minimum 0 and Maximum 255,
                    ' 254 + 3 = 257 becomes 1.
                    Value -= Maximum - Minimum + 1
                Else
                    Value = Maximum
                End If
            Else
                If Value < Minimum Then
                    If AllowOverflow Then
                        ' Wraps from below onto the top of the range: with Minimum 0 and Maximum
                        ' 255, 1 - 3 = -2 becomes 255 - 2 + 1 = 254.
                        Value = Maximum - (Minimum - Value) + 1
                    Else
                        ' With overflow off, the value stops at Minimum.
                        Value = Minimum
                    End If
                End If
            End If
        End Sub

        Public Sub Reset()
            Value = StartValue
        End Sub

    End Class

End Namespace
