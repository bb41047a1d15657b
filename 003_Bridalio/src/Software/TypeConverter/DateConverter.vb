Namespace Software.TypeConverter
    ''' <summary>
    ''' Type code 6, the ticks of the date, e.g. "633335862170268400".
    ''' </summary>
    Public NotInheritable Class DateConverter
        ''' <summary>
        ''' Throws on a non-number or on ticks outside the range of Date.
        ''' </summary>
        Public Shared Function Extract(ByVal data As String) As Date
            Return New Date(Long.Parse(data, Globalization.CultureInfo.InvariantCulture))
        End Function
        Public Shared Function ToDBString(ByVal value As Date) As String
            ' Only the ticks are stored, so the Kind of the date is lost.
            Return value.Ticks.ToString(Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
