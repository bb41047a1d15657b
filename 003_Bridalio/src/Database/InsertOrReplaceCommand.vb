Namespace Database
Public Class InsertOrReplaceCommand
    Inherits CommandBase

    Public Sub New(ByVal database As SqLiteDb)
        Me.Database = database
    End Sub

    Public Sub New(ByVal database As SqLiteDb, ByVal tableName As String)
        Me.Database = database
        Me.TableName = tableName
    End Sub

    Protected Overrides Function GetSqlStatement() As String
        Dim theValues = Items.PrepareValuesForUsingInSql()

        'in der mschprScmh werden "NOTHING" zu "NULL", dies führt
        'beim "join" zu fehlern, da System.DBNull kein string ist.
        'dh diese müssen vorher zu strings gemacht werden.
        For i As Integer = 0 To theValues.GetUpperBound(0)
            If (TypeOf theValues(i) Is System.DBNull) Then
                theValues(i) = "NULL"
            End If
        Next

        Dim lValuesJoin As String = Join(theValues, ",")
        Dim sqlStatement As String = String.Format("INSERT OR REPLACE INTO {0} ( {1} ) VALUES ( {2} )", TableName, Join(Items.ColumnNames, ","), lValuesJoin)
        theValues = Nothing
        Return sqlStatement
    End Function
End Class
End Namespace
