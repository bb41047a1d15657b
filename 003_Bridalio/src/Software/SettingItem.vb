' Holds one default setting as an immutable triple of setting ID, type number and value string,
' set only through the constructor. BxRuntimeAccess reads these to fill its lookup, to write a new
' user's rows and to compare stored types during a version conflict.
Namespace Software
    Friend Class SettingItem
        Public ReadOnly Property Type() As Integer
            <System.Diagnostics.DebuggerStepThrough()> Get
                Return _Type
            End Get
        End Property

        Public ReadOnly Property ID() As Integer
            <System.Diagnostics.DebuggerStepThrough()> Get
                Return _Id
            End Get
        End Property

        Public ReadOnly Property Value() As String
            <System.Diagnostics.DebuggerStepThrough()> Get
                Return _Value
            End Get
        End Property

        <System.Diagnostics.DebuggerStepThrough()> _
        Public Sub New(ByVal id As Integer, ByVal type As Integer, ByVal value As String)
            _Id = id
            _Type = type
            _Value = value
        End Sub

        Private _Type As Integer
        Private _Id As Integer
        Private _Value As String
    End Class
End Namespace
