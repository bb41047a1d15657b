Imports Bridalio.Database

Namespace App
    ''' <summary>
    ''' Joins the App state collection, whose tests run alone, because this class changes the shared
    ''' SqLiteDb.SearchDirs list.
    ''' </summary>
    <Collection("App state")>
    Public Class DatabaseTests

        <Fact>
        Public Sub CommandsSelectInsertUpdateReplaceAndDeleteRowsOfADatabaseFile()
            ' Each run gets a new folder named by a GUID in its 32-digit "N" form, so the file
            ' created below never meets one left by an earlier run.
            Dim dir As String = Path.Combine(Path.GetTempPath(), "app-db-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(dir)
            SqLiteDb.CreateDb(Path.Combine(dir, SqLiteDb.DatabaseFilenames(DataBaseEnum.BusinessManager)))
            ' Index 0 puts the new folder ahead of the folders already listed, so GetInstance is
            ' expected to open the empty file just created.
            SqLiteDb.SearchDirs.Insert(0, dir)
            Try
                Dim db As SqLiteDb = SqLiteDb.GetInstance(DataBaseEnum.BusinessManager)
                db.ExecuteSqlStatement("CREATE TABLE Item (ID INTEGER PRIMARY KEY, Name TEXT, Price REAL, Active INTEGER)")

                Dim insert As InsertCommand = db.GetInsertCommand("Item")
                insert.Items.Add("ID", 1)
                ' The apostrophe checks that text reaches the file intact. True in the INTEGER
                ' column is expected back as 1 further down.
                insert.Items.Add("Name", "O'Brien")
                insert.Items.Add("Price", 1.5)
                insert.Items.Add("Active", True)
                insert.Execute()

                Dim update As UpdateCommand = db.GetUpdateCommand("Item")
                update.Items.Add("Price", 2.25)
                update.SqlWhere.Add("ID = 1")
                update.Execute()

                Dim replace As InsertOrReplaceCommand = db.GetInsertOrReplaceCommand("Item")
                replace.Items.Add("ID", 2)
                ' Nothing is expected to be stored as NULL and read back as DBNull.
                replace.Items.Add("Name", Nothing)
                replace.Execute()

                ' Row 0 is taken to be ID 1 and row 1 to be ID 2, the order in which they were
                ' written.
                Dim rows As DataTable = db.GetSelectCommand("*", "Item").GetDataTable()
                Assert.Equal(2, rows.Rows.Count)
                Assert.Equal("O'Brien", rows.Rows(0)("Name"))
                Assert.Equal(2.25, CDbl(rows.Rows(0)("Price")))
                Assert.Equal(1, CInt(rows.Rows(0)("Active")))
                Assert.True(IsDBNull(rows.Rows(1)("Name")))

                Dim delete As DeleteCommand = db.GetDeleteCommand("Item")
                delete.SqlWhere.Add("ID = 1")
                delete.Execute()
                Dim sel As SelectCommand = db.GetSelectCommand("ID", "Item")
                ' After the delete only ID 2 is left. A condition that matches no row gives -1
                ' instead.
                Assert.Equal(2, sel.GetDataInteger(True))
                ' The {0} placeholder is filled from the next argument, giving ID = 1, the row
                ' just deleted.
                sel.SqlWhere.Add("ID = {0}", 1)
                Assert.Equal(-1, sel.GetDataInteger(True))
                ' A condition left empty at the end of the list adds no dangling AND.
                sel.SqlWhere.Clear()
                sel.SqlWhere.Add("ID = {0}", 2)
                sel.SqlWhere.Add("")
                Assert.Equal(2, sel.GetDataInteger(True))
            Finally
                ' The folder is taken off the shared list even when an assertion fails, so later
                ' tests do not open this database.
                SqLiteDb.SearchDirs.Remove(dir)
            End Try
        End Sub

        <Fact>
        Public Sub QualityCheckReportsALevelWhenTheResultCountReachesIt()
            AppTestEnvironment.UseBuiltDatabases()
            Dim db As SqLiteDb = SqLiteDb.GetInstance(DataBaseEnum.ChipDb)
            ' ChipDb is switched to a temporary copy so the table created below never changes the
            ' built file. The path is set back in Finally.
            Dim original As String = db.DatabaseFilePath
            Dim copy As String = Path.Combine(Path.GetTempPath(), "chipdb-" & Guid.NewGuid().ToString("N") & ".db3")
            File.Copy(original, copy)
            db.SetDatabaseFilePath(copy)
            Try
                db.ExecuteSqlStatement("CREATE TABLE DbQualityCheck (Name TEXT, SqlQuery TEXT, StopDisplayAtResultNumber INTEGER, IsWarningIfResultNumberReaches INTEGER, IsErrorIfResultNumberReaches INTEGER)")
                ' 'SELECT 1' returns one row, which reaches the error level of 1.
                db.ExecuteSqlStatement("INSERT INTO DbQualityCheck VALUES ('One chip', 'SELECT 1', 50, 0, 1)")
                ' Two rows reach the warning level of 2. The assertion needs Warning! for this
                ' check, so an error level of 0 is expected to raise nothing.
                db.ExecuteSqlStatement("INSERT INTO DbQualityCheck VALUES ('Two chips', 'SELECT 1 UNION ALL SELECT 2', 50, 2, 0)")
                Dim report As String = Global.Bridalio.Windows.Forms.DatabaseControls.DbQualityCheck.RunCheck()
                Assert.Contains("One chip: Error!", report)
                Assert.Contains("Two chips: Warning!", report)
            Finally
                db.SetDatabaseFilePath(original)
            End Try
        End Sub

        <Fact>
        Public Sub AMissingDatabaseIsReportedAsNotFound()
            ' No ProductionDb file is expected in the search directories, so the filename call
            ' gives an empty string and GetInstance with True gives Nothing.
            Assert.Equal(SqLiteDb.DbFileState.NotFound, SqLiteDb.GetDbFileState(DataBaseEnum.ProductionDb))
            Assert.Equal("", SqLiteDb.GetDatabaseFilename(DataBaseEnum.ProductionDb, False))
            Assert.Null(SqLiteDb.GetInstance(DataBaseEnum.ProductionDb, True))
        End Sub
    End Class
End Namespace
