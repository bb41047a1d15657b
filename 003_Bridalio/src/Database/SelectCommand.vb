Imports System
Imports System.Collections.Generic
Imports System.Data

Namespace Database
''' <summary>
''' Collects SELECT, FROM, join, WHERE, GROUP BY and ORDER BY fragments in separate lists and
''' assembles them into one query each time a result is requested. Fragment text is used verbatim.
''' </summary>
Public Class SelectCommand

#Region "Propertie"

    ''' <summary>
    ''' Exposed both as a public field and through the read-only SqlSelect property; Clone replaces
    ''' the field with a new list.
    ''' </summary>
    Public MySqlSelect As List(Of Object)
    ''' <summary>
    ''' eine Liste von Strings mit etwas, was als Select-splate por übergeben wird.
    ''' Das Fragment 'SELECT' wird automatisch davor gesetzt.
    ''' Einzelne Sql Statements müssen an für sich ein Leerzeichen enthalten!
    ''' </summary>
    Public ReadOnly Property SqlSelect() As List(Of Object)
        Get
            Return MySqlSelect
        End Get
    End Property
    Public MySqlFrom As List(Of Object)
    Public ReadOnly Property SqlFrom() As List(Of Object)
        Get
            Return MySqlFrom
        End Get
    End Property
    ''' <summary>
    ''' Each entry becomes a LEFT OUTER JOIN line placed after FROM and before WHERE.
    ''' </summary>
    Public SqlJoin As List(Of SqlJoin)
    ''' <summary>
    ''' Holds WHERE conditions as already-formatted strings, which GetSqlStatement joins with AND.
    ''' </summary>
    Public MySqlWhere As SqlParameterList
    Public ReadOnly Property SqlWhere() As SqlParameterList
        Get
            Return MySqlWhere
        End Get
    End Property
    ''' <summary>
    ''' ORDER BY and GROUP BY entries are joined with commas. GROUP BY is written before ORDER BY
    ''' regardless of field order.
    ''' </summary>
    Public SqlOrderBy As List(Of Object)
    Public SqlGroupBy As List(Of Object)

#End Region

#Region "Attributes"

    ''' <summary>
    ''' The database used by all three data getters; Clone shares the same instance rather than
    ''' copying it.
    ''' </summary>
    Private _mDb As SqLiteDb

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Reached only from Clone, which overwrites every list right after construction and then
    ''' copies the database reference.
    ''' </summary>
    Private Sub New()
        MySqlSelect = New List(Of Object)
        MySqlFrom = New List(Of Object)
        SqlJoin = New List(Of SqlJoin)
        MySqlWhere = New SqlParameterList
        SqlOrderBy = New List(Of Object)
        SqlGroupBy = New List(Of Object)
    End Sub

    Public Sub New(ByVal aDatabase As SqLiteDb)
        ' Every list is created up front because GetSqlStatement reads all of them and would fail
        ' on Nothing.
        MySqlSelect = New List(Of Object)
        MySqlFrom = New List(Of Object)
        SqlJoin = New List(Of SqlJoin)
        MySqlWhere = New SqlParameterList
        SqlOrderBy = New List(Of Object)
        SqlGroupBy = New List(Of Object)

        _mDb = aDatabase
    End Sub

    Public Sub New(ByVal aDatabase As SqLiteDb, ByVal aSelectString As String, ByVal aTableName As String)
        MySqlSelect = New List(Of Object)
        MySqlFrom = New List(Of Object)
        SqlJoin = New List(Of SqlJoin)
        MySqlWhere = New SqlParameterList
        SqlOrderBy = New List(Of Object)
        SqlGroupBy = New List(Of Object)

        _mDb = aDatabase
        ' The given select text and table become the first SELECT and FROM entries; more can be
        ' added later through the lists.
        SqlSelect.Add(aSelectString)
        SqlFrom.Add(aTableName)
    End Sub

#End Region

#Region "Public Methods"

    Public Function GetDataTable() As DataTable
        ' Rebuilds the statement on each call, so list changes made between calls show up in the
        ' next query.
        Return _mDb.GetDataTable(GetSqlStatement())
    End Function

    ''' <summary>
    ''' Gibt String zur SQL abfrage zurück
    ''' </summary>
    ''' <param name="replaceNothingByEmptyString">In der Datenbank hinterlegten werte. werden null zurückgegeben, wird 
    ''' sonst String.Empty zurückgegeben</param>
    Public Function GetDataString(ByVal replaceNothingByEmptyString As Boolean) As String
        Return _mDb.GetDataString(GetSqlStatement(), replaceNothingByEmptyString)
    End Function

    ''' <summary>
    ''' Gibt Ganzahl zur SQL abfrage zurück
    ''' </summary>
    ''' <param name="replaceNothingByMinus1">In der Datenbank hinterlegten werte. werden null zurückgegeben, wird 
    ''' sonst "-1" zurückgegeben</param>
    Public Function GetDataInteger(ByVal replaceNothingByMinus1 As Boolean) As Integer
        Return _mDb.GetDataInteger(GetSqlStatement(), replaceNothingByMinus1)
    End Function

    Public Function GetSqlStatement() As String
        ' Clauses are built in the order SELECT, FROM, joins, WHERE, GROUP BY, ORDER BY, and a
        ' clause whose list has no non-empty entries is left out. With SqlSelect Id and Name,
        ' SqlFrom T and the condition Id = 5, the text is SELECT Id, then a break, Name, a break,
        ' FROM T, a break, WHERE Id = 5 and a final break.
        Dim lSql As String = CommandBuilder.GetSqlPart("SELECT", SqlSelect, ", ")

        lSql += CommandBuilder.GetSqlPart("FROM", SqlFrom, ", ")
        For Each lJoin As SqlJoin In SqlJoin
            ' The join type stored in SqlJoin is not consulted here. Every join is written as LEFT
            ' OUTER JOIN with a single equality condition.
            lSql += "LEFT OUTER JOIN " & lJoin.JoinWithTable & " ON " & lJoin.JoinOnColumn1 & " = " & lJoin.JoinOnColumn2 & Environment.NewLine
        Next
        ' SqlWhere is a StringCollection subtype, so the StringCollection overload of GetSqlPart
        ' handles it.
        lSql += CommandBuilder.GetSqlPart("WHERE", SqlWhere, " AND ")
        lSql += CommandBuilder.GetSqlPart("GROUP BY", SqlGroupBy, ", ")
        lSql += CommandBuilder.GetSqlPart("ORDER BY", SqlOrderBy, ", ")
        Return lSql
    End Function

    Public Function Clone() As SelectCommand
        Dim lCmd = New SelectCommand()
        ' Each list is copied into a new one holding the same items, so adding or removing entries
        ' on the clone leaves the original untouched.
        lCmd.MySqlSelect = CommandBuilder.CloneList(MySqlSelect)
        lCmd.MySqlFrom = CommandBuilder.CloneList(MySqlFrom)
        lCmd.SqlJoin = CommandBuilder.CloneList(SqlJoin)
        lCmd.MySqlWhere = CommandBuilder.CloneList(MySqlWhere)
        lCmd.SqlOrderBy = CommandBuilder.CloneList(SqlOrderBy)
        lCmd.SqlGroupBy = CommandBuilder.CloneList(SqlGroupBy)
        lCmd._mDb = _mDb
        Return lCmd
    End Function

#End Region

End Class

''' <summary>
''' WHERE-condition list whose Add formats placeholders before storing, so Add("Id = {0}", 5) stores
''' Id = 5. Arguments are inserted as they are, without quoting.
''' </summary>
Public Class SqlParameterList
    Inherits Specialized.StringCollection

    Public Overloads Sub Add(ByVal aFormatedString As String, ByVal ParamArray args() As Object)
        MyBase.Add(String.Format(aFormatedString, args))
    End Sub

End Class

''' <summary>
''' Holds shared helpers only; the private constructor prevents instances.
''' </summary>
Public Class CommandBuilder
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Skips items whose text is empty and joins the rest with the separator plus a line break,
    ''' then prefixes the keyword and a space and appends a line break. For WHERE with a=1, an empty
    ''' entry and b=2 and separator AND, this gives WHERE a=1 AND, a break, b=2, a break. If nothing
    ''' was added the result is empty, so the clause disappears. Items must not be Nothing, because
    ''' ToString is called on each.
    ''' </summary>
    Public Shared Function GetSqlPart(ByVal aSqlStatement As String, ByVal aList As List(Of Object), ByVal aSeparator As String) As String
        Dim lSql As String = ""
        Dim lIsAddedPart As Boolean = False
        If aList.Count > 0 Then

            For i As Integer = 0 To aList.Count - 1

                If aList(i).ToString() <> "" Then
                    If lIsAddedPart Then lSql += (aSeparator + Environment.NewLine)
                    lSql += aList(i).ToString()

                    lIsAddedPart = True
                End If

            Next
        End If

        If lIsAddedPart Then
            lSql = aSqlStatement & " " & lSql & Environment.NewLine
        End If

        Return lSql
    End Function

    ''' <summary>
    ''' Same algorithm for any IList(Of Object); the overloads below differ only in the list type
    ''' they accept.
    ''' </summary>
    Public Shared Function GetSqlPart(ByVal aSqlStatement As String, ByVal aList As IList(Of Object), ByVal aSeparator As String) As String
        Dim lSql As String = ""
        Dim lIsAddedPart As Boolean = False
        If aList.Count > 0 Then

            For i As Integer = 0 To aList.Count - 1

                If aList(i).ToString() <> "" Then
                    If lIsAddedPart Then lSql += (aSeparator + Environment.NewLine)
                    lSql += aList(i).ToString()

                    lIsAddedPart = True
                End If

            Next
        End If

        If lIsAddedPart Then
            lSql = aSqlStatement & " " & lSql & Environment.NewLine
        End If

        Return lSql
    End Function

    Public Shared Function GetSqlPart(ByVal aSqlStatement As String, ByVal aList As Specialized.StringCollection, ByVal aSeparator As String) As String
        Dim lSql As String = ""
        Dim lIsAddedPart As Boolean = False
        If aList.Count > 0 Then

            For i As Integer = 0 To aList.Count - 1

                If aList(i).ToString() <> "" Then
                    If lIsAddedPart Then lSql += (aSeparator + Environment.NewLine)
                    lSql += aList(i).ToString()

                    lIsAddedPart = True
                End If

            Next
        End If

        If lIsAddedPart Then
            lSql = aSqlStatement & " " & lSql & Environment.NewLine
        End If

        Return lSql
    End Function

    Public Shared Function GetSqlPart(ByVal aSqlStatement As String, ByVal aList As IList(Of String), ByVal aSeparator As String) As String
        Dim lSql As String = ""
        Dim lIsAddedPart As Boolean = False
        If aList.Count > 0 Then

            For i As Integer = 0 To aList.Count - 1

                If aList(i).ToString() <> "" Then
                    If lIsAddedPart Then lSql += (aSeparator + Environment.NewLine)
                    lSql += aList(i).ToString()

                    lIsAddedPart = True
                End If

            Next
        End If

        If lIsAddedPart Then
            lSql = aSqlStatement & " " & lSql & Environment.NewLine
        End If

        Return lSql
    End Function

    ''' <summary>
    ''' The new list holds the same item references; only the list itself is independent.
    ''' </summary>
    Public Shared Function CloneList(ByVal aList As List(Of Object)) As List(Of Object)
        Dim lNewList = New List(Of Object)

        For Each lItem As Object In aList
            lNewList.Add(lItem)
        Next
        Return lNewList
    End Function

    Public Shared Function CloneList(ByVal aList As SqlParameterList) As SqlParameterList
        Dim lNewList = New SqlParameterList

        For Each lItem As String In aList
            lNewList.Add(lItem)
        Next
        Return lNewList
    End Function

    Public Shared Function CloneList(ByVal aList As List(Of SqlJoin)) As List(Of SqlJoin)
        Dim lNewList = New List(Of SqlJoin)

        For Each lItem As SqlJoin In aList
            lNewList.Add(lItem)
        Next
        Return lNewList
    End Function

