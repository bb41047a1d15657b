' Holds the details of one Hamming check error: an error type, a word address, a bit number and
' two integer values, all set once in the constructor and exposed read-only.
Namespace [Shared].Security

    Public Class BxHammingError

#Region " Fields "

        Private mErrorType As BxHammingErrorType
        Private mErrorWordAddress As Long
        Private mErrorBitNumber As Integer
        Private mChipValue As Integer
        Private mCorrectedValue As Integer

#End Region

#Region " Properties "

        Public ReadOnly Property ErrorType() As BxHammingErrorType
            Get
                Return mErrorType
            End Get
        End Property

        Public ReadOnly Property ErrorWordAddress() As Long
            Get
                Return mErrorWordAddress
            End Get
        End Property

        Public ReadOnly Property ErrorBitNumber() As Integer
            Get
                Return mErrorBitNumber
            End Get
        End Property

        Public ReadOnly Property ChipValue() As Integer
            Get
                Return mChipValue

            End Get
        End Property

        Public ReadOnly Property CorrectedValue() As Integer
            Get
                Return mCorrectedValue
            End Get
        End Property

#End Region

#Region " Constructor "

        ''' <summary>
        ''' Stores each argument unchanged and without checks, so the object reflects exactly what
        ''' its creator passed in.
        ''' </summary>
        Public Sub New(ByVal theErrorType As BxHammingErrorType, ByVal theErrorWordAddress As Long, ByVal theErrorBitNumber As Integer, ByVal theChipValue As Integer, ByVal theCorrectedValue As Integer)
            mErrorType = theErrorType
            mErrorWordAddress = theErrorWordAddress
            mErrorBitNumber = theErrorBitNumber
            mChipValue = theChipValue
            mCorrectedValue = theCorrectedValue
        End Sub

#End Region

    End Class

End Namespace
