Namespace Software.TypeConverter
    ''' <summary>
    ''' Type code 7: each element followed by ";", so ";" holds one empty element and the empty
    ''' text holds no array (Nothing).
    ''' </summary>
    Public NotInheritable Class StringArrayConverter
        Public Shared Function Extract(ByVal data As String) As String()
            If String.IsNullOrEmpty(data) Then Return Nothing
            Dim parts As String() = data.Split(";"c)
            ReDim Preserve parts(parts.Length - 2)
            Return parts
        End Function
        Public Shared Function ToDBString(ByVal value As String()) As String
            If value Is Nothing Then Return String.Empty
            Dim sb As New System.Text.StringBuilder
            For Each s As String In value
                sb.Append(s).Append(";"c)
            Next
            Return sb.ToString()
        End Function
    End Class
End Namespace
