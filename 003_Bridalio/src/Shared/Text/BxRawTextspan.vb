Imports System.ComponentModel

Namespace [Shared].Text
    ''' <summary>
    ''' Represents a Region in the Sourcefile for the Allocator, it extends the Position Object defined in BxRawExactTextPosition
    ''' </summary>
    ''' <remarks>This class can be used in the Editor, but in general, the editor uses an own "OvRange Object, which is simuliar, but got
    ''' information about addidional informations for the Source Formating and represents a special part of a File (just like that one)</remarks>
    Public Class BxRawTextSpan
        Inherits BxRawExactTextPosition

        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private mySpanLength As Integer

        ''' <summary>
        ''' Returns the Length of the Region in the Sourcefile
        ''' </summary>
        ''' <value>A value with the Length of the Region</value>
        ''' <returns>A value containting the region length</returns>
        ''' <remarks>The End Position in the File can calculated with Length+Offset, in the calculation you have to consider that the data finally
        ''' is a substring of the complete file to offset will be the index of the first character in the substring</remarks>
        Public ReadOnly Property Length() As Integer
            Get
                ' Length is fixed at construction and has no setter. With Offset 10 and Length 5
                ' the span covers offsets 10 to 14, and its end offset is 15.
                Return mySpanLength
            End Get
        End Property

        ''' <summary>
        ''' Initializes a new instance of the BxRawTextSpan class.
        ''' </summary>
        ''' <param name="pos">The already existing base information</param>
        ''' <param name="len">The length for this range</param>
        ''' <remarks>This constructor will use the given parameters for filling the inherited class information</remarks>
        Public Sub New(ByVal pos As BxRawExactTextPosition, ByVal len As Integer)
            ' The four position values are taken from pos. A pos of Nothing fails here with a
            ' NullReferenceException, and a FilePath of Nothing makes the base constructor throw
            ' ArgumentNullException.
            MyBase.New(pos.FilePath, pos.Offset, pos.LineNumber, pos.ColumnNumber)
            ' The length is stored unchecked, so callers must keep Offset plus Length within the
            ' text of FilePath.
            mySpanLength = len
        End Sub

#Region "Equalitytests "


        ''' <summary>
        ''' tests two instance for Equality
        ''' </summary>
        ''' <param name="other">The instance for that should be evaluated</param>
        ''' <returns>True if all relevant properties are equal</returns>
        ''' <remarks>This method is called by the operator ==, don't expect the same bevaviour if you call both methods.
        ''' (this methode only work to the offset !!!)</remarks>
        Public Overloads Function Equals(ByVal other As BxRawTextSpan) As Boolean
            ' This overload compares all five values, including FilePath and Length. Passing
            ' Nothing as other raises a NullReferenceException.
            Return Me.LineNumber = other.LineNumber AndAlso _
                    Me.ColumnNumber = other.ColumnNumber AndAlso _
                    Me.FilePath = other.FilePath AndAlso _
                    Me.Length = other.Length AndAlso _
                    Me.Offset = other.Offset
        End Function

        ''' <summary>
        ''' Tests if the Instance is equal to the other.
        ''' </summary>
        ''' <param name="op1">First object of the comparison.</param>
        ''' <param name="op2">Second object of the comparison.</param>
        ''' <returns>True when the two operands are equal, otherwise False.</returns>
        ''' <remarks>This method just calls the Equals Method, don't expect the same bevaviour if you call both methods</remarks>
        Public Shared Overloads Operator =(ByVal op1 As BxRawTextSpan, ByVal op2 As BxRawTextSpan) As Boolean
            ' The operator is bound by static type, so op1 must not be Nothing.
            Return op1.Equals(op2)
        End Operator


        ''' <summary>
        ''' Tests if the Instance is not equal to the other.
        ''' </summary>
        ''' <param name="op1">First object of the comparison.</param>
        ''' <param name="op2">Second object of the comparison.</param>
        ''' <returns>True when the two operands are not equal, otherwise False.</returns>
        ''' <remarks>This method just calls the Equals Method, don't expect the same bevaviour if you call both methods</remarks>
        Public Shared Overloads Operator <>(ByVal op1 As BxRawTextSpan, ByVal op2 As BxRawTextSpan) As Boolean
            Return Not op1.Equals(op2)
        End Operator

        ''' <summary>
        ''' Compares this instance only to an prevoius created Object
        ''' </summary>
        ''' <param name="obj">The object against this instance is compared</param>
        ''' <returns>True if the two objects are equal otherwise False</returns>
        ''' <remarks>If you compare it with objects of an other type False is returned (use equals(other as BxRawTextSpan) instead).
        ''' don't expect the same bevaviour if you call both methods (for plain positions this methode only work to the offset !!!)</remarks>
        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Nothing returns False.
            If obj Is Nothing Then Return False

            ' Spans are compared with all five values, like Equals(BxRawTextSpan).
            Dim span As BxRawTextSpan = TryCast(obj, BxRawTextSpan)
            If span IsNot Nothing Then Return Me.Equals(span)

            ' Any object that is not a BxRawExactTextPosition returns False.
            Dim other As BxRawExactTextPosition = TryCast(obj, BxRawExactTextPosition)
            If other Is Nothing Then Return False
            ' This binds to the base overload that takes a BxRawExactTextPosition, so only line,
            ' column and offset are compared for plain positions.
            Return MyBase.Equals(other)
        End Function
#End Region


    End Class


End Namespace
