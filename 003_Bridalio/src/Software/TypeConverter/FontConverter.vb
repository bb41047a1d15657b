Namespace Software.TypeConverter
    ''' <summary>
    ''' A font as "name,size,unit,style", e.g. "Courier New,8.25,3,0" (unit 3 = Point, style 1 =
    ''' Bold). The font part of type code 10.
    ''' </summary>
    Public NotInheritable Class FontConverter
        Public Shared Function Extract(ByVal data As String) As Drawing.Font
            Dim p As String() = data.Split(","c)
            Return New Drawing.Font(p(0), Single.Parse(p(1), Globalization.CultureInfo.InvariantCulture), _
                                    CType(CInt(p(3)), Drawing.FontStyle), CType(CInt(p(2)), Drawing.GraphicsUnit))
        End Function
        Public Shared Function ToDBString(ByVal value As Drawing.Font) As String
            Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0},{1},{2},{3}", _
                                 value.Name, value.Size, CInt(value.Unit), CInt(value.Style))
        End Function
    End Class
End Namespace
