' Describes a code variable by name, owning function, type and one-byte address; only Address can
' change after construction. Address defaults to 255 when none is given.
' GetAndInsertVariableAddresses in BxCodeSnippetCommand copies Address into the register bytes, so
' the value at that moment is what ends up in the byte code.
Namespace Hardware
    Public Class BxCodeVariable
        Private mName As String
        Private mFunctionScope As BxCodeFunction
        Private mType As BxCsVariableType
        Private mAddress As Byte

        Public ReadOnly Property Name As String
            Get
                Return mName
            End Get
        End Property
        Public ReadOnly Property FunctionScope As BxCodeFunction
            Get
                Return mFunctionScope
            End Get
        End Property

        Public ReadOnly Property Type As BxCsVariableType
            Get
                Return mType
            End Get
        End Property

        Public Property Address As Byte
            Get
                Return mAddress
            End Get
            Set(ByVal value As Byte)
                mAddress = value
            End Set
        End Property

        Public Sub New(ByVal Name As String, ByVal FunctionScope As BxCodeFunction, ByVal Type As BxCsVariableType, Optional ByVal Address As Byte = 255)
            mName = Name
            mFunctionScope = FunctionScope
            mType = Type
            mAddress = Address
        End Sub
    End Class
End Namespace
