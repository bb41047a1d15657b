' Stores a number as an unsigned 64-bit magnitude plus a separate sign flag, so magnitudes up to
' ULong.MaxValue can carry a sign. The flag is kept exactly as given, even for a zero magnitude.
Namespace [Shared].BxTypes

    Public Structure BxSignedULong

        Private m_Value As ULong
        Private m_Negativ As Boolean

        Public ReadOnly Property IsNegative() As Boolean
            Get
                Return m_Negativ
            End Get
        End Property

        <CLSCompliant(False)> _
        Public ReadOnly Property Value() As ULong
            Get
                Return m_Value
            End Get
        End Property

        <CLSCompliant(False)> _
        Public Sub New(ByVal value As ULong, ByVal isNegative As Boolean)
            m_Value = value
            m_Negativ = isNegative
        End Sub

        ''' <summary>
        ''' Example: (5, False) gives "+5", (0, False) gives "0" and (0, True) gives "-0".
        ''' </summary>
        Public Overrides Function ToString() As String
            If Me.m_Negativ Then
                Return "-" & Me.Value.ToString
            Else
                If Me.Value = 0 Then
                    Return "0"
                End If
                Return "+" & Me.Value.ToString
            End If
        End Function

    End Structure

End Namespace
