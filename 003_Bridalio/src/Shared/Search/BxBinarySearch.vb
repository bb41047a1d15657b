' Finds where a byte pattern occurs in a byte array, either forward from a start offset or
' backward from an end position, and returns its start index or -1. Each find method stores the
' pattern and array in fields, builds the 256-entry skip table for its direction, then slides a
' window, checking it with IsMatchAt or IsBackwardMatchAt and jumping by the table value of the
' window's edge byte. Because of these shared fields an instance serves one search at a time,
' guarded by the Busy flag.
Namespace [Shared].Search
    ''' <summary>
    ''' Boyer-Moore-Horspool Search Algorithm provides byte-array-search for binary data
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BxBinarySearch

        Public Sub New()
            ReDim myMatchLookupTable(255)
        End Sub
        Private myMatchLookupTable() As Integer
        Private myMatchArray() As Byte
        Private myScannedArray() As Byte

        ''' <summary>
        ''' true while a search is in progress
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Busy As Boolean
            Get
                Return myIsBusy
            End Get
        End Property

        Private myIsBusy As Boolean

        ''' <summary>
        ''' Each byte starts with the full pattern length as its shift, and a byte in the pattern
        ''' gets its smallest distance to the window's far edge, the edge position itself excluded.
        ''' Forward, ABCA gives A=3, B=2, C=1 and 4 for all others; backward it gives B=1, C=2, A=3.
        ''' </summary>
        Private Sub InitializeMatchLookupTable(ByVal forwardMatch As Boolean)

            Dim lenMatch As Integer = myMatchArray.Length
            For idxMatchLookupTable = 0 To myMatchLookupTable.Length - 1
                myMatchLookupTable(idxMatchLookupTable) = lenMatch
            Next
            For idxMatchArray = 0 To lenMatch - 1
                Dim idxMatchArrayReversed As Integer
                If forwardMatch Then
                    idxMatchArrayReversed = lenMatch - 1 - idxMatchArray
                Else
                    idxMatchArrayReversed = idxMatchArray
                End If
                Dim valueMatchArray = myMatchArray(idxMatchArray)
                If idxMatchArrayReversed > 0 AndAlso myMatchLookupTable(valueMatchArray) > idxMatchArrayReversed Then
                    myMatchLookupTable(valueMatchArray) = idxMatchArrayReversed
                End If
            Next
        End Sub

        Private Function IsMatchAt(ByVal idxScan As Integer) As Boolean
            Dim idxMatch = myMatchArray.Length - 1
            While idxMatch >= 0 AndAlso myMatchArray(idxMatch) = myScannedArray(idxScan + idxMatch)
                idxMatch -= 1
            End While
            Return idxMatch < 0
        End Function

        Private Function IsBackwardMatchAt(ByVal idxScan As Integer) As Boolean
            Dim idxMatch = 0
            While idxMatch < myMatchArray.Length AndAlso myMatchArray(idxMatch) = myScannedArray(idxScan - myMatchArray.Length + 1 + idxMatch)
                idxMatch += 1
            End While
            Return idxMatch >= myMatchArray.Length
        End Function

        Public Function FindNextMatch(ByVal scannedArray As Byte(), ByVal scanOffset As Integer, ByVal scanLength As Integer, ByVal matchData As Byte()) As Integer
            If myIsBusy Then
                Throw New NotSupportedException("Do not call FindNextMatch multiple times. Check Busy Flag")
            End If
            myIsBusy = True
            myMatchArray = matchData
            myScannedArray = scannedArray
            InitializeMatchLookupTable(True)

            Dim idxScan = scanOffset
            ' scanLength bounds the start positions tried, not the end of the match, so a match
            ' may run past scanOffset+scanLength, while the array length keeps every window inside
            ' the array. Example: searching xxABCA for ABCA from 0 caps starts at 2; the miss at 0
            ' reads B, jumps 2, and position 2 matches.
            Dim idxLastScan = Math.Min(myScannedArray.Length - myMatchArray.Length, scanOffset + scanLength - 1)

            While idxScan <= idxLastScan AndAlso Not IsMatchAt(idxScan)
                Dim valueScanned = myScannedArray(idxScan + myMatchArray.Length - 1)
                idxScan += myMatchLookupTable(valueScanned)
            End While

            If idxScan > idxLastScan Then
                idxScan = -1
            End If
            myIsBusy = False
            Return idxScan
        End Function

        Public Function FindPreviousMatch(ByVal scannedArray As Byte(), ByVal scanOffset As Integer, ByVal scanLength As Integer, ByVal matchData As Byte()) As Integer
            If myIsBusy Then
                Throw New NotSupportedException("Do not call find methods multiple times. Check Busy Flag")
            End If
            myIsBusy = True
            myMatchArray = matchData
            myScannedArray = scannedArray
            InitializeMatchLookupTable(False)

            ' Here scanOffset is the index of the match's last byte, the window moves left and is
            ' shifted by its first byte, and the result is turned back into a start index.
            ' Example: ABCAxx searched for ABCA from 5 reads C at index 2, jumps to 3 and returns
            ' 0.
            Dim idxScan = scanOffset
            Dim idxLastScan = Math.Max(myMatchArray.Length - 1, scanOffset - scanLength + 1)

            While idxScan >= idxLastScan AndAlso Not IsBackwardMatchAt(idxScan)
                Dim valueScanned = myScannedArray(idxScan - myMatchArray.Length + 1)
                idxScan -= myMatchLookupTable(valueScanned)
            End While

            If idxScan < idxLastScan Then
                idxScan = -1
            Else
                idxScan = idxScan - matchData.Length + 1
            End If
            myIsBusy = False
            Return idxScan
        End Function
    End Class
End Namespace
