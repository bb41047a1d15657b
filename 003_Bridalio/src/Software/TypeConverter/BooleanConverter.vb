Namespace Software.TypeConverter
    ''' <summary>
    ''' Type code 2, "True" or "False".
    ''' </summary>
    Public NotInheritable Class BooleanConverter
        Public Shared Function Extract(ByVal data As String) As Boolean
            ' Boolean.Parse ignores case and surrounding spaces, but it throws FormatException on
            ' any other text and ArgumentNullException on Nothing.
            Return Boolean.Parse(data)
        End Function
        Public Shared Function ToDBString(ByVal value As Boolean) As String
            ' ToString gives "True" or "False", which Extract reads back.
            Return value.ToString()
        End Function
    End Class
End Namespace
