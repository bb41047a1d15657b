' Keeps every setting value in one shared sorted dictionary keyed by setting ID. The dictionary is
' built from compiled-in defaults, overlaid with the current Windows user's rows from a SQLite
' file under the local application data folder. Initialize does its work only while the dictionary
' is Nothing: it opens or creates the file, checks the stored export number, makes sure the user
' has a row, loads the dictionary and closes the connection. Reading SettingsLookup triggers
' Initialize lazily, and SaveSettings writes the whole dictionary back for the current user in one
' transaction. Each call works through its own instance and connection; only the dictionary and
' the skip flag are shared.
Imports System.Data.SQLite
Imports System.IO

Namespace Software.RuntimeAccess

    Public NotInheritable Class BxRuntimeAccess

        ''' <summary>
        ''' Compared with the highest number in the Exports table; a different value sends the
        ''' stored settings through HandleRuntimeVersionConflict.
        ''' </summary>
        Private Const ExportNumber As Integer = 52
        ''' <summary>
        ''' Each entry pairs a setting ID, a type number and a default value string. The list seeds
        ''' the lookup, fills a new user's rows and decides which stored rows survive a version
        ''' conflict.
        ''' </summary>
        Dim DefaultSettings As New System.Collections.ObjectModel.ReadOnlyCollection(Of SettingItem)(New SettingItem() {New SettingItem(14, 2, "True"), New SettingItem(15, 2, "True"), New SettingItem(16, 2, "True"), New SettingItem(17, 2, "True"), New SettingItem(18, 2, "False"), New SettingItem(19, 1, "0"), New SettingItem(20, 0, "AT89C5114"), New SettingItem(21, 0, "115200"), New SettingItem(22, 1, "0"), New SettingItem(23, 2, "False"), New SettingItem(24, 1, "0"), New SettingItem(25, 2, "False"), New SettingItem(26, 2, "False"), New SettingItem(27, 2, "True"), New SettingItem(28, 2, "True"), New SettingItem(29, 2, "True"), New SettingItem(30, 2, "True"), New SettingItem(31, 2, "True"), New SettingItem(32, 2, "False"), New SettingItem(33, 2, "True"), New SettingItem(34, 2, "False"), New SettingItem(35, 1, "0"), New SettingItem(36, 1, "100"), New SettingItem(37, 2, "False"), New SettingItem(38, 2, "True"), New SettingItem(39, 2, "False"), New SettingItem(40, 2, "True"), New SettingItem(41, 2, "True"), New SettingItem(42, 2, "True"), New SettingItem(43, 2, "True"), New SettingItem(44, 2, "True"), New SettingItem(45, 2, "True"), New SettingItem(46, 2, "True"), New SettingItem(47, 2, "True"), New SettingItem(48, 2, "True"), New SettingItem(49, 2, "False"), New SettingItem(50, 2, "False"), New SettingItem(51, 2, "False"), New SettingItem(52, 1, "4"), New SettingItem(53, 2, "False"), New SettingItem(54, 2, "True"), New SettingItem(55, 2, "True"), New SettingItem(56, 2, "True"), New SettingItem(57, 2, "True"), New SettingItem(58, 1, "10"), New SettingItem(59, 0, "Automatic"), New SettingItem(61, 10, "Courier New,8.25,3,0#255;255;255;255#255;0;0;0"), New SettingItem(62, 10, "Courier New,8.25,3,0#255;255;255;255#255;0;128;255"), New SettingItem(63, 10, "Courier New,8.25,3,1#255;255;255;255#255;128;64;0"), New SettingItem(64, 10, "Courier New,8.25,3,0#255;255;255;255#255;0;0;0"), New SettingItem(65, 10, "Courier New,8.25,3,0#255;255;255;255#255;255;0;0"), New SettingItem(66, 10, "Courier New,8.25,3,0#255;255;255;255#255;0;128;128"), New SettingItem(67, 10, "Courier New,8.25,3,0#255;255;255;255#255;0;128;0"), New SettingItem(68, 10, "Courier New,8.25,3,0#255;255;255;255#255;0;128;0"), New SettingItem(69, 10, "Courier New,8.25,3,0#255;255;255;255#255;0;128;0"), New SettingItem(70, 2, "True"), New SettingItem(71, 1, "0"), New SettingItem(72, 0, ""), New SettingItem(73, 2, "True"), New SettingItem(74, 2, "False"), New SettingItem(75, 2, "False"), New SettingItem(76, 2, "False"), New SettingItem(77, 0, ""), New SettingItem(78, 2, "False"), New SettingItem(79, 2, "False"), New SettingItem(80, 3, "0;0;0;0"), New SettingItem(81, 0, "Normal"), New SettingItem(82, 3, "0;0;0;0"), New SettingItem(83, 0, "Normal"), New SettingItem(84, 0, ""), New SettingItem(85, 1, "0"), New SettingItem(86, 1, "255"), New SettingItem(87, 2, "False"), New SettingItem(88, 2, "False"), New SettingItem(89, 2, "True"), New SettingItem(90, 11, "-1"), New SettingItem(91, 7, ""), New SettingItem(92, 7, ""), New SettingItem(93, 7, ""), New SettingItem(94, 7, ";"), New SettingItem(95, 1, "10"), New SettingItem(96, 1, "10"), New SettingItem(97, 1, "10"), New SettingItem(98, 1, "10"), New SettingItem(99, 2, "True"), New SettingItem(100, 2, "True"), New SettingItem(101, 2, "True"), New SettingItem(102, 0, "Sounds\Error1.wav"), New SettingItem(103, 0, "Sounds\Plop.wav"), New SettingItem(104, 0, ""), New SettingItem(105, 0, ""), New SettingItem(106, 0, ""), New SettingItem(107, 0, ""), New SettingItem(108, 0, ""), New SettingItem(109, 6, "633335862170268400"), New SettingItem(110, 7, ""), New SettingItem(111, 7, ""), New SettingItem(112, 0, ""), New SettingItem(113, 0, ""), New SettingItem(114, 0, ""), New SettingItem(115, 3, "0;0;0;0"), New SettingItem(116, 12, "Normal"), New SettingItem(117, 1, "0"), New SettingItem(118, 6, "633353881944670870"), New SettingItem(119, 2, "False"), New SettingItem(120, 2, "False"), New SettingItem(121, 0, ""), New SettingItem(122, 2, "False"), New SettingItem(123, 2, "True"), New SettingItem(124, 2, "False"), New SettingItem(125, 1, "0"), New SettingItem(126, 0, ""), New SettingItem(127, 1, "10"), New SettingItem(128, 2, "True"), New SettingItem(129, 1, "0"), New SettingItem(130, 1, "0"), New SettingItem(131, 1, "0"), New SettingItem(132, 2, "True"), New SettingItem(133, 2, "True"), New SettingItem(134, 0, ""), New SettingItem(135, 7, ""), New SettingItem(136, 2, "False"), New SettingItem(137, 2, "False"), New SettingItem(138, 1, "1"), New SettingItem(139, 1, "1"), New SettingItem(140, 0, ".ihx"), New SettingItem(141, 0, ".mhx"), New SettingItem(142, 0, ".bin"), New SettingItem(143, 0, ""), New SettingItem(144, 2, "True"), New SettingItem(145, 2, "True"), New SettingItem(146, 1, "0"), New SettingItem(148, 1, "3000"), New SettingItem(149, 7, ""), New SettingItem(150, 2, "False"), New SettingItem(151, 2, "True"), New SettingItem(152, 2, "False"), New SettingItem(153, 2, "False"), New SettingItem(154, 0, ""), New SettingItem(155, 1, "0"), New SettingItem(156, 2, "True"), New SettingItem(157, 1, "0"), New SettingItem(158, 0, ""), New SettingItem(159, 2, "True"), New SettingItem(160, 2, "True"), New SettingItem(161, 2, "False"), New SettingItem(162, 0, ""), New SettingItem(163, 2, "False"), New SettingItem(164, 1, "5"), New SettingItem(165, 1, "1"), New SettingItem(166, 1, "1"), New SettingItem(167, 1, "1"), New SettingItem(168, 1, "1"), New SettingItem(169, 1, "1"), New SettingItem(170, 1, "2"), New SettingItem(171, 2, "True"), New SettingItem(172, 2, "True"), New SettingItem(173, 11, "0"), New SettingItem(174, 1, "32"), New SettingItem(175, 2, "False"), New SettingItem(176, 0, ""), New SettingItem(177, 2, "False"), New SettingItem(178, 0, "%USERPROFILE%\Bridalio\logs"), New SettingItem(179, 2, "True"), New SettingItem(180, 2, "True"), New SettingItem(181, 2, "False"), New SettingItem(182, 2, "False"), New SettingItem(183, 2, "False"), New SettingItem(184, 0, ""), New SettingItem(185, 1, "0"), New SettingItem(186, 1, "0"), New SettingItem(187, 2, "False"), New SettingItem(188, 0, "global label.txt")})
        ''' <summary>
        ''' Per-instance connection, opened by CreateAndOpenDB and set back to Nothing by
        ''' CloseAndDisposeDB.
        ''' </summary>
        Dim db As SQLiteConnection
        Dim db_path As String
        ''' <summary>
        ''' Set by CheckUserID; Save and InitializeLookup use it to select that user's rows.
        ''' </summary>
        Dim currentUserID As Integer
        ''' <summary>
        ''' Stays Nothing until the first Initialize completes, and that check is what keeps
        ''' Initialize from loading again.
        ''' </summary>
        Private Shared _SettingsLookup As SortedDictionary(Of Integer, String)
        ''' <summary>
        ''' Set in CreateAndOpenDB when the file did not exist before opening, which tells
        ''' CreateDBOnDemand to create the tables.
        ''' </summary>
        Private _DBIsEmpty As Boolean
        ''' <summary>
        ''' When True, the lookup holds only the defaults. It has to be set before the first
        ''' Initialize, because the lookup is built once.
        ''' </summary>
        Private Shared mSkipUserSettings As Boolean

        Public Shared Sub Initialize()
            Dim creator As BxRuntimeAccess
            ' A second call returns here, so values changed through the lookup since loading are
            ' not replaced.
            If Not _SettingsLookup Is Nothing Then
                Exit Sub
            End If
            creator = New BxRuntimeAccess()
            ' CreateDBOnDemand already closes the connection, so the following call finds db
            ' Nothing and returns.
            creator.CreateDBOnDemand()
            creator.CloseAndDisposeDB()
        End Sub

        Public Shared Sub SaveSettings()
            ' A fresh instance resolves the user ID again through CheckUserID before writing.
            Dim rac As New BxRuntimeAccess
            rac.Save()
        End Sub


        Public Shared Property SkipUserSettings() As Boolean
            Get
                Return mSkipUserSettings
            End Get
            Set(ByVal value As Boolean)
                mSkipUserSettings = value
            End Set
        End Property

        ''' <summary>
        ''' Überprüft, ob die Exportversion in der Datenbank zur aktuellen Version passt
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub CheckExportVersions()

            Using cmd = db.CreateCommand()
                cmd.CommandText = "SELECT max(Nummer) FROM Exports"
                Dim result = cmd.ExecuteScalar()
                ' max() over an empty table returns NULL, which arrives as DBNull, so a new
                ' database falls through to the insert.
                If Not result Is Nothing AndAlso Not TypeOf (result) Is DBNull Then
                    If CInt(CStr(result)) <> ExportNumber Then
                        HandleRuntimeVersionConflict()
                    End If
                    ' Both the matching case and the handled conflict leave here, so the first-run
                    ' insert below only runs when no export is recorded.
                    Exit Sub
                End If
                ' The first record uses UserID 0 and local time.
                cmd.CommandText = "INSERT INTO Exports (Nummer,UserID,Datum) VALUES (" & ExportNumber & ", 0, datetime('now', 'localtime'));"
                cmd.ExecuteNonQuery()
            End Using

        End Sub

        Private Sub Save()
            ' Any exception from opening, the user lookup or writing is caught without rethrowing,
            ' and Finally closes the connection in every case.
            Try
                Me.CreateAndOpenDB()
                Me.CheckUserID()
                Using cmd = db.CreateCommand()
                    ' The exclusive lock keeps other connections out while every setting row is
                    ' written, and the batch becomes visible as one unit at the commit.
                    cmd.CommandText = "BEGIN EXCLUSIVE TRANSACTION"
                    cmd.ExecuteNonQuery()

                    ' SettingID and UserID form the primary key, so REPLACE overwrites the user's
                    ' row. The subquery is evaluated before the replace and carries over the row's
                    ' existing Type, or 0 when there was none. A row stored with Type 2 keeps Type
                    ' 2, while a setting the user never had gets Type 0.
                    cmd.CommandText = "Replace INTO SettingsValue (SettingID, UserId, Value, Type) VALUES (@1, @2, @3, COALESCE((SELECT Type FROM SettingsValue WHERE SettingID = @1 AND UserID = @2), 0));"
                    For Each pair As KeyValuePair(Of Integer, String) In _SettingsLookup
                        ' Value is NOT NULL in the table; throwing here skips the commit and lands
                        ' in the Catch below.
                        If pair.Value Is Nothing Then
                            Throw New NullReferenceException()
                        End If
                        ' AddWithValue appends, so the previous iteration's parameters are removed
                        ' first.
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@1", pair.Key)
                        cmd.Parameters.AddWithValue("@2", currentUserID)
                        cmd.Parameters.AddWithValue("@3", pair.Value)
                        cmd.ExecuteNonQuery()
                    Next
                    cmd.Parameters.Clear()

                    cmd.CommandText = "COMMIT TRANSACTION"
                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As Exception
                ' do nothing    
            Finally
                ' Closing connections
                Me.CloseAndDisposeDB()
            End Try
        End Sub

        Public Shared ReadOnly Property SettingsLookup() As SortedDictionary(Of Integer, String)
            Get
                ' The first access loads the settings, so callers can read values without calling
                ' Initialize themselves.
                If _SettingsLookup Is Nothing Then
                    Initialize()
                End If
                Return _SettingsLookup
            End Get
        End Property

        Private Sub CreateAndOpenDB()
            Dim conDefinition = "Data Source=" & db_path
            ' This is checked before opening because opening a connection creates a missing file,
            ' after which the file would always exist.
            If Not File.Exists(db_path) Then
                _DBIsEmpty = True
            End If
            db = New SQLiteConnection(conDefinition)
            db.Open()
        End Sub

        Private Sub CreateTables()
            Dim tableDefinitions As String

            tableDefinitions = "CREATE TABLE User (UserID INTEGER PRIMARY KEY NOT NULL,Name TEXT UNIQUE NOT NULL, PasswordHash  text NOT NULL);" _
                             & "CREATE TABLE SettingsValue ( SettingID INTEGER NOT NULL, UserID INTEGER NOT NULL, Value TEXT NOT NULL, Type INTEGER NOT NULL DEFAULT 0, PRIMARY KEY (SettingID, UserID));" _
                             & "CREATE TABLE Exports ( Nummer  integer PRIMARY KEY AUTOINCREMENT NOT NULL, UserID  integer NOT NULL, Datum timestamp NOT NULL);"
            ' One command runs all three CREATE statements in sequence.
            Using cmd = db.CreateCommand()
                cmd.CommandText = tableDefinitions
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Private Sub CloseAndDisposeDB()
            ' Returns at once when the connection is already closed, so a second call does
            ' nothing.
            If db Is Nothing Then Return
            db.Close()
            db.Dispose()
            db = Nothing
        End Sub

        ''' <summary>
        ''' The order matters: the tables must exist before the export check, and CheckUserID has to
        ''' set currentUserID before InitializeLookup reads that user's rows. Because the export
        ''' check runs first, currentUserID is still 0 inside HandleRuntimeVersionConflict on this
        ''' path.
        ''' </summary>
        Private Sub CreateDBOnDemand()
            Me.CreateAndOpenDB()

            If _DBIsEmpty Then
                Me.CreateTables()
            End If
            Me.CheckExportVersions()
            Me.CheckUserID()
            Me.InitializeLookup()
            Me.CloseAndDisposeDB()
        End Sub

        Private Sub CheckUserID()
            ' Rows in User are matched on the account name without its domain.
            Dim currentUser As String = GetWindowsUserName()
            Dim result As Object

            Using cmd = db.CreateCommand()
                cmd.Parameters.AddWithValue("@name", currentUser)
                cmd.CommandText = "SELECT UserID FROM User WHERE Name == @name"
                result = cmd.ExecuteScalar()
                ' An existing user keeps its ID and its stored values.
                If Not result Is Nothing Then
                    currentUserID = CInt(result)
                    Exit Sub
                End If
                ' The user is created with an empty password hash and then read back to get the
                ' generated ID.
                cmd.CommandText = "REPLACE INTO User (Name, PasswordHash) VALUES (@name, '')"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "SELECT UserID FROM User WHERE Name == @name"
                result = cmd.ExecuteScalar()
                If result Is Nothing Then
                    Throw New System.Security.SecurityException("Es konnte kein neuer Benutzer angelegt werden")
                End If
                currentUserID = CInt(result)
                ' A new user gets a full copy of the defaults, each with its type.
                Me.CreateUserData(currentUserID)
            End Using
        End Sub

        Private Sub InitializeLookup()
            ' A new dictionary replaces any previous one, starting from every default value.
            _SettingsLookup = New SortedDictionary(Of Integer, String)
            For Each row In DefaultSettings
                _SettingsLookup.Add(row.ID, row.Value)
            Next
            ' User rows override defaults with the same ID and add IDs the defaults lack. For
            ' example, a default of 5 → "1" with a user row of 5 → "7" leaves 5 → "7", and a user
            ' row for ID 300 is added as it is.
            If Not mSkipUserSettings Then
                Using cmd = db.CreateCommand()
                    cmd.CommandText = "SELECT SettingID, Value FROM SettingsValue WHERE UserID == " & currentUserID
                    Using reader = cmd.ExecuteReader()
                    Dim settingsid As Integer
                    Dim value As String

                    While reader.Read()
                        settingsid = CInt(reader.Item("SettingID"))
                        value = CStr(reader.Item("Value"))
                        If _SettingsLookup.ContainsKey(settingsid) Then
                            If _SettingsLookup(settingsid) <> value Then
                                _SettingsLookup(settingsid) = value
                            End If
                        Else
                            _SettingsLookup.Add(settingsid, value)
                        End If
                    End While
                    End Using
                End Using
            End If
        End Sub


        ''' <summary>
        ''' Takes the text after the last backslash, so "DOMAIN\name" gives "name". With no
        ''' backslash, LastIndexOf returns -1 and Substring(0) keeps the whole name.
        ''' </summary>
        Private Function GetWindowsUserName() As String
            Dim i As Integer
            Dim Domain As String = System.Security.Principal.WindowsIdentity.GetCurrent().Name
            i = Domain.LastIndexOf("\")
            Return Domain.Substring(i + 1)
        End Function

        ''' <summary>
        ''' The constructor is private, so instances only come from Initialize and SaveSettings.
        ''' </summary>
        Private Sub New()
            ' The file sits one level above the versioned per-user data folder, so different
            ' application versions share it.
            db_path = System.IO.Path.Combine(New DirectoryInfo(Application.LocalUserAppDataPath).Parent.FullName, "settings.db3")
        End Sub

        ''' <summary>
        ''' Writes every default as a row for userID, overwriting any row with the same SettingID
        ''' and UserID.
        ''' </summary>
        Private Sub CreateUserData(ByVal userID As Integer)
            Dim definitionIDParameter As SQLiteParameter
            Dim userIDParameter As SQLiteParameter
            Dim valueParameter As SQLiteParameter
            Dim typeParameter As SQLiteParameter

            Using cmd = db.CreateCommand()
                cmd.CommandText = "REPLACE INTO SettingsValue (SettingID, UserID, Value, Type) VALUES (@1, @2,@3,@4)"
                ' The four parameters are created once, and only their values change for each row.
                definitionIDParameter = New SQLiteParameter("@1", DbType.Int32)
                userIDParameter = New SQLiteParameter("@2", DbType.Int32)
                valueParameter = New SQLiteParameter("@3", DbType.String)
                typeParameter = New SQLiteParameter("@4", DbType.Int32)
                cmd.Parameters.Add(definitionIDParameter)
                cmd.Parameters.Add(userIDParameter)
                cmd.Parameters.Add(valueParameter)
                cmd.Parameters.Add(typeParameter)
                For Each row In DefaultSettings
                    definitionIDParameter.Value = row.ID
                    userIDParameter.Value = userID
                    valueParameter.Value = row.Value
                    typeParameter.Value = row.Type
                    cmd.ExecuteNonQuery()
                Next
            End Using
        End Sub

        ''' <summary>
        ''' Joins the default IDs into a comma list for an IN clause. IDs 14 and 15 give "14, 15"
        ''' once the trailing ", " is cut, and no defaults give an empty string.
        ''' </summary>
        Private Function getValueList() As String
            Dim valueList = New System.Text.StringBuilder
            For Each row In DefaultSettings
                valueList.Append(row.ID & ", ")
            Next
            If valueList.Length > 0 Then
                valueList.Length -= 2
            End If
            Return valueList.ToString()
        End Function

        ''' <summary>
        ''' Entfernt alle Werte, die nicht "wiederverwertet" werden 
        ''' können. Hat sich der Typ einer Einstellung geändert, werden
        ''' die Einträge aller Benutzer auf den Standardwert zurückgesetzt.
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub HandleRuntimeVersionConflict()
            ' All user IDs are collected and the reader is closed first, because the same command
            ' is reused for the deletes and the batch below.
            Dim userids = New List(Of Integer)
            Dim reader As SQLiteDataReader
            Dim logger As System.Text.StringBuilder
            Using cmd = db.CreateCommand()
                cmd.CommandText = "SELECT UserID FROM User"
                reader = cmd.ExecuteReader
                While reader.Read
                    userids.Add(CInt(reader("UserID")))
                End While
                reader.Close()

                logger = New System.Text.StringBuilder

                ' Rows for IDs that are no longer among the defaults are dropped for every user.
                cmd.CommandText = "DELETE FROM SettingsValue WHERE NOT SettingID IN ( " & Me.getValueList() & " )"
                cmd.ExecuteNonQuery()

                For Each row In DefaultSettings
                    ' Gibt es die ID im Defaultsetting, aber nicht in der Datenbank oder 
                    ' ist der Typ neuer, so müssen die alten Einträge gelöscht werden
                    cmd.CommandText = "SELECT Count(*) FROM SettingsValue WHERE SettingID == " & row.ID.ToString & " AND Type == " & row.Type
                    ' When no row has this ID with the default's type, all of its rows are removed
                    ' and a default row is queued for each user. For example, a setting whose
                    ' default has type 2 but which is stored only with type 1 is reset. If any row
                    ' already has the matching type, all of the setting's rows are kept.
                    If CInt(cmd.ExecuteScalar) = 0 Then
                        cmd.CommandText = "DELETE FROM SettingsValue WHERE SettingID == " & row.ID.ToString
                        cmd.ExecuteNonQuery()
                        For Each id In userids
                            logger.AppendLine("INSERT INTO SettingsValue (SettingID, UserID, Value, Type) VALUES ( " & row.ID & ", " & id & ", '" & row.Value & "' , " & row.Type & " );")
                        Next
                    End If
                Next

                ' Removing exports at or above this number keeps the explicit insert from clashing
                ' on the primary key, and max(Nummer) then equals ExportNumber on the next start.
                logger.AppendLine("DELETE FROM Exports WHERE Nummer >= " & ExportNumber & ";")
                logger.AppendLine("INSERT INTO Exports (Nummer,UserID,Datum) VALUES (" & ExportNumber & ", " & currentUserID & ", datetime('now'));")
                ' The queued inserts and the export record run as one multi-statement command.
                cmd.CommandText = logger.ToString
                cmd.ExecuteNonQuery()
            End Using
        End Sub

    End Class
End Namespace
