Imports System.Globalization

Namespace Database

    ''' <summary>
    ''' Maps column names to raw values. Because it is a SortedList, keys come out in sorted order,
    ''' and ColumnNames and the prepared values line up by index; the command classes rely on this
    ''' to pair each column with its value. Adding the same column name twice throws from the
    ''' inherited Add.
    ''' </summary>
    Public Class ColumnValueCollection
        Inherits SortedList(Of String, Object)

        Public ReadOnly Property ColumnNames() As String()
            Get
                Dim thelist(0 To Keys.Count - 1) As String
                Keys.CopyTo(thelist, 0)

                Return thelist
            End Get
        End Property

        Public Function DateToString(ByVal dateValue As Date) As String
            ' The F specifiers drop trailing zero fractions, and drop the dot when the fraction is
            ' zero. The invariant culture keeps the separators fixed.
            Return dateValue.ToString("yyyy-MM-dd HH:mm:ss.FFFFFFF", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Each value becomes SQL literal text. Nothing gives NULL, the string it's gives 'it''s',
        ''' and a Double printed as 1,5 under a comma culture gives 1.5. True gives 1, and a Date is
        ''' quoted via DateToString. Any other type, such as Integer, stays as the original object
        ''' and is turned into text later by the caller.
        ''' </summary>
        Public Function PrepareValuesForUsingInSql() As Object()
            Dim theValues() As Object
            ReDim theValues(0 To Values.Count - 1)

            Values.CopyTo(theValues, 0)

            For index = 0 To theValues.Length - 1

                Dim stringValue As String = String.Empty
                Dim doubleValue As Double
                Dim boolValue As Boolean
                Select Case True
                    Case Values(index) Is Nothing
                        theValues(index) = "NULL"

                    Case Values(index).[GetType]() Is stringValue.GetType()
                        stringValue = Values(index).ToString()
                        theValues(index) = String.Format("'{0}'", stringValue.Replace("'", "''"))

                    Case Values(index).[GetType]() Is doubleValue.GetType()
                        theValues(index) = Values(index).ToString().Replace(",", ".")

                    Case Values(index).[GetType]() Is boolValue.GetType()
                        If CBool(Values(index)) Then
                            theValues(index) = "1"
                        Else
                            theValues(index) = "0"
                        End If

                    Case TypeOf Values(index) Is Date
                        theValues(index) = String.Format("'{0}'", DateToString(CDate(Values(index))))
                End Select
            Next

            Return theValues
        End Function

    End Class 'ColumnValueCollection
End Namespace
