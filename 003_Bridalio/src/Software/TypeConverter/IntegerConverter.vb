Namespace Software.TypeConverter
    ''' <summary>
    ''' Type code 1, e.g. "255". Extract throws on a text that is no number.
    ''' </summary>
    Public NotInheritable Class IntegerConverter
        Public Shared Function Extract(ByVal data As String) As Integer
            Return Integer.Parse(data, Globalization.CultureInfo.InvariantCulture)
        End Function
        Public Shared Function ToDBString(ByVal value As Integer) As String
            Return value.ToString(Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
