' Decodes a raw status reply buffer into typed, read-only fields. The constructor copies the
' buffer and takes the response code from byte 0 and the new-status flag from byte 1. It reads
' four packed words from bytes 2 to 25 through GetSnippetStatusWord, and two flags from the low
' bits of byte 26. The buffer must hold at least 27 bytes, or an index exception is thrown.
Namespace Hardware

    Public Class BxCodeSnippetStatusReply

        Private mSnippetStatusResponse As BxSnippetStatusResponse
        Private mStatusIsNew As Boolean
        Private mWordAddress As Int64
        Private mChipDataWordRead As Int64
        Private mDebugValue1 As Int64
        Private mDebugValue2 As Int64
        Private mUSBEndpoint2Empty As Boolean
        Private mFPGAFifoIsFull As Boolean
        Private mReadData() As Byte

        Public Sub New(ByVal ReadData() As Byte)
            ' ReDim takes an upper bound, so the copy has Length + 1 elements, and its last
            ' element stays zero after Array.Copy.
            ReDim mReadData(ReadData.Length)
            Array.Copy(ReadData, mReadData, ReadData.Length)

            ' Byte 0 is converted straight to the enum, so any byte value is accepted even if it
            ' has no named member.
            mSnippetStatusResponse = mReadData(0)
            ' Only the exact value 1 counts as new; any other value, such as 2, gives False.
            mStatusIsNew = mReadData(1) = 1
            ' The words are read from the caller's array, not from the copy; both hold the same
            ' bytes at this point.
            mWordAddress = GetSnippetStatusWord(ReadData, 0)
            mChipDataWordRead = GetSnippetStatusWord(ReadData, 1)
            mDebugValue1 = GetSnippetStatusWord(ReadData, 2)
            mDebugValue2 = GetSnippetStatusWord(ReadData, 3)
            mFPGAFifoIsFull = ((mReadData(26) And &H1) > 0)     ' BitNo.1
            mUSBEndpoint2Empty = ((mReadData(26) And &H2) > 0)  ' BitNo.2
        End Sub

        Public ReadOnly Property SnippetStatusResponse() As BxSnippetStatusResponse
            Get
                Return mSnippetStatusResponse
            End Get
        End Property

        Public ReadOnly Property StatusIsNew() As Boolean
            Get
                Return mStatusIsNew
            End Get
        End Property

        Public ReadOnly Property WordAddress() As Int64
            Get
                Return mWordAddress
            End Get
        End Property

        Public ReadOnly Property ChipDataWordRead() As Int64
            Get
                Return mChipDataWordRead
            End Get
        End Property

        Public ReadOnly Property DebugValue1() As Int64
            Get
                Return mDebugValue1
            End Get
        End Property

        Public ReadOnly Property DebugValue2() As Int64
            Get
                Return mDebugValue2
            End Get
        End Property

        Public ReadOnly Property USBEndpoint2Empty() As Boolean
            Get
                Return mUSBEndpoint2Empty
            End Get
        End Property

        Public ReadOnly Property FPGAFifoIsFull() As Boolean
            Get
                Return mFPGAFifoIsFull
            End Get
        End Property

        ''' <summary>
        ''' Word n uses the six bytes starting at 2 + 6n, so word 0 uses bytes 2–7 and word 3 uses
        ''' bytes 20–25. Each step shifts the total left by 6 bits and adds the next byte, so each
        ''' byte is a 6-bit digit, most significant first. For example, bytes 1,0,0,0,0,2 give 2^30
        ''' + 2 = 1073741826.
        ''' </summary>
        Private Function GetSnippetStatusWord(ByVal ReadData() As Byte, ByVal WordNumber As Integer) As Int64
            GetSnippetStatusWord = ReadData(2 + (WordNumber * 6))
            For i As Integer = 1 To 5
                GetSnippetStatusWord <<= 6
                GetSnippetStatusWord += ReadData((2 + (WordNumber * 6)) + i)
            Next i
        End Function

    End Class

End Namespace
