Imports System.ComponentModel

Namespace [Shared].Text
    ''' <summary>
    ''' Provides access to a single Position in the Sourcefile, it extends the Position Object defined in BxRawTextPosition
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BxRawExactTextPosition
        Inherits BxRawTextPosition

        ''' <summary>
        ''' This is the 0-based character index in the text. It is set only by the constructor.
        ''' </summary>
        Private myOffset As Integer

        ''' <summary>
        ''' Returns the Offset in the Sourcefile
        ''' </summary>
        ''' <value>A value representing the offset</value>
        ''' <returns>A value representing the offset</returns>
        ''' <remarks>The Information from offset can be used to locate the postion in other encoding's together with the information from the base class</remarks>
        Public ReadOnly Property Offset() As Integer
            Get
                Return myOffset
            End Get
        End Property

        ''' <summary>	
        ''' Returns the string representation of the Object
        ''' </summary>		
        ''' <returns>The string</returns>		
        Public Overrides Function ToString() As String
            ' The line and column are printed as stored, which means 0-based.
            Return String.Format("File: {0}, Line: {1}, Column: {2}, Offset: {3}", Me.FilePath, Me.LineNumber, Me.ColumnNumber, Me.Offset)
        End Function

        ''' <summary>	
        ''' Returns the string representation of the Object
        ''' </summary>
        ''' <param name="format">the format that is used for creating the string</param>
        ''' <returns>The string creates in the given format</returns>
        ''' <remarks>This method has currenly just an impact if the Description has more than one verbose form</remarks>
        Public Overloads Function ToString(ByVal format As BxRawTextStringFormat) As String
            ' Other formats fall through to the full form from ToString(), which includes the
            ' offset.
            Dim result As String = Me.ToString()
            Select Case format
                Case BxRawTextStringFormat.Compact
                    result = String.Format("{0} line: {1}", System.IO.Path.GetFileName(Me.FilePath), Me.LineNumber + 1)
            End Select
            Return result
        End Function

        ''' <summary>
        ''' Initializes a new instance of the BxRawExactTextPosition class.
        ''' </summary>
        ''' <param name="aFilePath">The sourcefile name</param>
        ''' <param name="anOffset">The Offset in the sourcefile (starting with 0)</param>
        ''' <param name="aLineNumber">The Line in the sourcefile (starting with 0)</param>
        ''' <param name="aColumnNumber">The Column in the sourcefile (starting with 0)</param>
        ''' <remarks>Column and Line number have to correspond to the (maybe converted) offset</remarks>
        Public Sub New(ByVal aFilePath As String, ByVal anOffset As Integer, ByVal aLineNumber As Integer, ByVal aColumnNumber As Integer)
            ' The base constructor rejects a FilePath of Nothing before the offset is stored.
            MyBase.New(aFilePath, aLineNumber, aColumnNumber)
            If aFilePath Is Nothing Then Throw New ArgumentNullException("filePath")

            myOffset = anOffset
        End Sub

        ''' <summary>
        ''' Creates a deep copy of the current instance
        ''' </summary>
        ''' <returns>the new Instance</returns>
        ''' <remarks>A Deep Copy constract an other Instance, therefore it isn't a reference type. After this call both Object can be
        ''' modified completele independend</remarks>
        Public Function Clone() As BxRawExactTextPosition
            ' Calling this on a BxRawTextSpan yields a plain BxRawExactTextPosition, so the length
            ' is not kept.
            Return New BxRawExactTextPosition(FilePath, Offset, LineNumber, ColumnNumber)
        End Function

#Region "Equalitytests "

        ''' <summary>
        ''' tests two instance for Equality
        ''' </summary>
        ''' <param name="other">The instance for that should be evaluated</param>
        ''' <returns>True if all relevant properties are equal</returns>
        ''' <remarks>This method is called by the operator ==, don't expect the same bevaviour if you call both methods   </remarks>
        Public Overloads Function Equals(ByVal other As BxRawExactTextPosition) As Boolean
            ' FilePath is not compared. Positions in different files with the same line, column
            ' and offset are equal. Passing Nothing as other raises a NullReferenceException.
            Return Me.LineNumber = other.LineNumber AndAlso _
                    Me.ColumnNumber = other.ColumnNumber AndAlso _
                    Me.myOffset = other.myOffset
        End Function

        ''' <summary>
        ''' Tests if the Instance is equal to the other.
        ''' </summary>
        ''' <param name="op1">First object of the comparison.</param>
        ''' <param name="op2">Second object of the comparison.</param>
        ''' <returns>True when the two operands are equal, otherwise False.</returns>
        ''' <remarks>This method just calls the Equals Method, don't expect the same bevaviour if you call both methods</remarks>
        Public Shared Overloads Operator =(ByVal op1 As BxRawExactTextPosition, ByVal op2 As BxRawExactTextPosition) As Boolean
            ' The operator is chosen by the static type. op1 must not be Nothing.
            Return op1.Equals(op2)
        End Operator


        ''' <summary>
        ''' Tests if the Instance is not equal to the other.
        ''' </summary>
        ''' <param name="op1">First object of the comparison.</param>
        ''' <param name="op2">Second object of the comparison.</param>
        ''' <returns>True when the two operands are not equal, otherwise False.</returns>
        ''' <remarks>This method just calls the Equals Method, don't expect the same bevaviour if you call both methods</remarks>
        Public Shared Overloads Operator <>(ByVal op1 As BxRawExactTextPosition, ByVal op2 As BxRawExactTextPosition) As Boolean
            Return Not op1.Equals(op2)
        End Operator

        ''' <summary>
        ''' Compares this instance only to an prevoius created Object
        ''' </summary>
        ''' <param name="obj">The object against this instance is compared</param>
        ''' <returns>True if the two objects are equal otherwise False</returns>
        ''' <remarks>If you compare it with objects of an other type False is returned (use equals(other as BxRawExactTextPosition) instead).
        ''' don't expect the same bevaviour if you call both methods </remarks>
        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Nothing, or any object that is not a position, returns False. A BxRawTextSpan
            ' passes the cast and is compared without its length.
            Dim other As BxRawExactTextPosition = TryCast(obj, BxRawExactTextPosition)
            If other Is Nothing Then Return False
            ' other is declared as BxRawExactTextPosition, so this binds to the typed overload
            ' above rather than recursing.
            Return Equals(other)
        End Function
#End Region

    End Class

End Namespace
