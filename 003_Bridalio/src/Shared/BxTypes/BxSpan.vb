Imports Bridalio.[Shared].Collections
Namespace [Shared].BxTypes

    ''' <summary>
    ''' Klasse repräsentiert einen zusammenhängenden Bereich in einem geordneten Raum
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <remarks></remarks>
    Public Class BxSpan(Of T As IComparable, C As {ICalculator(Of T), New})

#Region " Felder "
        'Der Startpunkt
        Private m_start As T
        'Die Länge des Zusammenhängenden Bereichs
        Private m_Length As T
        ''' <summary>
        ''' One calculator instance per closed generic type supplies all arithmetic and comparison
        ''' on T, because T itself only offers CompareTo.
        ''' </summary>
        Private Shared calc As New C
#End Region

#Region " Propertys "

        ''' <summary>
        ''' Gibt den Startpunkt des Zusammenhängenden Bereichs zurück
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Start() As T
            Get
                Return Me.m_start
            End Get
        End Property

        ''' <summary>
        ''' Ermittelt die Distanz (d.h. die Länge) des Zusammenhängenden Bereichs
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Length() As T
            Get
                Return m_Length
            End Get
        End Property

        ''' <summary>
        ''' Gibt den Endpunkt des Zusammenhängenden Bereichs zurück
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Last() As T
            Get
                ' Last is inclusive: Start 10, Length 5 gives 14. A negative length counts back
                ' from Start, so Start 10, Length -5 gives Last 9. A zero length leaves Last equal
                ' to Start.
                Dim last_ As T = Start
                If calc.IsPositive(Length) Then

                    last_ = calc.Add(Start, Length)
                    last_ = calc.Decrement(last_)
                Else
                    If calc.IsNegative(Length) Then
                        last_ = calc.Decrement(last_)
                    End If
                End If
                Return last_
            End Get
        End Property

        ''' <summary>
        ''' Gibt den ersten Punkt des Zusammenhängenden Bereichs zurück
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property First() As T
            Get
                Dim first_ As T = Start
                ' With a negative length the span covers Start + Length up to Start - 1; Start 10,
                ' Length -5 gives First 5.
                If calc.IsNegative(Length) Then
                    first_ = calc.Add(Start, Length)
                End If
                Return first_
            End Get
        End Property

        ''' <summary>
        ''' Gibt den Betrag der Bereichslänge zurück
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property AbsLength() As T
            Get
                Return calc.Abs(m_Length)
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Merges the given span into this one so the result covers both, even if they do not
        ''' touch. Start becomes the smaller First.
        ''' </summary>
        Public Sub Extend(ByVal range As BxSpan(Of T, C))
            Dim start_ As T = calc.Min(Me.First, range.First)
            Dim last_ As T = calc.Max(Me.Last, range.Last)

            ' The length is recomputed unless the merged first and last are equal and the stored
            ' length is already positive; then the stored length is kept as it is.
            If start_.CompareTo(last_) <> 0 OrElse Not calc.IsPositive(m_Length) Then
                ' Inclusive count: first 5 and last 14 give 14 - 5 + 1 = 10.
                m_Length = calc.Subtract(last_, start_)
                m_Length = calc.Increment(m_Length)
            End If
            m_start = start_
        End Sub

        ''' <summary>
        ''' Überprüft ob dieses Element einen Punkt aus dem übergebenen Element schneided
        ''' </summary>
        ''' <param name="value"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Intersects(ByVal value As BxSpan(Of T, C)) As Boolean

            ' Covers the other span's first or last lying inside this one, or either span
            ' enclosing the other. End points are inclusive, so spans that share one point
            ' intersect.
            Dim containsFirst As Boolean = calc.LessEqual(Me.First, value.First) AndAlso _
                                calc.GreaterEqual(Me.Last, value.First)

            Dim containsLast As Boolean = calc.LessEqual(Me.First, value.Last) AndAlso _
                                calc.GreaterEqual(Me.Last, value.Last)

            Dim containsValue As Boolean = calc.GreaterEqual(value.First, Me.First) AndAlso _
                                calc.LessEqual(value.Last, Me.Last)

            Dim insideValue As Boolean = calc.GreaterEqual(Me.First, value.First) AndAlso _
                                calc.LessEqual(Me.Last, value.Last)

            Return containsFirst OrElse containsLast OrElse containsValue OrElse insideValue

        End Function

        ''' <summary>
        ''' Überprüft ob ein Punkt im Zusammenhängenden Bereich liegt
        ''' </summary>
        ''' <param name="value"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Intersects(ByVal value As T) As Boolean
            Dim first_ As T = Me.First
            Dim last_ As T = Me.Last
            ' Both bounds are inclusive.
            Return calc.GreaterEqual(value, Me.First) AndAlso calc.LessEqual(value, Me.Last)
        End Function

        ''' <summary>
        ''' Compares the stored start and signed length, not First and Last. Start 10, Length -5 and
        ''' Start 5, Length 5 cover the same points but are not equal.
        ''' </summary>
        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean

            Dim op As BxSpan(Of T, C) = TryCast(obj, BxSpan(Of T, C))
            If op Is Nothing Then Return False

            Return m_start.CompareTo(op.m_start) = 0 AndAlso m_Length.CompareTo(op.m_Length) = 0

        End Function

        ''' <summary>
        ''' op1 must not be Nothing, because Equals is called on it directly.
        ''' </summary>
        Public Shared Operator =(ByVal op1 As BxSpan(Of T, C), ByVal op2 As BxSpan(Of T, C)) As Boolean
            Return op1.Equals(op2)
        End Operator

        Public Shared Operator <>(ByVal op1 As BxSpan(Of T, C), ByVal op2 As BxSpan(Of T, C)) As Boolean
            Return Not op1.Equals(op2)
        End Operator

        Public Sub New(ByVal start As T, ByVal length As T)
            Me.m_start = start
            m_Length = length
        End Sub

    End Class

    Public Class BxLongSpan
        Inherits BxSpan(Of Long, LongCalculator)

        ''' <summary>
        ''' Returns a new instance on every call, so callers may change it with Extend.
        ''' </summary>
        Public Shared ReadOnly Property [Empty]() As BxLongSpan
            Get
                Return New BxLongSpan(0, 0)
            End Get
        End Property

        Public Sub New(ByVal start As Long, ByVal length As Long)
            MyBase.New(start, length)
        End Sub

        Public Function Clone() As BxLongSpan
            Return New BxLongSpan(Start, Length)
        End Function

        Public Overloads Overrides Function ToString() As String
            Return String.Format("{{Start={0},Length={1}}}", Start, Length)
        End Function
    End Class

    Public Class BxIntegerSpan
        Inherits BxSpan(Of Integer, IntegerCalculator)

        Public Sub New(ByVal start As Integer, ByVal length As Integer)
            MyBase.New(start, length)
        End Sub

    End Class

    Public Class BxDoubleSpan
        Inherits BxSpan(Of Double, DoubleCalculator)

        Public Sub New(ByVal start As Double, ByVal length As Double)
            MyBase.New(start, length)
        End Sub

    End Class

    Public Class BxLongSpanWithTag
        Inherits BxLongSpan

        Private mTag As Object
        Public ReadOnly Property Tag() As Object
            Get
                Return mTag
            End Get
        End Property

        Public Sub New(ByVal start As Long, ByVal length As Long, ByVal tag As Object)
            MyBase.New(start, length)
            mTag = tag
        End Sub

    End Class

End Namespace
