Namespace My
    Partial Friend NotInheritable Class MySettings
        ''' <summary>
        ''' The localizer editor's name for the setting PathToIntelliSense; both read and write the
        ''' one stored value.
        ''' </summary>
        Public Property PathToIntellisenseFile() As String
            Get
                Return PathToIntelliSense
            End Get
            Set(ByVal value As String)
                PathToIntelliSense = value
            End Set
        End Property
    End Class
End Namespace