End Class

#Region "SQLJoin with Enum"
''' <summary>
''' Immutable description of one join: the table and the two columns compared for equality.
''' </summary>
Public Class SqlJoin

#Region "Attributes"

    Private ReadOnly _joinWithTable As String
    Private ReadOnly _joinOnColumn1 As String
    Private ReadOnly _joinOnColumn2 As String
    ''' <summary>
    ''' Stored and exposed only; GetSqlStatement does not read it.
    ''' </summary>
    Private ReadOnly _joinType As JoinTypeEnum

#End Region

#Region "Constructors"

    Public Sub New(ByVal aJoinWithTable As String, ByVal aJoinOnColumn1 As String, ByVal aJoinOnColumn2 As String, ByVal aJoinType As JoinTypeEnum)
        _joinWithTable = aJoinWithTable
        _joinOnColumn1 = aJoinOnColumn1
        _joinOnColumn2 = aJoinOnColumn2
        _joinType = aJoinType
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property JoinWithTable() As String
        Get
            Return _joinWithTable
        End Get
    End Property

    Public ReadOnly Property JoinOnColumn1() As String
        Get
            Return _joinOnColumn1
        End Get
    End Property

    Public ReadOnly Property JoinOnColumn2() As String
        Get
            Return _joinOnColumn2
        End Get
    End Property

    Public ReadOnly Property JoinType() As JoinTypeEnum
        Get
            Return _joinType
        End Get
    End Property


#End Region

#Region "Public Enumerations"

    ''' <summary>
    ''' Holds a single member, matching the one join form the statement builder writes.
    ''' </summary>
    Public Enum JoinTypeEnum
        LeftOuterJoin
    End Enum

#End Region

End Class

#End Region
End Namespace
