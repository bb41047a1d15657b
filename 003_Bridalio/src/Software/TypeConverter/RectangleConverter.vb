Namespace Software.TypeConverter
    ''' <summary>
    ''' Type code 3, "x;y;width;height".
    ''' </summary>
    Public NotInheritable Class RectangleConverter
        Public Shared Function Extract(ByVal data As String) As Drawing.Rectangle
            ' An empty text gives Nothing, and fewer than four numbers fail at indexing. Numbers
            ' after the fourth are ignored.
            Dim v As Integer() = IntegerArrayConverter.Extract(data)
            Return New Drawing.Rectangle(v(0), v(1), v(2), v(3))
        End Function
        Public Shared Function ToDBString(ByVal value As Drawing.Rectangle) As String
            ' For example, a rectangle at 1, 2 with size 30, 40 becomes "1;2;30;40".
            Return IntegerArrayConverter.ToDBString(New Integer() {value.X, value.Y, value.Width, value.Height})
        End Function
    End Class
End Namespace
