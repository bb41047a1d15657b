Namespace Software
    ''' <summary>
    ''' A font with its text and background colour, as the source editor's highlighting settings
    ''' (type code 10) store it.
    ''' </summary>
    Public Class ColoredFont
        Public Property Font As Drawing.Font
        Public Property ForeColor As Drawing.Color
        Public Property BackColor As Drawing.Color

        Public Sub New(ByVal font As Drawing.Font, ByVal foreColor As Drawing.Color, ByVal backColor As Drawing.Color)
            Me.Font = font
            Me.ForeColor = foreColor
            Me.BackColor = backColor
        End Sub
    End Class
End Namespace
