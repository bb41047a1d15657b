Namespace [Shared]
    ''' <summary>
    ''' Provides the path of a file and the text of it, if the text is supplied by the requester
    ''' </summary>
    Public Class GetTextEventArgs
        Inherits EventArgs

        Private _path As String
        ''' <summary>
        ''' Text stays Nothing unless a handler sets it. Nothing tells the searcher to load the file
        ''' itself.
        ''' </summary>
        Private _text As String

        Public Property Path() As String
            Get
                Return _path
            End Get
            Set(ByVal value As String)
                _path = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = value
            End Set
        End Property

        ''' <summary>
        ''' Only the path is set here. Text starts as Nothing.
        ''' </summary>
        Public Sub New(ByVal path As String)
            _path = path
        End Sub
    End Class
End Namespace
