Namespace Database
''' <summary>
''' Same shape as InsertCommand but emits REPLACE INTO, which in SQLite replaces a row that would
''' violate a unique constraint instead of failing.
''' </summary>
Public Class ReplaceCommand
    Inherits CommandBase

    Public Sub New(ByVal database As SqLiteDb)
        Me.Database = database
    End Sub

    Public Sub New(ByVal database As SqLiteDb, ByVal tableName As String)
        Me.Database = database
        Me.TableName = tableName
    End Sub

    <Obsolete("Item-Kollektion nutzen. die Namensgebung dieser Funktion ist irreführend.")> _
    Public Sub ReplaceValue(ByVal column As String, ByVal value As String)
        ' Items.Add throws when the column is already present, so each column can be set only once
        ' per command.
        Items.Add(column, value)
    End Sub

    <Obsolete("Item-Kollektion nutzen. die Namensgebung dieser Funktion ist irreführend.")> _
    Public Sub ReplaceValue(ByVal column As String, ByVal value As Integer)
        Items.Add(column, value)
    End Sub

    Protected Overrides Function GetSqlStatement() As String
        ' Columns and prepared values are joined with commas in sorted key order and match by
        ' position.
        Dim theValues = Items.PrepareValuesForUsingInSql()
        Dim sqlStatement As String = String.Format("REPLACE INTO {0} ( {1} ) VALUES ( {2} )", TableName, Join(Items.ColumnNames, ","), Join(theValues, ","))
        theValues = Nothing
        Return sqlStatement
    End Function
End Class
End Namespace
