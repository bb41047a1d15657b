Namespace Database
''' <summary>
''' Immutable pair of a numeric key and a display name, whose operators compare it against another
''' pair, a string or an integer.
''' </summary>
Public Class IdNamePair

#Region "Attributes"

    Private ReadOnly _id As Integer
    Private ReadOnly _name As String

#End Region

#Region "Properites"

    Public ReadOnly Property Id() As Integer
        Get
            Return _id
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

#End Region

#Region "Constructors"

    Public Sub New(ByVal aId As Integer, ByVal aName As String)
        _id = aId
        _name = aName
    End Sub

    Public Sub New(ByVal aDatabase As DataBaseEnum, ByVal aTableName As String, ByVal theIdColumn As String, ByVal theNameColumn As String, ByVal theId As Integer)
        ' Placeholders {0} to {3} match the id column, name column, table and id value passed
        ' after the template. The ID and Name aliases are what the reads below look up.
        Dim dataRow = SqLiteDb.GetInstance(aDatabase, False).GetDataRow("SELECT T.{0} AS ID, T.{1} AS Name FROM {2} AS T WHERE ID = {3}", theIdColumn, theNameColumn, aTableName, theId)
        ' No matching row means the object cannot be built, so construction fails with
        ' ArgumentException instead of leaving empty fields.
        If dataRow Is Nothing Then
            Throw New ArgumentException("Aus den übergebenen Parametern kann kein Objekt aus der Datenbank erstellt werden.")
        End If
        _name = CType(dataRow.Item("Name"), String)
        _id = CType(dataRow.Item("ID"), Integer)

    End Sub

#End Region

#Region "Public operator methods"

    Public Overrides Function ToString() As String
        ' Returning Name makes the pair show its name wherever it is converted to text.
        Return Name
    End Function

    Public Shared Operator <>(ByVal operandA As IdNamePair, ByVal operandB As IdNamePair) As Boolean
        ' Two pairs differ when either Id or Name differs. Both operands must be non-Nothing,
        ' since their members are read directly.
        Return operandA.Id <> operandB.Id OrElse operandA.Name <> operandB.Name
    End Operator
    Public Shared Operator =(ByVal operandA As IdNamePair, ByVal operandB As IdNamePair) As Boolean
        Return operandA.Id = operandB.Id AndAlso operandA.Name = operandB.Name
    End Operator

    Public Overloads Shared Operator <>(ByVal aOperandA As IdNamePair, ByVal aString As String) As Boolean
        ' String comparison looks only at Name, ordinal and ignoring case, so a pair named Blue
        ' equals BLUE; Id is ignored.
        Return Not aOperandA.Name.Equals(aString, StringComparison.OrdinalIgnoreCase)
    End Operator
    Public Overloads Shared Operator =(ByVal aOperandA As IdNamePair, ByVal aString As String) As Boolean
        Return aOperandA.Name.Equals(aString, StringComparison.OrdinalIgnoreCase)
    End Operator


    Public Overloads Shared Operator <>(ByVal aString As String, ByVal aOperand As IdNamePair) As Boolean
        ' The swapped-operand forms delegate to the pair-first overloads, so the result does not
        ' depend on operand order.
        Return aOperand <> aString
    End Operator
    Public Overloads Shared Operator =(ByVal aString As String, ByVal aOperand As IdNamePair) As Boolean
        Return aOperand = aString
    End Operator

    Public Overloads Shared Operator =(ByVal aOperand As IdNamePair, ByVal aNumber As Integer) As Boolean
        ' Integer comparison checks Id only; the name plays no part.
        Return aOperand.Id = aNumber
    End Operator
    Public Overloads Shared Operator <>(ByVal aOperand As IdNamePair, ByVal aNumber As Integer) As Boolean
        Return aOperand.Id <> aNumber
    End Operator

    Public Overloads Shared Operator =(ByVal aNumber As Integer, ByVal aOperand As IdNamePair) As Boolean
        Return aOperand.Id = aNumber
    End Operator
    Public Overloads Shared Operator <>(ByVal aNumber As Integer, ByVal aOperand As IdNamePair) As Boolean
        Return aOperand.Id <> aNumber
    End Operator

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Another IdNamePair is compared by value. For Nothing or any other type the reference
        ' check cannot match, so the result is False.
        Dim other As IdNamePair = TryCast(obj, IdNamePair)
        If other IsNot Nothing Then
            Return (Me = other)
        End If
        Return Me Is obj
    End Function
#End Region

End Class
End Namespace
