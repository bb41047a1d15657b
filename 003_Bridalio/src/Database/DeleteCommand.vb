Imports System
Imports System.Collections.Generic


Namespace Database
''' <summary>
''' Unlike the other writing commands, it does not derive from CommandBase and keeps its own table
''' and condition lists.
''' </summary>
Public Class DeleteCommand

#Region "Attributes"

    Private ReadOnly _mDb As SqLiteDb

#End Region

#Region "Properties"
    Public SqlFrom As List(Of Object)
    Public SqlWhere As List(Of Object)
#End Region

#Region "Constructors"

    Sub New(ByVal aDatabase As SqLiteDb)
        SqlFrom = New List(Of Object)
        SqlWhere = New List(Of Object)
        _mDb = aDatabase
    End Sub

    Sub New(ByVal aDatabase As SqLiteDb, ByVal aTableName As String)
        SqlFrom = New List(Of Object)
        SqlWhere = New List(Of Object)
        _mDb = aDatabase
        SqlFrom.Add(aTableName)
    End Sub

#End Region

#Region "Public Methods"

    Public Sub Execute()
        _mDb.ExecuteSqlStatement(GetSqlStatement())
    End Sub

#End Region

#Region "Private Methods"

    Private Function GetSqlStatement() As String
        ' The result is DELETE, then FROM with the tables, then WHERE with the conditions joined
        ' by AND. Each part vanishes when its list has no non-empty entries, so an empty SqlWhere
        ' yields a statement covering every row.
        Dim lSql = "DELETE " & Environment.NewLine
        lSql += CommandBuilder.GetSqlPart("FROM", SqlFrom, ", ")
        lSql += CommandBuilder.GetSqlPart("WHERE", SqlWhere, " AND ")
        Return lSql
    End Function

#End Region

End Class
End Namespace
