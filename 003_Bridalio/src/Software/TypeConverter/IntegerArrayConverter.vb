Namespace Software.TypeConverter
    ''' <summary>
    ''' Type code 11, the numbers joined by ";", e.g. "-1" or "3;4". The empty text holds no
    ''' array (Nothing).
    ''' </summary>
    Public NotInheritable Class IntegerArrayConverter
        Public Shared Function Extract(ByVal data As String) As Integer()
            If String.IsNullOrEmpty(data) Then Return Nothing
            Return Array.ConvertAll(data.Split(";"c), AddressOf IntegerConverter.Extract)
        End Function
        Public Shared Function ToDBString(ByVal value As Integer()) As String
            If value Is Nothing Then Return String.Empty
            Return String.Join(";", Array.ConvertAll(value, AddressOf IntegerConverter.ToDBString))
        End Function
    End Class
End Namespace
