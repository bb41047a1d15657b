Namespace Software.TypeConverter
    ''' <summary>
    ''' Type code 0. The text is stored as it is; Nothing is stored as an empty text, because the
    ''' Value column is NOT NULL.
    ''' </summary>
    Public NotInheritable Class StringConverter
        Public Shared Function Extract(ByVal data As String) As String
            Return data
        End Function
        Public Shared Function ToDBString(ByVal value As String) As String
            If value Is Nothing Then Return String.Empty
            Return value
        End Function
    End Class
End Namespace
