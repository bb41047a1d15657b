#If CONFIG = "Debug" Then
Option Strict Off
#Else
Option Strict On
#End If


Imports System.IO
Imports System.Data.SQLite
Imports System.Linq


Namespace Database

	#Region "Klasse zum Zugriff auf sqlLite DB files"

	''' <summary>
	''' Wraps one SQLite file and its open connection. Instances come from GetInstance, which caches
	''' one instance per database.
	''' </summary>
	Public Class SqLiteDb
		Public User As User = Nothing

		Public Sub New()
		End Sub

		Private _mDataBase As DataBaseEnum
		Private _mDatabaseFile As String
		Private _mConnection As SQLite.SQLiteConnection
		Private _transactionRunning As Boolean = False
		Private _mAllowDataBaseWriteOperations As Boolean


		Private Shared _sSearchDirs As SearchDirs
		Private Shared _bxInstance As SqLiteDb


		Public Shared ReadOnly Property SearchDirs As SearchDirs
			Get
				' The instance is created lazily. If the constructor fails, a message is shown,
				' Nothing is returned and the next access tries again.
				If _sSearchDirs Is Nothing Then
					Try
						_sSearchDirs = New SearchDirs()
					Catch ex As Exception
						MsgBox("sSearchDirs - " & ex.ToString)
					End Try

				End If
				Return _sSearchDirs
			End Get
		End Property

		Private Shared _sDatabaseFilenames As DatabaseFilenames

		'''
		''' Must be the only place with refenrence to the Birones filenames. 
		''' Better NEVER use the name elsewhere! 
		''' Because: if the filenames will be changed there's missing the name!!!
		''' 
		Public Shared ReadOnly Property DatabaseFilenames As DatabaseFilenames
			Get
				If _sDatabaseFilenames Is Nothing Then
					Try
						_sDatabaseFilenames = New DatabaseFilenames()
					Catch ex As Exception
						MsgBox("sDatabaseFilenames - " & ex.ToString)
					End Try
				End If
				Return _sDatabaseFilenames
			End Get
		End Property

		''' <summary>
		''' Name of the database file.
		''' </summary>
		''' <value>Name of the database.</value>
		''' <returns>Name of the database.</returns>
		Public ReadOnly Property DatabaseFilePath() As String
			Get
				Return _mDatabaseFile
			End Get
		End Property

		Public Sub SetDatabaseFilePath(ByVal filepath As String)
			' Close the existing connection

			_mConnection.Close()
			_mDatabaseFile = filepath

			Dim lConnectionString As String = "Data Source=" & filepath
			_mConnection = New SQLite.SQLiteConnection(lConnectionString)

			Try
				_mConnection.Open()
			Catch ex As System.Exception
				Dim stkTrace As String = ""
				Dim st As New StackTrace
				' The trace is built from the current call chain, not from the exception.
				For Each sf As StackFrame In st.GetFrames
					stkTrace = stkTrace & sf.GetMethod.DeclaringType.Name & "::" & sf.GetMethod.Name & _
					vbCrLf
				Next
				' Shows whether the code runs inside the Windows Forms designer.
				MsgBox("Opening database failed! " & ex.ToString & _
					vbCrLf & "Designtime=" & (System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime).ToString & _
					vbCrLf & "Calling-Stack:" & vbCrLf & vbCrLf & _
					stkTrace)

			End Try

		End Sub


		''' <summary>
		''' Just create Databases that are nowhere!
		''' </summary>
		Public Shared Sub CreateDb(aFileName As String)

			' Opening a connection to a missing file makes System.Data.SQLite create an empty
			' database. The connection is closed right away.
			Dim lConnectionString As String = "Data Source=" & aFileName
			Dim connection As New SQLite.SQLiteConnection(lConnectionString)
			connection.Open()
			connection.Close()
		End Sub


		''' <summary>
		''' One instance per DataBaseEnum is cached here by GetInstance. Access is not synchronized.
		''' </summary>
		Public Shared SqLiteDbCollection As New System.Collections.ObjectModel.Collection(Of SqLiteDb)

		''' <summary>
		''' Will return null if the aDataBase is not in the databasefile-name-list or the file not found on disk.
		''' </summary>
		''' <param Name="aDataBase"></param>
		''' <param Name="createIfNotExists"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Shared Function GetInstance(ByVal aDataBase As DataBaseEnum, _
			Optional ByVal createIfNotExists As Boolean = False) As SqLiteDb

			' ermittle die passende Rohdatenbank und get it 1st!
			For Each tDb As SqLiteDb In SqLiteDbCollection
				' A cached instance is returned right away. The copy and update step below
				' therefore runs at most once per database per process, as long as opening
				' succeeds.
				If tDb.DataBase = aDataBase Then Return tDb
			Next

			If Not Bridalio.Shared.Utitilities.BxOSInfo.IsLinuxOrMacOS() AndAlso _
						(aDataBase = DataBaseEnum.LocalizationDb OrElse aDataBase = DataBaseEnum.ChipDb) Then

				' Die aktuellste Version der Lokalisierung kann immer im Userdirectory liegen(z.B. bei Update erstellt oder manuell eingespielt)
				Dim destnation As String = Application.LocalUserAppDataPath & "\" & DatabaseFilenames(aDataBase)
				' A pending ".update" file takes precedence over the bundled file. It is consumed
				' here, so it is applied only once.
				Dim updateFile As String = Application.LocalUserAppDataPath & "\" & DatabaseFilenames(aDataBase) & ".update"
				Dim source As String = Application.StartupPath & "\" & DatabaseFilenames(aDataBase)
				If File.Exists(source) Then

					' Check, ob das Update da ist, und ob es insatlliert werden sollte
					Dim replacedDb As Boolean = False
					If File.Exists(updateFile) Then
						' The copy comes before the delete. If the copy throws, the update file
						' stays and is tried again on the next first request.
						File.Copy(updateFile, destnation, True)
						File.Delete(updateFile)
						replacedDb = True
					Else
						' The bundled file overwrites the per-user copy only when that copy is
						' missing or older by last write time. Otherwise, changes made in the user
						' copy survive.
						If Not File.Exists(destnation) OrElse Date.Compare(File.GetLastWriteTime(source), File.GetLastWriteTime(destnation)) > 0 Then
							File.Copy(source, destnation, True)
							replacedDb = True
						End If
					End If


					' Access rights are set only on a file that was just copied. Files left
					' unchanged keep their rights.
					If replacedDb Then
						' Check, falls wir in Vista sind, ob wir die DB noch editieren können(Root darf nicht mehr!)
						If Environment.OSVersion.Platform = PlatformID.Win32NT _
						  And Environment.OSVersion.Version.Major >= 5 Then

							Dim fi As New FileInfo(destnation)
							Dim fs As New System.Security.AccessControl.FileSecurity(destnation, System.Security.AccessControl.AccessControlSections.Group)
							Dim sid As New System.Security.Principal.SecurityIdentifier("S-1-1-0")
							' The SID is translated to the account name of the running system, so
							' the rule does not depend on the language of Windows.
							Dim id As System.Security.Principal.IdentityReference = sid.Translate(GetType(System.Security.Principal.NTAccount))
							Dim fsar As New System.Security.AccessControl.FileSystemAccessRule(id, System.Security.AccessControl.FileSystemRights.FullControl, System.Security.AccessControl.AccessControlType.Allow)
							fs.ModifyAccessRule(System.Security.AccessControl.AccessControlModification.Add, fsar, Nothing)
							fi.SetAccessControl(fs)
						End If
					End If
				End If
			End If


			' Ansonsten gib es neu zurück und speicher es.
			Dim lDatabaseFilePath As String = SqLiteDb.GetDatabaseFilename(aDataBase, Not createIfNotExists)

			' Is database file there?
			If lDatabaseFilePath = String.Empty Then Return Nothing
			Dim lFileInfo As New System.IO.FileInfo(lDatabaseFilePath)
			' Nothing is cached on failure, so a later call searches again.
			If Not lFileInfo.Exists Then Return Nothing

			' Create the new SqLiteDb Instance
			Dim result As New SqLiteDb()
			result._mDatabaseFile = lDatabaseFilePath
			' Writes are allowed only when the file lies outside the current working directory, so
			' a copy beside the program stays read-only. For example, with a working directory of
			' C:\App, the file C:\App\x.db is read-only and a file under the user's AppData is
			' writable. The prefix check is case-sensitive.
			result._mAllowDataBaseWriteOperations = Not lDatabaseFilePath.StartsWith(System.IO.Directory.GetCurrentDirectory)
			result._mDataBase = aDataBase
			result._mDatabaseFile = lDatabaseFilePath

			' Reference to SQLite database
			Dim connectionString As String = "Data Source=" & lDatabaseFilePath
			result._mConnection = New SQLite.SQLiteConnection(connectionString)
			Try
				' A failed open only shows a message. The instance is still cached and returned
				' with an unopened connection.
				result._mConnection.Open()
			Catch ex As System.Exception
				Dim stkTrace As String = ""
				Dim st As New StackTrace
				For Each sf As StackFrame In st.GetFrames
					stkTrace = stkTrace & sf.GetMethod.DeclaringType.Name & "::" & sf.GetMethod.Name & _
					vbCrLf
				Next
				MsgBox("Opening database failed! " & ex.ToString & _
					vbCrLf & "Designtime=" & (System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime).ToString & _
					vbCrLf & "Calling-Stack:" & vbCrLf & vbCrLf & _
					stkTrace)
			End Try

			' Only writable databases get a User.
			If result._mAllowDataBaseWriteOperations Then
				result.User = New User(result, "")
			End If

			' und am Ende in die Liste hinzufügen! und dann zurückgeben!
			SqLiteDbCollection.Add(result)
			Return result
		End Function

		Public Sub AddUser()
			If Me.User Is Nothing Then Me.User = New User(Me, "")
		End Sub

		''' <summary>
		''' Name of the database file.
		''' </summary>
		''' <value>Name of the database.</value>
		''' <returns>Name of the database.</returns>
		Friend ReadOnly Property DataBase() As DataBaseEnum
			Get
				Return _mDataBase
			End Get
		End Property

		''' <summary>
		''' Creates a select command for this database.
		''' </summary>
		''' <returns>SelectCommand instance.</returns>

		Public Function GetSelectCommand() As SelectCommand
			Return New SelectCommand(Me)
		End Function

		Public Function GetConnection() As SQLite.SQLiteConnection
			Return _mConnection
		End Function

		Public Function GetSelectCommand(ByVal aSelectString As String, _
		 ByVal aTableName As String) As SelectCommand
			Return New SelectCommand(Me, aSelectString, aTableName)
		End Function


		Public Function GetInsertCommand() As InsertCommand
			Return New InsertCommand(Me)
		End Function

		Public Function GetInsertCommand(ByVal aTableName As String) As InsertCommand
			Return New InsertCommand(Me, aTableName)
		End Function

		Public Function GetUpdateCommand(ByVal aTableName As String) As UpdateCommand
			Return New UpdateCommand(Me, aTableName)
		End Function

		Public Function GetInsertOrReplaceCommand(ByVal aTableName As String) As InsertOrReplaceCommand
			Return New InsertOrReplaceCommand(Me, aTableName)
		End Function


		Public Function GetUpdateCommand() As UpdateCommand
			Return New UpdateCommand(Me)
		End Function

		''' <summary>
		''' An id of 0 or less means the row is not stored yet. For example, 0 gives an insert and
		''' 17 gives an update. Neither command gets a table name here.
		''' </summary>
		Public Function GetInsertOrUpdateCommand(ByVal autoIncementId As Integer) As CommandBase
			If autoIncementId <= 0 Then Return GetInsertCommand()
			Return GetUpdateCommand()
		End Function

		Public Function GetReplaceCommand(ByVal aTableName As String) As ReplaceCommand
			Return New ReplaceCommand(Me, aTableName)
		End Function

		Public Function GetReplaceCommand() As ReplaceCommand
			Return New ReplaceCommand(Me)
		End Function

		Public Function GetDeleteCommand() As DeleteCommand
			Return New DeleteCommand(Me)
		End Function

		Public Function GetDeleteCommand(ByVal aTableName As String) As DeleteCommand
			Return New DeleteCommand(Me, aTableName)
		End Function

		Public Shared Function GetDbFileState(ByVal aDataBase As DataBaseEnum) As Bridalio.Database.SqLiteDb.DbFileState
			Dim dbFilePath As String = GetDatabaseFilename(aDataBase, False)
			If dbFilePath = "" Then Return DbFileState.NotFound
			' Paths are classified only by this prefix. Any other path that was found counts as
			' the application directory.
			If dbFilePath.StartsWith("\\nas1.example") Then Return DbFileState.FoundInBxServerDirectory
			Return DbFileState.FoundInApplicationDirectory
		End Function

		Public Enum DbFileState
			NotFound
			FoundInApplicationDirectory
			FoundInBxServerDirectory
		End Enum

	''' <summary>
	''' Suche: Im AppDir mit dem geforderten Sub + AppDir!
	''' </summary>
	''' <param name="aDataBase"></param>
	''' <param name="displayMessageBoxOnError"></param>
	''' <returns></returns>
	''' <remarks></remarks>
		Public Shared Function GetDatabaseFilename(ByVal aDataBase As DataBaseEnum, _
				ByVal displayMessageBoxOnError As Boolean) As String

			Dim filename As String = DatabaseFilenames(aDataBase)
			Try
				' New to use the file absolute paths direct from newer version.xml!!!
				Return SearchDirs.GetAbsolutPath(filename)
			Catch ex As System.IO.FileNotFoundException
				If displayMessageBoxOnError Then
					Dim dirs As String = vbCrLf
					' The message lists every search directory so a missing file can be traced.
					For Each dir As String In SearchDirs
						dirs &= dir & vbCrLf
					Next
					MsgBox(String.Format("Can't find the database ""{0}""! ", filename) & dirs)
				End If
				Return String.Empty
			End Try

		End Function


		Public Function GetDataTable(ByVal sql As String) As DataTable
			Dim result As New DataTable
			' On this branch, columns are added by name only, so every column is of type String
			' and values are stored as text.
			If Bridalio.Shared.Utitilities.BxOSInfo.IsLinuxOrMacOS Then
				' Linux database needs special procedure
				Using glCommand As New SQLite.SQLiteCommand(sql, _mConnection)
					Using glDatareader As SQLiteDataReader = glCommand.ExecuteReader

						For i = 1 To glDatareader.FieldCount
							Dim columnname As String = glDatareader.GetName(i - 1)
							' append the number as long as the columnname already exists.
							Dim orgColumnname = columnname
							Dim suffixNumber = 1
							' Duplicate column names get a counter suffix. For example, three "id"
							' columns become "id", "id1" and "id2".
							While result.Columns.Contains(columnname)
								columnname = orgColumnname & CStr(suffixNumber)
								suffixNumber += 1
							End While
							result.Columns.Add(columnname)
						Next
						While glDatareader.Read()
							Dim nRow As DataRow = result.NewRow
							For i = 1 To glDatareader.FieldCount
								nRow.Item(i - 1) = glDatareader.Item(i - 1)
							Next
							result.Rows.Add(nRow)
						End While
					End Using
				End Using
			Else
				' in Windows use the faster dataadapter
				Using lDataAdapter As New SQLite.SQLiteDataAdapter(sql, _mConnection)
					lDataAdapter.Fill(result)
				End Using
			End If
			' The SQL text becomes the table name. Update later uses that name as the adapter's
			' select statement, so only tables read with a plain single-table SELECT can be
			' written back.
			result.TableName = sql
			Return result
		End Function

		''' <summary>
		''' The arguments are inserted as text by String.Format, not as parameters. Braces that are
		''' meant literally in the SQL must be doubled.
		''' </summary>
		Public Function GetDataTable(ByVal aSqlCommando As String, ByVal ParamArray args() As Object) As DataTable
			Return GetDataTable(String.Format(aSqlCommando, args))
		End Function

		''' <summary>
		''' Return the first Row with Requested SQL query otherwise an empty Row.
		''' </summary>
		''' <param name="aSqlCommando"></param>
		''' <returns></returns>
		Public Function GetDataRow(ByVal aSqlCommando As String) As DataRow
			Dim result As DataRow = Nothing
			Using dt As DataTable = GetDataTable(aSqlCommando)
				If dt.Rows.Count > 0 Then result = dt.Rows(0)
			End Using
			Return result
		End Function

		''' <summary>
		''' Return the first Row with Requested SQL query otherwise an empty Row.
		''' </summary>
		''' <param name="aSqlCommando"></param>
		''' <returns></returns>
		Public Function GetDataRow(ByVal aSqlCommando As String, _
				ByVal ParamArray args() As Object) As DataRow

			Return GetDataRow(String.Format(aSqlCommando, args))
		End Function

		''' <summary>
		''' Returns a datareader for the given SQL.
		''' </summary>
		''' <param name="sql">E. g. "SELECT * FROM tablename"</param>
		''' <returns>DataReader</returns>
		Public Function GetDataReader(ByVal sql As String) As IDataReader
			Using lSqLiteCommand As New SQLite.SQLiteCommand(sql, _mConnection)
				' The reader is returned open. The caller must close it.
				Return lSqLiteCommand.ExecuteReader()
			End Using
		End Function

		Public Function GetDataReader(ByVal sqlformat As String, _
				ByVal ParamArray args() As Object) As IDataReader

			Using lSqLiteCommand As New SQLite.SQLiteCommand(String.Format(sqlformat, args), _mConnection)
				Return lSqLiteCommand.ExecuteReader()
			End Using

		End Function

		''' <summary>
		''' Executes the query, and return the first column as string value.
		''' Null will be returned as empty string.
		''' </summary>
		''' <param Name="aSqlQuery"></param>
		''' <param Name="replaceNothingByEmptyString"></param>
		''' <returns></returns>
		Public Function GetDataString(ByVal aSqlQuery As String, ByVal replaceNothingByEmptyString As Boolean) As String
			Dim result As String = Nothing

			Using lSqLiteCommand As New SQLite.SQLiteCommand(aSqlQuery, _mConnection)
				Dim o As Object = lSqLiteCommand.ExecuteScalar()
				If o IsNot Nothing Then
					result = CStr(o)
				Else
					If replaceNothingByEmptyString Then
						result = String.Empty
					End If
				End If
			End Using
			Return result

		End Function

		''' <summary>
		''' Will return the integer or -1 if the resulting value is null.
		''' </summary>
		''' <param name="aSqlCommando"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function GetDataInteger(ByVal aSqlCommando As String) As Integer
			Return GetDataInteger(aSqlCommando, True)
		End Function

		Public Function GetDataInteger(ByVal aSqlQuery As String, ByVal replaceNothingByMinus1 As Boolean) As Integer
			Using lSqLiteCommand As New SQLite.SQLiteCommand(aSqlQuery, _mConnection)
				Dim o As Object = lSqLiteCommand.ExecuteScalar()
				' Nothing means the query returned no row. With the flag off, CInt(Nothing) yields
				' 0.
				If o Is Nothing Then
					If replaceNothingByMinus1 Then Return -1
				End If
				Return CInt(o)
			End Using
		End Function


		Public Function GetDataDouble(ByVal aSqlQuery As String, ByVal replaceNothingByMinus1 As Boolean) As Double
			Dim result As Double
			Using lGetCommand As New SqLiteCommand(aSqlQuery, _mConnection)
				Using lDataReader As SQLite.SQLiteDataReader = lGetCommand.ExecuteReader()
					' With no row, 0 is returned in both modes. The flag applies only to a NULL in
					' the first column.
					If lDataReader.Read Then

						' Is the field NULL?
						If lDataReader.IsDBNull(0) Then

							' Yes -> replace it with Nothing then boolean variable is to -1
							If replaceNothingByMinus1 Then Return -1
							Throw New Exception("Integer is DbNull")
						End If

						' Otherwise take the value!
						result = CDbl(lDataReader(0))
					End If
				End Using
			End Using
			Return result
		End Function

		'''
		''' <param name="aSqlQuery"></param>
		''' <returns></returns>
		''' <exception cref="ArgumentNullException">null will be thown if the result is null. aSqlQuery is not allowed to be null.</exception>
		Public Function GetDataBoolean(ByVal aSqlQuery As String) As Boolean
			Dim result As Object
			Using lSqLiteCommand As New SQLite.SQLiteCommand(aSqlQuery, _mConnection)
				result = lSqLiteCommand.ExecuteScalar()
			End Using
			' A query with no row throws, and the exception names the query parameter.
			If result Is Nothing Then Throw New ArgumentNullException("aSqlQuery")
			Return CBool(result)
		End Function

		''' <summary>
		''' Executes a nonquery query.
		''' </summary>
		''' <param name="aSqlQuery">SQL statement.</param>
		Public Sub ExecuteSqlStatement(ByVal aSqlQuery As String)
			Try
				' The first instance that executes a statement is kept in the shared field. Later
				' instances never replace it.
				If _bxInstance Is Nothing Then _bxInstance = Me
				Using lNonQuery As SQLite.SQLiteCommand = _mConnection.CreateCommand
					lNonQuery.CommandText = aSqlQuery
					lNonQuery.ExecuteNonQuery()
				End Using
			Catch ex As Exception
				' Inside a transaction, the rollback runs before the rethrow. The caller then gets
				' the original exception unless the rollback throws itself.
				If _transactionRunning Then
					' Am I in a transaction? Then first aboard it before throwing the exception.
					RollbackTransaction()
				End If
				Throw
			End Try
		End Sub

		''' <summary>
		''' Executes a nonquery query.
		''' </summary>
		''' <param name="aFormatedSqlCommando">SQL statement.</param>
		Public Sub ExecuteSqlStatement(ByVal aFormatedSqlCommando As String, ByVal ParamArray args() As Object)
			ExecuteSqlStatement(String.Format(aFormatedSqlCommando, args))
		End Sub

		''' <summary>
		''' Starts a transaction.
		''' </summary>
		Public Sub StartTransaction()
			' A second start only shows a message. The running transaction stays in place, and
			' nothing is nested.
			If _myCurrentTransaction IsNot Nothing Then
				MsgBox("Another Transaction is still in Progress")
				Return
			End If
			_myCurrentTransaction = _mConnection.BeginTransaction()
			_transactionRunning = True
		End Sub

		''' <summary>
		''' Commits the changes.
		''' </summary>
		Public Sub CommitTransaction()
			If _myCurrentTransaction Is Nothing Then
				MsgBox("No Trasaction is started error")
				Return
			End If
			' The transaction is cleared after the commit so the next StartTransaction is
			' accepted.
			_myCurrentTransaction.Commit()
			_myCurrentTransaction.Dispose()
			_myCurrentTransaction = Nothing
			_transactionRunning = False
		End Sub

		''' <summary>
		''' Does a ROLLBACK TRANSACTION and therefore restores the database to the state before
		''' the transaction was started.
		''' </summary>
		Public Sub RollbackTransaction()
			Dim sqliteCmd As New SQLiteCommand("ROLLBACK TRANSACTION", _mConnection)
			sqliteCmd.ExecuteNonQuery()
			_transactionRunning = False
		End Sub

		''' <summary>
		''' Updates the table.
		''' </summary>
		''' <param name="table"></param>
		Public Sub Update(ByVal table As DataTable)
			' The command builder derives the UPDATE from the select text held in TableName. The
			' selected table needs a primary key or unique column for rows to be matched.
			Using lSqlDataAdapter As New SQLiteDataAdapter(table.TableName, _mConnection)
				Using lSQLiteCommandBuilder As New SQLiteCommandBuilder(lSqlDataAdapter)
					lSqlDataAdapter.UpdateCommand = lSQLiteCommandBuilder.GetUpdateCommand()
					lSqlDataAdapter.Update(table)
				End Using
			End Using
		End Sub

		''' <summary>
		''' Add a Row to the table.
		''' </summary>
		''' <param name="table">DataTable to add new Row.</param>
		Public Shared Sub AddRow(ByVal table As System.Data.DataTable)
			' A null table is ignored.
			If table Is Nothing Then Return
			table.Rows.Add(table.NewRow)
		End Sub

		''' <summary>
		''' Finds out the DbDate from sqLiteFile in this instance
		''' </summary>
		''' <returns>The date String.</returns>
		Public Function GetDbDateString() As String
			Dim lFileInfo As New System.IO.FileInfo(_mDatabaseFile)
			If Not lFileInfo.Exists Then Return ""
			' Uses the short date pattern of the current culture.
			Return lFileInfo.LastWriteTime.ToString("d")
		End Function


		''' <summary>
		''' Function to execute the given sql and return a object.
		''' </summary>
		''' <param name="sql">The sql to execute.</param>
		''' <returns>The result.</returns>
		Public Function ExecuteScalar(ByVal sql As String) As Object

			If sql Is Nothing Then Throw New ArgumentNullException("sql")

			Using lSqliteCmd As New SQLiteCommand(sql, _mConnection)
				Return lSqliteCmd.ExecuteScalar()
			End Using

		End Function


		Private _myCurrentTransaction As IDbTransaction

	End Class

	#End Region

End Namespace
