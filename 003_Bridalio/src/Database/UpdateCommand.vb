Imports System
Imports System.Collections.Generic

Namespace Database
''' <summary>
''' Writes UPDATE with one assignment per Items entry, limited by the conditions in SqlWhere.
''' </summary>
Public Class UpdateCommand
    Inherits CommandBase

#Region "Properties"
    Public SqlWhere As List(Of Object)
#End Region

#Region "Constructors"

    Public Sub New(ByVal aDatabase As SqLiteDb)
        SqlWhere = New List(Of Object)
        Database = aDatabase
    End Sub

    Public Sub New(ByVal aDatabase As SqLiteDb, ByVal aTableName As String)
        SqlWhere = New List(Of Object)
        Database = aDatabase
        TableName = aTableName
    End Sub

#End Region

#Region "Private Methods"
    Protected Overrides Function GetSqlStatement() As String
        Dim theColumns() As String = Items.ColumnNames()
        Dim theValues() As Object = Items.PrepareValuesForUsingInSql()

        Dim lSql As String = "UPDATE " & TableName & " " & Environment.NewLine
        lSql += "   SET "
        ' Columns and values come from the same sorted collection, so index i pairs them. With
        ' Items a=x and b=2, the SET part reads a = 'x', then b = 2 on the next line.
        For i As Integer = 0 To Items.Count - 1
            If i > 0 Then
                lSql += ", " & Environment.NewLine & "       "
            End If
            lSql += theColumns(i) & " = " & theValues(i).ToString()
        Next

        lSql += Environment.NewLine
        ' With an empty SqlWhere no WHERE line is added, and the statement applies to every row of
        ' the table.
        lSql += CommandBuilder.GetSqlPart(" WHERE", SqlWhere, " AND ")

        theValues = Nothing
        Return lSql
    End Function


#End Region

End Class
End Namespace
