Imports System.ComponentModel

Namespace [Shared].Text
    ''' <summary>
    '''  Provides access to a single Position in the Sourcefile
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BxRawTextPosition

        ''' <summary>
        ''' These three fields are assigned only in the constructor, so an instance never changes
        ''' after creation.
        ''' </summary>
        Private myFilePath As String
        Private myLine As Integer
        Private myColumn As Integer

        ''' <summary>
        ''' Returns the name of the Sourcefile
        ''' </summary>
        ''' <value>A string containing the Sourcefile name</value>
        ''' <returns>A string containing the Sourcefile name</returns>
        Public ReadOnly Property FilePath() As String
            <DebuggerStepThrough()> Get
                ' DebuggerStepThrough makes the debugger step over this getter.
                Return myFilePath
            End Get
        End Property

        ''' <summary>
        ''' Returns the Line in the Sourcefile
        ''' </summary>
        ''' <value>A value representing the (0 based) Line number</value>
        ''' <returns>A value representing the (0 based) Line number</returns>
        ''' <remarks>The Information from aline can be used to locate the postion in other encoding's together with the information from the FilePath and ColumnNumber</remarks>
        Public ReadOnly Property LineNumber() As Integer
            Get
                Return myLine
            End Get
        End Property

        ''' <summary>
        ''' Returns the Column in the Sourcefile
        ''' </summary>
        ''' <value>A value representing the (0 based) Column number</value>
        ''' <returns>A value representing the (0 based) Column number</returns>
        ''' <remarks>The Information from aColumn can be used to locate the postion in other encoding's together with information the information from FilePath and aline</remarks>
        Public ReadOnly Property ColumnNumber() As Integer
            Get
                Return myColumn
            End Get
        End Property

        ''' <summary>	
        ''' Returns the string representation of the Object
        ''' </summary>		
        ''' <returns>The string</returns>		
        Public Overrides Function ToString() As String
            ' The line and column are printed as stored, which means 0-based.
            Return String.Format("File: {0}, Line: {1}, Column: {2}", Me.FilePath, Me.LineNumber, Me.ColumnNumber)
        End Function

        ''' <summary>	
        ''' Returns the string representation of the Object
        ''' </summary>
        ''' <param name="format">the format that is used for creating the string</param>
        ''' <returns>The string creates in the given format</returns>
        ''' <remarks>This method has currenly just an impact if the Description has more than one verbose form</remarks>
        Public Overloads Function ToString(ByVal format As BxRawTextStringFormat) As String
            ' ToString() is overridable. On a derived instance reached through a base reference,
            ' the default form comes from the derived override, which includes the offset.
            Dim result As String = ToString()
            Select Case format
                Case BxRawTextStringFormat.Compact
                    result = String.Format("{0} line: {1}", System.IO.Path.GetFileName(Me.FilePath), Me.LineNumber + 1)

            End Select

            Return result
        End Function

        ''' <summary>
        ''' tests two instance for Equality
        ''' </summary>
        ''' <param name="other">The instance for that should be evaluated</param>
        ''' <returns>True if all relevant properties are equal</returns>
        ''' <remarks>This method is called by the operator ==, don't expect the same bevaviour if you call both methods  </remarks>
        Public Overloads Function Equals(ByVal other As BxRawTextPosition) As Boolean
            ' Only line and column are compared. FilePath and any offset of derived types are
            ' ignored. Passing Nothing as other raises a NullReferenceException.
            Return myLine = other.myLine AndAlso myColumn = other.myColumn
        End Function

        ''' <summary>
        ''' Tests if the Instance is equal to the other.
        ''' </summary>
        ''' <param name="op1">First object of the comparison.</param>
        ''' <param name="op2">Second object of the comparison.</param>
        ''' <returns>True when the two operands are equal(Line and column), otherwise False.</returns>
        ''' <remarks>This method just calls the Equals Method, don't expect the same bevaviour if you call both methods</remarks>
        Public Shared Overloads Operator =(ByVal op1 As BxRawTextPosition, ByVal op2 As BxRawTextPosition) As Boolean
            ' Shared operators bind by static type. Two spans declared as BxRawTextPosition are
            ' compared on line and column only.
            Return op1.Equals(op2)
        End Operator


        ''' <summary>
        ''' Tests if the Instance is not equal to the other.
        ''' </summary>
        ''' <param name="op1">First object of the comparison.</param>
        ''' <param name="op2">Second object of the comparison.</param>
        ''' <returns>True when the two operands are not equal(Line or column), otherwise False.</returns>
        ''' <remarks>This method just calls the Equals Method, don't expect the same bevaviour if you call both methods</remarks>
        Public Shared Overloads Operator <>(ByVal op1 As BxRawTextPosition, ByVal op2 As BxRawTextPosition) As Boolean
            Return Not op1.Equals(op2)
        End Operator

        ''' <summary>
        ''' Compares this instance only to an prevoius created Object
        ''' </summary>
        ''' <param name="obj">The object against this instance is compared</param>
        ''' <returns>True if the two objects are equal otherwise False</returns>
        ''' <remarks>If you compare it with objects of an other type False is returned (use equals(other as BxRawTextPosition) instead).
        ''' don't expect the same bevaviour if you call both methods </remarks>
        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Nothing, or any object that is not a BxRawTextPosition, returns False.
            Dim other As BxRawTextPosition = TryCast(obj, BxRawTextPosition)
            If other Is Nothing Then Return False
            ' This binds to the typed overload, so the comparison covers line and column only.
            Return Equals(other)
        End Function

        ''' <summary>
        ''' Initializes a new instance of the BxRawTextPosition class.
        ''' </summary>
        ''' <param name="aFilePath">The sourcefile name</param>
        ''' <param name="aLineNumber">The Line in the sourcefile (starting with 0)</param>
        ''' <param name="aColumnNumber">The Column in the sourcefile (starting with 0)</param>
        ''' <remarks>Column and Line number have to correspond to the (maybe converted) offset</remarks>
        Public Sub New(ByVal aFilePath As String, ByVal aLineNumber As Integer, ByVal aColumnNumber As Integer)
            'should be unnceccary ArgumentNullException
            If aFilePath Is Nothing Then Throw New ArgumentNullException("filePath")

            ' The line and column are not range-checked. Callers pass 0-based values that match
            ' the text the position was computed on.
            myFilePath = aFilePath
            myLine = aLineNumber
            myColumn = aColumnNumber
        End Sub

        ''' <summary>
        ''' Creates a deep copy of the current instance
        ''' </summary>
        ''' <returns>the new Instance</returns>
        ''' <remarks>A Deep Copy constract an other Instance, therefore it isn't a reference type. After this call both Object can be
        ''' modified completele independend</remarks>
        Public Function Clone() As BxRawTextPosition
            ' The result has the same path, line and column but is a separate instance. A derived
            ' type is not preserved.
            Return New BxRawTextPosition(FilePath, LineNumber, ColumnNumber)
        End Function

    End Class

End Namespace
