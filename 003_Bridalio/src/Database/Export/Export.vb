Namespace Database.Export
    ''' <summary>
    ''' Builds a SQL script that replaces the contents of chosen tables with the rows currently read
    ''' from the business manager database; callers fill ExportTables first, then call StartExport.
    ''' </summary>
    Public Class Export
    	''' <summary>
    	''' The connection is obtained once at construction, and every exported table is read
    	''' through it.
    	''' </summary>
    	Private ReadOnly _mDb As SqLiteDb
        Private ReadOnly _mExportTables As ObjectModel.Collection(Of ExportTable)

        Sub New()
            _mDb = SqLiteDb.GetInstance(DataBaseEnum.BusinessManager, False)
            _mExportTables = New ObjectModel.Collection(Of ExportTable)
        End Sub

        ''' <summary>
        ''' Tables are exported in the order they were added here.
        ''' </summary>
        Public ReadOnly Property ExportTables As Collections.ObjectModel.Collection(Of ExportTable)
            Get
                Return _mExportTables
            End Get
        End Property

        ''' <summary>
        ''' For each table it emits a TRUNCATE and then one INSERT per row, all wrapped between
        ''' START TRANSACTION and COMMIT. The script is then written to aFileName, and StreamWriter
        ''' replaces any existing file. theLowercaseTableNames lowercases the name in both the
        ''' SELECT and the emitted statements.
        ''' </summary>
        Public Sub StartExport(aFileName As String, theLowercaseTableNames As Boolean)
            Dim sb As New Text.StringBuilder

            sb.AppendLine("START TRANSACTION;")
            For Each table As ExportTable In _mExportTables
                Dim tablename As String = table.TableName
                If theLowercaseTableNames Then tablename = tablename.ToLower
                Dim sb1 As New Text.StringBuilder
                ' Joins the listed columns, e.g. Columns {"ID", "Name"} gives "ID, Name".
                For i As Integer = 0 To table.Columns.Length - 1
                    If i > 0 Then sb1.Append(", ")
                    sb1.Append(table.Columns(i))
                Next

                Dim dt As DataTable = _mDb.GetDataTable("SELECT " & sb1.ToString & " FROM " & tablename)
                ' The TRUNCATE is written even when the table has no rows, so the target table
                ' ends up empty.
                sb.Append("TRUNCATE TABLE " & tablename & ";" & Environment.NewLine)

                If dt.Rows.Count > 0 Then
                    sb1 = New Text.StringBuilder
                    ' The template takes the DataTable's column names and numbered placeholders,
                    ' e.g. "INSERT INTO t(ID, Name) VALUES ({0}, {1})".
                    sb1.Append("INSERT INTO " & tablename & "(")
                    For i As Integer = 0 To dt.Columns.Count - 1
                        If i > 0 Then sb1.Append(", ")
                        sb1.Append(dt.Columns(i).ColumnName)
                    Next
                    sb1.Append(") VALUES (")
                    For i As Integer = 0 To dt.Columns.Count - 1
                        If i > 0 Then sb1.Append(", ")
                        sb1.Append("{" & i & "}")
                    Next
                    sb1.Append(")")

                    For Each dr As DataRow In dt.Rows
                        ' Each row starts from a fresh copy of the template, and each placeholder
                        ' is replaced by a literal formatted according to the value's runtime
                        ' type.
                        Dim str As String = sb1.ToString
                        For i As Integer = 0 To dt.Columns.Count - 1
                            If TypeOf dr(i) Is String Then
                                ' Strings are quoted with embedded single quotes doubled, e.g.
                                ' O'Neil becomes 'O''Neil'.
                                str = str.Replace("{" & i & "}", "'" & dr(i).ToString.Replace("'", "''") & "'")
                            Else
                                If TypeOf dr(i) Is DBNull Then
                                    str = str.Replace("{" & i & "}", "NULL")
                                Else
                                    If TypeOf dr(i) Is Double Then
                                        ' Double.ToString follows the current culture, so a comma
                                        ' decimal separator is swapped for a dot, e.g. 1,5 is
                                        ' written as 1.5.
                                        str = str.Replace("{" & i & "}", dr(i).ToString.Replace(",", "."))
                                    Else
                                        If TypeOf dr(i) Is Boolean Then
                                            ' Booleans are written as 1 or 0.
                                            If CBool(dr(i)) Then
                                                str = str.Replace("{" & i & "}", "1")
                                            Else
                                                str = str.Replace("{" & i & "}", "0")
                                            End If
                                        Else
                                            If TypeOf dr(i) Is Date Then
                                                ' ValidFrom dates are written as the start of their
                                                ' day and ValidUntil dates as its last second, so
                                                ' the stored time of day is dropped for these two
                                                ' columns.
                                                If dt.Columns.Item(i).ColumnName = "ValidFrom" Then
                                                    str = str.Replace("{" & i & "}", String.Format("'{0:yyyy-MM-dd} 00:00:00'", dr(i)))
                                                Else
                                                    If dt.Columns(i).ColumnName = "ValidUntil" Then
                                                        str = str.Replace("{" & i & "}", String.Format("'{0:yyyy-MM-dd} 23:59:59'", dr(i)))
                                                    Else
                                                        str = str.Replace("{" & i & "}", String.Format("'{0:yyyy-MM-dd HH:mm:ss}'", dr(i)))
                                                    End If
                                                End If
                                            Else
                                                ' Any other type, such as an integer, is written
                                                ' unquoted in invariant culture.
                                                str = str.Replace("{" & i & "}", Convert.ToString(dr(i), Globalization.CultureInfo.InvariantCulture))
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        ' Each statement ends with a semicolon and a line break.
                        sb.Append(str & ";" & Environment.NewLine)
                    Next
                End If
            Next
            sb.Append("COMMIT;")

            Dim writer As New IO.StreamWriter(aFileName)
            writer.Write(sb.ToString)
            writer.Close()
            ' The modal message box means the call returns only after the user closes it.
            MsgBox("Export beendet! Daten gespeichert unter: " & Environment.NewLine & aFileName)
        End Sub


        ''' <summary>
        ''' Describes one table to export: its name and the columns to select from it.
        ''' </summary>
        Public Class ExportTable
            ReadOnly _mTableName As String
            ReadOnly _mColumns() As String

            ''' <summary>
            ''' The ParamArray is copied into a private array; with no names given, ReDim to -1
            ''' yields an empty array.
            ''' </summary>
            Sub New(aTableName As String, ParamArray theColumnNames() As String)
                _mTableName = aTableName
                ReDim _mColumns(theColumnNames.Length - 1)
                theColumnNames.CopyTo(_mColumns, 0)
            End Sub

            Public ReadOnly Property TableName As String
                Get
                    Return _mTableName
                End Get
            End Property

            ''' <summary>
            ''' Returns the internal array itself, so callers can change its elements.
            ''' </summary>
            Public ReadOnly Property Columns As String()
                Get
                    Return _mColumns
                End Get
            End Property
        End Class
    End Class
End Namespace
