Namespace Database
''' <summary>
''' Base for commands that turn TableName and the Items column/value pairs into one SQL statement. A
''' derived class supplies the text through GetSqlStatement, and Database must be set before Execute
''' is called.
''' </summary>
Public MustInherit Class CommandBase

#Region "Attributes"

    Private ReadOnly _items As ColumnValueCollection
    Private _db As SqLiteDb
    Private _tableName As String

#End Region

#Region "Constructors"

    Protected Sub New()
        _items = New ColumnValueCollection()
    End Sub

#End Region

#Region "Properties"

    Protected Property Database() As SqLiteDb
        <DebuggerStepThrough()> _
        Get
            Return _db
        End Get
        <DebuggerStepThrough()> _
        Set(ByVal value As SqLiteDb)
            _db = value
        End Set
    End Property

    Public Property TableName() As String
        <DebuggerStepThrough()> _
        Get
            Return _tableName
        End Get
        <DebuggerStepThrough()> _
        Set(ByVal value As String)
            _tableName = value
        End Set
    End Property

    Public ReadOnly Property Items() As ColumnValueCollection
        <DebuggerStepThrough()> _
        Get
            Return _items
        End Get
    End Property

#End Region

#Region "Public Methods"

    Public Sub Execute()
        ' Without a Database the command fails with a TypeInitializationException wrapping a
        ' NotSupportedException, before any SQL is built.
        If Database Is Nothing Then
            Throw New TypeInitializationException(Me.GetType().FullName, New NotSupportedException("Command Class can't execute commands without initialized Database Instance"))
        End If
        Database.ExecuteSqlStatement(GetSqlStatement())
    End Sub

#End Region

#Region "Protected Methods"

    ''' <summary>
    ''' Called on every Execute, so the text reflects Items and TableName as they are at that
    ''' moment.
    ''' </summary>
    Protected MustOverride Function GetSqlStatement() As String

#End Region

End Class
End Namespace
