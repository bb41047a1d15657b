' Holds X and Y as 64-bit values in a mutable structure. The default instance has both at zero,
' and the constructor sets both at once.
Namespace [Shared].BxTypes
    Public Structure BxLongPoint
        Private m_X As Long
        Private m_Y As Long

        Public Property X() As Long
            Get
                Return m_X
            End Get
            Set(ByVal value As Long)
                m_X = value
            End Set
        End Property

        Public Property Y() As Long
            Get
                Return m_Y
            End Get
            Set(ByVal value As Long)
                m_Y = value
            End Set
        End Property

        Public Sub New(ByVal x As Long, ByVal y As Long)
            m_X = x
            m_Y = y
        End Sub
    End Structure
End Namespace
