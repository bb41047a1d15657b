Namespace Database
Public Class InsertCommand
    Inherits CommandBase

    Public Sub New(ByVal aDatabase As SqLiteDb)
        Database = aDatabase
    End Sub

    Public Sub New(ByVal aDatabase As SqLiteDb, ByVal aTableName As String)
        Database = aDatabase
        TableName = aTableName
    End Sub

    Protected Overrides Function GetSqlStatement() As String
        ' With Items age=3 and name=x this yields INSERT INTO t ( age,name ) VALUES ( 3,'x' ). The
        ' column list and value list share the sorted key order.
        Dim theValues = Items.PrepareValuesForUsingInSql()
        Dim sqlStatement As String = String.Format("INSERT INTO {0} ( {1} ) VALUES ( {2} )", TableName, Join(Items.ColumnNames, ","), Join(theValues, ","))
        theValues = Nothing
        Return sqlStatement
    End Function
End Class
End Namespace
