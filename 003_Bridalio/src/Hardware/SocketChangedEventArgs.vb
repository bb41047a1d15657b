' Event data that pairs a BXProgrammer with an integer chip variant ID. Both values are set once
' in the constructor and are exposed only through read-only properties.
Namespace Hardware
Public Class SocketChangedEventArgs
    Inherits System.EventArgs

    Private mProgrammer As BXProgrammer
    Private mChipVariantID As Integer

    Public Sub New(ByVal Programmer As BXProgrammer, ByVal ChipVariantID As Integer)
        mProgrammer = Programmer
        mChipVariantID = ChipVariantID
    End Sub

    Public ReadOnly Property Programmer() As BXProgrammer
        Get
            Return mProgrammer
        End Get
    End Property

    Public ReadOnly Property ChipVariantID() As Integer
        Get
            Return mChipVariantID
        End Get
    End Property

End Class
End Namespace
