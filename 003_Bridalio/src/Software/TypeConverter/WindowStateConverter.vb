Namespace Software.TypeConverter
    ''' <summary>
    ''' Type code 12, the name of the FormWindowState, e.g. "Normal".
    ''' </summary>
    Public NotInheritable Class WindowStateConverter
        Public Shared Function Extract(ByVal data As String) As FormWindowState
            Return CType([Enum].Parse(GetType(FormWindowState), data), FormWindowState)
        End Function
        Public Shared Function ToDBString(ByVal value As FormWindowState) As String
            Return value.ToString()
        End Function
    End Class
End Namespace
