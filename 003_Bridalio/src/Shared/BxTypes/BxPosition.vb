Namespace [Shared].BxTypes
    ''' <summary>
    ''' Beschreibt die Position in einer Textdatei Zeile/Spalte
    ''' </summary>
    Public Structure BxPosition

        Private m_Line As Long
        Private m_Column As Long
        ''' <summary>
        ''' This is a changeable shared field, so assigning it changes Empty for every user.
        ''' </summary>
        Public Shared Empty As New BxPosition(0, 0)

        ''' <summary>
        ''' Beschreibt die Position in einer Textdatei Zeile/Spalte
        ''' </summary>
        Public Property Line() As Long
            Get
                Return m_Line
            End Get
            Set(ByVal Value As Long)
                m_Line = Value
            End Set
        End Property

        ''' <summary>
        ''' Beschreibt die Position in einer Textdatei Zeile/Spalte
        ''' </summary>
        Public Property Column() As Long
            Get
                Return m_Column
            End Get
            Set(ByVal Value As Long)
                m_Column = Value
            End Set
        End Property

        ''' <summary>
        ''' Beschreibt die Position in einer Textdatei Zeile/Spalte
        ''' </summary>
        Public Sub New(ByVal Line As Long, ByVal Column As Long)
            m_Line = Line
            m_Column = Column
        End Sub

        ''' <summary>
        ''' Beschreibt die Position in einer Textdatei Zeile/Spalte
        ''' </summary>
        ''' <param name="pt">als PointType(Integer)</param>
        Public Sub New(ByVal pt As Point)
            ' Point.Y becomes the line and Point.X the column.
            m_Line = pt.Y
            m_Column = pt.X
        End Sub

        ''' <summary>
        ''' Beschreibt die Position in einer Textdatei Zeile/Spalte
        ''' </summary>
        ''' <returns>ob eine Position kleiner als eine andere ist.</returns>
        Public Overloads Shared Operator <(ByVal op1 As BxPosition, ByVal op2 As BxPosition) As Boolean
            ' Orders by line first, then column, so (2,9) < (3,0). When op1.Line is greater, the
            ' operator falls through and returns False.
            If op1.Line < op2.Line Then
                Return True
            ElseIf op1.Line = op2.Line Then
                Return op1.Column < op2.Column
            End If
        End Operator

        ''' <summary>
        ''' Beschreibt die Position in einer Textdatei Zeile/Spalte
        ''' </summary>
        Public Overloads Shared Operator >(ByVal op1 As BxPosition, ByVal op2 As BxPosition) As Boolean
            ' When op1.Line is smaller, the operator falls through and returns False.
            If op1.Line > op2.Line Then
                Return True
            ElseIf op1.Line = op2.Line Then
                Return op1.Column > op2.Column
            End If
        End Operator

        ''' <summary>
        ''' Beschreibt die Position in einer Textdatei Zeile/Spalte
        ''' </summary>
        Public Overloads Shared Operator =(ByVal op1 As BxPosition, ByVal op2 As BxPosition) As Boolean
            Return (op1.Line = op2.Line) AndAlso (op1.Column = op2.Column)
        End Operator

        ''' <summary>
        ''' Beschreibt die Position in einer Textdatei Zeile/Spalte
        ''' </summary>
        Public Overloads Shared Operator <>(ByVal op1 As BxPosition, ByVal op2 As BxPosition) As Boolean
            Return (op1.Line <> op2.Line) OrElse (Not op1.Column = op2.Column)
        End Operator

        ''' <summary>
        ''' Beschreibt die Position in einer Textdatei Zeile/Spalte
        ''' </summary>
        Public Overrides Function ToString() As String
            ' Doubled braces are literal in String.Format, giving text such as {Line=3;Column=7}.
            Return String.Format("{{Line={0};Column={1}}}", Me.Line, Me.Column)
        End Function

    End Structure
End Namespace
