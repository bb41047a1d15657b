Imports System.Security.Principal

Namespace Database
	''' <summary>
	''' Resolves a user name to its numeric id in the given database, inserting a User row when the
	''' name is missing.
	''' </summary>
	Public Class User
    	''' <summary>
    	''' UserId 0 means the database has no User table or is of a kind that does not use one.
    	''' </summary>
    	Private ReadOnly _mUserId As Integer = -1
    	Private ReadOnly _mUserName As String = String.Empty

    	Public ReadOnly Property UserId As Integer
    	    Get
    	        Return _mUserId
    	    End Get
    	End Property

    	Public ReadOnly Property UserName As String
    	    Get
    	        Return _mUserName
    	    End Get
    	End Property

    	''' <summary>
    	''' An empty or missing username falls back to the current Windows account name.
    	''' </summary>
    	Public Sub New(aDatabase As SqLiteDb, Optional aUsername As String = "")
    	    If String.IsNullOrEmpty(aUsername) Then
    	        _mUserName = GetUserName()
    	    Else
    	        _mUserName = aUsername
    	    End If
    	    ' Doubles single quotes so the name can sit inside a quoted SQL literal.
    	    Dim sqlUserName As String = _mUserName.Replace("'", "''")

    	    ' table_info returns one row per column of User and no rows when the table is absent,
    	    ' so the row count also serves as the column count below.
    	    Dim dt As DataTable = aDatabase.GetDataTable("PRAGMA table_info ('User')")
    	    If dt.Rows.Count = 0 Then
    	        ' User table is not used
    	        _mUserId = 0
    	    Else
    	        Select Case aDatabase.DataBase
    	            Case DataBaseEnum.ChipDb, DataBaseEnum.LocalizationDb, DataBaseEnum.BusinessManager
    	                _mUserId = aDatabase.GetDataInteger("SELECT UserID from User WHERE Name = '" + sqlUserName + "'", True)
    	                If _mUserId = -1 Then
    	                    ' Username not found!
    	                    Select Case dt.Rows.Count
    	                        ' A two-column table gets only the name, and a three-column table
    	                        ' also gets an empty password hash; any other column count inserts
    	                        ' nothing before the lookup is repeated.
    	                        Case 2
    	                            aDatabase.ExecuteSqlStatement("INSERT INTO User (Name) VALUES ('" & sqlUserName & "')")
    	                        Case 3
    	                            aDatabase.ExecuteSqlStatement("INSERT INTO User (Name, PasswordHash) VALUES ('" & sqlUserName & "', '')")
    	                    End Select
    	                    ' Reads back the id assigned to the newly inserted row.
    	                    _mUserId = aDatabase.GetDataInteger("SELECT UserID from User WHERE Name = '" + sqlUserName + "'", True)
    	                End If
    	            Case Else
    	                ' User table is not used
    	                _mUserId = 0
    	        End Select
    	    End If
    	End Sub

    	Public Function GetUserName() As String
    	    Dim identityName As String = WindowsIdentity.GetCurrent.Name
    	    ' Drops the domain prefix, e.g. "DOMAIN\name" gives "name"; without a backslash,
    	    ' LastIndexOf returns -1 and the whole name is kept.
    	    Return identityName.Substring(identityName.LastIndexOf("\", StringComparison.Ordinal) + 1)
    	End Function
	End Class
End Namespace
