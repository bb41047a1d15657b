Namespace Hardware

''' <summary>
''' A range within the control data/storage.
''' </summary>
Public Class BxEngineDataRange

    Private mAddress As Integer
    Private mLength As Integer
    ''' <summary>
    ''' Kept in sync by CalcLastAddress whenever Address or Length is set.
    ''' </summary>
    Private mLastAddress As Integer


    ''' <summary>
    ''' Constructor for a data array range.
    ''' </summary>
    ''' <param name="Address">First address of data array.</param>
    ''' <param name="Length">Following bytes (including the first address)</param>
    Public Sub New(ByVal Address As Integer, ByVal Length As Integer)
        mAddress = Address
        mLength = Length
        CalcLastAddress()
    End Sub

    ''' <summary>
    ''' Sets the first address of the data array.
    ''' </summary>
    ''' <returns>The first address.</returns>
    Public Property Address() As Integer
        Get
            Return mAddress
        End Get
        Set(ByVal Value As Integer)
            mAddress = Value
            CalcLastAddress()
        End Set
    End Property

    ''' <summary>
    ''' Sets the following bytes including the first address in byte.
    ''' </summary>
    ''' <returns>All following bytes.</returns>
    Public Property Length() As Integer
        Get
            Return mLength
        End Get
        Set(ByVal Value As Integer)
            mLength = Value
            CalcLastAddress()
        End Set
    End Property


    Public ReadOnly Property LastAddress() As Integer
        Get
            Return mLastAddress
        End Get
    End Property

    Private Sub CalcLastAddress()
        ' The end is inclusive: Address &H100 with Length 16 gives &H10F. Length 0 gives Address -
        ' 1.
        mLastAddress = mAddress + mLength - 1
    End Sub
End Class
End Namespace
