' Pairs a method type with its command byte and its sequence-ID column name, both set from the
' type at construction. The integer and enum constructors both go through NewMethod, which fills
' the two values from one Select Case. Types not listed there leave the command byte at 0 and the
' column name Nothing. OverWriteCommandByte reuses the byte part of that table to swap in another
' type's byte, while Type and SequenceIdColumnName stay unchanged.
Namespace Hardware
Public Class BxMethodType

    Private mType As BxMethodTypes
    Private mCommandByte As Byte
    Private mSequenceIdColumnName As String

    Private Sub New()
        'nothing to do for now
    End Sub

    Public Sub New(ByVal TypeNumber As Integer)
        ' CType to the enum does no range check, so an integer that matches none of the listed
        ' members produces an instance with the default values.
        NewMethod(CType(TypeNumber, BxMethodTypes))
    End Sub

    Public Sub New(ByVal Type As BxMethodTypes)
        NewMethod(Type)
    End Sub

    Private Sub NewMethod(ByVal Type As BxMethodTypes)

        mType = Type
        Select Case mType
            Case BxMethodTypes.ReadSigID
                mCommandByte = &H30
                mSequenceIdColumnName = "ReadSigSequenceID"
            Case BxMethodTypes.ReadChip
                mCommandByte = &H20
                mSequenceIdColumnName = "ReadChipSequenceID"
            Case BxMethodTypes.ProgramChip
                mCommandByte = &H50
                mSequenceIdColumnName = "ProgramChipSequenceID"
            Case BxMethodTypes.EraseChip
                mCommandByte = &H40
                mSequenceIdColumnName = "EraseChipSequenceID"
            Case BxMethodTypes.ProtectChip
                mCommandByte = &H45
                mSequenceIdColumnName = "ProtectChipSequenceID"
            Case BxMethodTypes.UnprotectChip
                mCommandByte = &H46
                mSequenceIdColumnName = "UnprotectChipSequenceID"
            Case BxMethodTypes.ReadChipOptions
                mCommandByte = &H34
                mSequenceIdColumnName = "ReadChipOptionsSequenceID"
        End Select

    End Sub

    Public ReadOnly Property Type() As BxMethodTypes
        Get
            Return mType
        End Get
    End Property

    Public ReadOnly Property CommandByte() As Byte
        Get
            Return mCommandByte
        End Get
    End Property

    ''' <summary>
    ''' This byte table repeats the one in NewMethod. The two must be edited together, or a type's
    ''' overwritten byte would differ from its constructed byte.
    ''' </summary>
    Public Sub OverWriteCommandByte(ByVal Type As BxMethodTypes)
        Select Case Type
            Case BxMethodTypes.ReadSigID
                mCommandByte = &H30
            Case BxMethodTypes.ReadChip
                mCommandByte = &H20
            Case BxMethodTypes.ProgramChip
                mCommandByte = &H50
            Case BxMethodTypes.EraseChip
                mCommandByte = &H40
            Case BxMethodTypes.ProtectChip
                mCommandByte = &H45
            Case BxMethodTypes.UnprotectChip
                mCommandByte = &H46
            Case BxMethodTypes.ReadChipOptions
                mCommandByte = &H34
        End Select
    End Sub

    ''' <summary>
    ''' Names the database column that holds this method's sequence ID, for example
    ''' ProgramChipSequenceID for ProgramChip, and is Nothing for unlisted types.
    ''' </summary>
    Public ReadOnly Property SequenceIdColumnName() As String
        Get
            Return mSequenceIdColumnName
        End Get
    End Property

End Class
End Namespace
