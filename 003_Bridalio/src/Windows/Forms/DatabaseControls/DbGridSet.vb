Imports System.Runtime.InteropServices
Imports Bridalio.Database

Namespace Windows.Forms.DatabaseControls

    ''' <summary>Defines the configuration for a database based Grid Control</summary>
    <System.Runtime.InteropServices.ComVisible(True)> _
    Public Class DbGridSet

        ''' <summary>Database connection</summary>
        Friend mDb As SqLiteDb
        ''' <summary>Database to get the data from</summary>
        Private mDataBase As DataBaseEnum

        ''' <summary>Database table to get the data from</summary>
        Private mDataTable As String

        ''' <summary>Defines a Name for the GridSet as unique key. If a DbDataGridControl has ist set empty it copys name of maintable</summary>
        ''' <remarks>so a data table name can have multiple gridsets, if Folders can be defined in two different ways. In Pattern table, Pattern can be in multiple or only one folder sub structured way)</remarks>
        Private mGridSetName As String
        Public DataIdCol As String
        Public mDataNameCol As String
        Public TableSelectCommand As SelectCommand

        ''' <summary>Defines if folders used in GridSet or if data is shown without any sub structure</summary>
        Private mSubFoldersUsed As Boolean
        ''' <summary>Folder indicating start browsing, Base folder to show the entries and sub folders from</summary>
        Private mStartFolderName As String
        ''' <summary>Folder indicating start browsing, Base folder to show the entries and sub folders from</summary>
        ''' <remarks>Just for FastAccess, so mStartFolderName is checked against data base table proofed while setting the name</remarks>
        Private mStartFolderID As Integer

        Private myIsReadonly As Boolean

        <System.ComponentModel.DefaultValue(False)> _
        Public Property IsReadonly() As Boolean
            Get
                Return myIsReadonly
            End Get
            Set(ByVal value As Boolean)
                myIsReadonly = value
            End Set
        End Property

        Friend Sub AddFilter(ByVal Grid As DbGrid)
            Dim newFilter As New DbFilter(Grid)

            Dim mFilterCol As DbFilterFor
            For Each mFilterCol In FilterColumsAllowed
                newFilter.cbFilterColumn.Items.Add(mFilterCol)
            Next

            ' Setting index 0 on an empty list would throw, so the column is only preselected when
            ' columns are allowed.
            If newFilter.cbFilterColumn.Items.Count > 0 Then newFilter.cbFilterColumn.SelectedIndex = 0
            newFilter.cbFilterType.SelectedIndex = 0
            ' Each new filter is kept for SqlCommandInsertFilter and shown docked at the bottom of
            ' the grid.
            mFilterSets.Add(newFilter)
            Grid.Controls.Add(newFilter)
            newFilter.Dock = DockStyle.Bottom
            newFilter.txtFilterText.Focus()
        End Sub
        Private mFilterSets As New List(Of DbFilter)
        Friend Function GetFilters() As List(Of DbFilter)
            Return mFilterSets
        End Function
        ''' <summary>
        ''' This is False when there are no filters or none has Use set.
        ''' </summary>
        Public Function AnyFilterActiv() As Boolean
            For Each mFilter As DbFilter In mFilterSets
                If mFilter.Use Then
                    Return True
                End If
            Next

            Return False
        End Function

        ''' <summary>
        ''' Only filters with Use set add a condition. A filter type outside 0 to 3 adds nothing.
        ''' </summary>
        Friend Sub SqlCommandInsertFilter(ByVal sql As SelectCommand)
            For Each mFilter As DbFilter In mFilterSets
                If mFilter.Use Then
                    Dim mFilterColumn As String = DirectCast(mFilter.cbFilterColumn.SelectedItem, DbFilterFor).ColumnName
                    ' Quotes are doubled, so "it's" with "contains" becomes LIKE '%it''s%'.
                    Dim mFilterText As String = Replace(mFilter.txtFilterText.Text, "'", "''")
                    Select Case mFilter.cbFilterType.SelectedIndex
                        Case 0 'contains
                            sql.SqlWhere.Add(mFilterColumn & " LIKE '%" & mFilterText & "%'")
                        Case 1 'begins with
                            sql.SqlWhere.Add(mFilterColumn & " LIKE '" & mFilterText & "%'")
                        Case 2 'Is equal
                            sql.SqlWhere.Add(mFilterColumn & " = '" & mFilterText & "'")
                        Case 3 'Doesn't contain
                            sql.SqlWhere.Add(mFilterColumn & " NOT LIKE '%" & mFilterText & "%'")
                    End Select
                End If
            Next
        End Sub

        Public FilterColumsAllowed As New List(Of DbFilterFor)

        ''' <summary>
        ''' Database must be set before DataTable because the DataTable setter builds its select
        ''' command from mDb. FoldersUsed must be stored first because the same setter assigns
        ''' StartFolderName, which checks it.
        ''' </summary>
        Public Sub New(ByVal db As DataBaseEnum, ByVal table As String, Optional ByVal FoldersUsed As Boolean = True)
            mSubFoldersUsed = FoldersUsed
            Database = db
            DataTable = table
        End Sub

        ''' <summary>Database to get the data from</summary>
        Public Property Database() As DataBaseEnum
            Get
                Return mDataBase
            End Get
            Set(ByVal Value As DataBaseEnum)
                mDataBase = Value
                ' A new database also means a new connection, which later DataTable and
                ' StartFolderName calls use.
                mDb = SqLiteDb.GetInstance(mDataBase, False)
            End Set
        End Property

        Public Property DataNameCol() As String
            Get
                Return mDataNameCol
            End Get
            Set(ByVal Value As String)
                mDataNameCol = Value
                ' The ordering is only rewritten once a command exists.
                If TableSelectCommand IsNot Nothing Then
                    TableSelectCommand.SqlOrderBy.Clear()
                    TableSelectCommand.SqlOrderBy.Add(mDataNameCol)
                End If
            End Set
        End Property

        ''' <summary>Database table to get the data from</summary>
        Public Property DataTable() As String
            Get
                Return mDataTable
            End Get
            Set(ByVal Value As String)
                mDataTable = Value
                ' The ID column comes from the table name, dropping one trailing lowercase "s".
                ' For example, "Patterns" gives "PatternID" and "Data" gives "DataID".
                If mDataTable.EndsWith("s") Then
                    DataIdCol = mDataTable.Substring(0, mDataTable.Length - 1) & "ID"
                Else
                    DataIdCol = mDataTable & "ID"
                End If
                ' On the first call TableSelectCommand is still Nothing, so this only stores the
                ' name. On later calls it reorders the old command, which is then replaced below.
                DataNameCol = "Name"
                'TableSelectCommand can be set manually without using auto generated
                'maximal base template set for grid control
                TableSelectCommand = mDb.GetSelectCommand
                TableSelectCommand.SqlSelect.Add("*")
                TableSelectCommand.SqlFrom.Add(mDataTable)
                TableSelectCommand.SqlOrderBy.Add(DataNameCol)
                ' With folders used, this finds or creates a folder named after the table.
                StartFolderName = mDataTable

                ' A name of Nothing also counts as "" here, so only an unset grid set name takes
                ' the table name.
                If mGridSetName = "" Then mGridSetName = mDataTable
            End Set
        End Property

        Public Property GridSetName() As String
            Get
                Return mGridSetName
            End Get
            Set(ByVal Value As String)
                mGridSetName = Value
            End Set
        End Property

        ''' <summary>Defines if folders used in GridSet or if data is shown without any sub structure</summary>
        Public ReadOnly Property FoldersUsed() As Boolean
            Get
                Return mSubFoldersUsed
            End Get
        End Property

        Public Property StartFolderName() As String
            Get
                StartFolderName = mStartFolderName
            End Get
            Set(ByVal Value As String)
                ' Without folders the name is cleared and StartFolderID keeps its old value.
                If Not FoldersUsed Then
                    mStartFolderName = ""
                    Exit Property
                End If

                mStartFolderName = Value
                ' Quotes are doubled so a name like "Kid's" is sent as 'Kid''s'.
                Dim mFolderName As String = Replace(mStartFolderName, "'", "''")
                Dim mFolderID As Integer = mDb.GetDataInteger("SELECT FolderID FROM Folders WHERE Name = '" & mFolderName & "'", True)
                ' -1 means no folder row matched the name.
                If mFolderID = -1 Then
                    'Folder doesn't exitst, create it in data table
                    mDb.ExecuteSqlStatement("INSERT INTO Folders (ParentFolderID, Name) VALUES (0, '" & mFolderName & "')")
                    StartFolderID = mDb.GetDataInteger("SELECT FolderID FROM Folders WHERE Name = '" & mFolderName & "'", True)
                Else
                    StartFolderID = mFolderID
                End If
            End Set
        End Property

        Public Property StartFolderID() As Integer
            Get
                StartFolderID = mStartFolderID
            End Get
            Set(ByVal Value As Integer)
                mStartFolderID = Value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return mGridSetName
        End Function


    End Class

End Namespace
