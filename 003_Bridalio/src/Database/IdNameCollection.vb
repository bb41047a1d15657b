Namespace Database
	''' <summary>
	''' Holds id/name pairs; InitFromDatabase replaces the contents through the base collection's
	''' ClearSilent and AddSilent.
	''' </summary>
	Public Class IdNameCollection
    	Inherits Bridalio.Shared.Collections.BxGenericCollectionWithChangeEvent(Of IdNamePair)
    	''' <summary>
    	''' Linear scan that stops at the first matching Id.
    	''' </summary>
    	Public Function ContainsId(anId As Integer) As Boolean
    	    For Each pair As IdNamePair In Me
    	        If pair.Id = anId Then Return True
    	    Next
    	    Return False
    	End Function

    	Public Function ContainsName(aName As String, aComparisonType As StringComparison) As Boolean
    	    For Each pair As IdNamePair In Me
    	        If pair.Name.Equals(aName, aComparisonType) Then Return True
    	    Next
    	    Return False
    	End Function

    	''' <summary>
    	''' The default comparison is ordinal and ignores case, so "abc" matches "ABC".
    	''' </summary>
    	Public Function ContainsName(aName As String) As Boolean
    	    Return ContainsName(aName, StringComparison.OrdinalIgnoreCase)
    	End Function

    	''' <summary>
    	''' Returns the first pair with the given Id, or Nothing when none matches.
    	''' </summary>
    	Public Function GetById(aId As Integer) As IdNamePair
    	    Dim idNamePair As IdNamePair = Nothing
    	    For Each pair As IdNamePair In Me
    	        If pair.Id = aId Then
    	            idNamePair = pair
    	            Exit For
    	        End If
    	    Next
    	    Return idNamePair
    	End Function

    	Public Sub InitFromDatabase(theDb As DataBaseEnum, theSql As String, ParamArray args() As Object)
    	    ' Uses the default column names ID and Name.
    	    InitFromDatabaseCustom(theDb, "ID", "Name", theSql, args)
    	End Sub

    	Public Sub InitFromDatabaseCustom(aDatabase As DataBaseEnum, theIdColumnName As String, theNameColumnName As String, aSqlQuery As String, ParamArray args() As Object)
    	    Dim db As SqLiteDb = SqLiteDb.GetInstance(aDatabase, False)
    	    Dim sql As String

    	    ' String.Format runs only when args are given, so a query holding literal braces still
    	    ' works without args, e.g. "… WHERE Type = {0}" with 3 gives "… WHERE Type = 3".
    	    If args.Length > 0 Then sql = String.Format(aSqlQuery, args) Else sql = aSqlQuery

    	    ' Existing entries are removed first, so the collection holds only the query's rows.
    	    ClearSilent()
    	    Using dt As DataTable = db.GetDataTable(sql)
    	        For Each dr As DataRow In dt.Rows
    	            ' The id column goes through CType to Integer and the name through CStr; a
    	            ' DBNull in either makes the conversion throw.
    	            AddSilent(New IdNamePair(CType(dr(theIdColumnName), Integer), CStr(dr(theNameColumnName))))
    	        Next
    	    End Using
    	End Sub
	End Class
End Namespace
