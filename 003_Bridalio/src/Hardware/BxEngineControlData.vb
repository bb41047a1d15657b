Imports System.Collections.ObjectModel
Namespace Hardware
''' <summary>
''' The physical stored control data with all control maps found.
''' </summary>
Public Class BxEngineControlData

    Private mData() As Byte
    Private mDataLength As Integer
    Private mDataLastAddress As Integer
    Private mDataEmptyRanges As New Collection(Of BxEngineDataRange)
    Private mActualMapType As BxEngineMapTypes
    Private mEngineMaps As New Collection(Of BxEngineMap)
    ''' <summary>
    ''' Every entry has the map start word Address (key) and the engine map number (value) with that map.
    ''' </summary>
    ''' <remarks> If map start address entry was not unique only the first found entry will be recorded.</remarks>
    Private mMapStartAddressFirstEngineMapNumber As New Dictionary(Of Integer, Integer)


    ' Start position given by the header
    Private ActualStartHeaderAddress As Integer

    Private mSearchSettings As BxEngineTunerControlSettings

    ''' <summary>
    ''' Constructor for incoming 8 bit data array.
    ''' </summary>
    ''' <param name="Data">8 bit data array.</param>
    ''' <param name="Settings">Search settings which were used to read the given data array.</param>
    Public Sub New(ByVal Data() As Byte, ByVal Settings As BxEngineTunerControlSettings)
        ' The array is stored by reference, not copied, so later changes by the caller are seen
        ' here. A Nothing array fails in UpdateArrayInformation.
        mData = Data
        mSearchSettings = Settings
        UpdateArrayInformation()
    End Sub

    ''' <summary>
    ''' Adds a map to the data.
    ''' </summary>
    ''' <param name="EngineMap">EngineMap object with all characteristics.</param>
    Friend Sub AddEngineMap(ByVal EngineMap As BxEngineMap)
        mEngineMaps.Add(EngineMap)
        ' Stored indices are positions in mEngineMaps at the time of adding.
        ' SetEngineMapCollection replaces that list and rebuilds this dictionary.
        If Not mMapStartAddressFirstEngineMapNumber.ContainsKey(EngineMap.MapStartWordAddress) Then
            mMapStartAddressFirstEngineMapNumber.Add(EngineMap.MapStartWordAddress, mEngineMaps.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Every entry has the map start word Address (key) and the number of engine map (value) with that map.
    ''' </summary>
    ''' <returns>First found number of engine map at mapstart word Address. </returns>
    ''' <remarks> If map start address entry was not unique only the first found entry will be recorded.</remarks>
    Public ReadOnly Property MapStartAddressFirstEngineMapNumber() As Dictionary(Of Integer, Integer)
        Get
            Return mMapStartAddressFirstEngineMapNumber
        End Get
    End Property

    ''' <summary>
    ''' Count of all maps for that control.
    ''' </summary>
    ''' <returns>Count</returns>
    Public Function GetEngineMapCount() As Integer
        Return mEngineMaps.Count
    End Function

    ''' <summary>
    ''' Returns a engine map with the given index.
    ''' </summary>
    ''' <param name="index">Any index in range of mEngineMaps.</param>
    ''' <returns>Engine map.</returns>
    Public Function GetEngineMap(ByVal index As Integer) As BxEngineMap
        If mEngineMaps Is Nothing Then
            Return Nothing
        ElseIf index < 0 Or index >= mEngineMaps.Count Then
            Return Nothing
        End If
        Return mEngineMaps(index)
    End Function

    ''' <summary>
    ''' All found maps.
    ''' </summary>
    ''' <returns>Collection of maps.</returns>
    Public Function GetEngineMapCollection() As Collection(Of BxEngineMap)
        Return mEngineMaps
    End Function

    ''' <summary>
    ''' Replaces maps by given engine map collection.
    ''' </summary>
    ''' <param name="EngineMapCollection">Engine map collection.</param>
    Public Sub SetEngineMapCollection(ByVal EngineMapCollection As Collection(Of BxEngineMap))
        ' The given collection is used directly, not copied.
        mEngineMaps = EngineMapCollection
        mMapStartAddressFirstEngineMapNumber.Clear()
        If mEngineMaps IsNot Nothing Then
            For i As Integer = 0 To mEngineMaps.Count - 1
                If Not mMapStartAddressFirstEngineMapNumber.ContainsKey(mEngineMaps(i).MapStartWordAddress) Then
                    mMapStartAddressFirstEngineMapNumber.Add(mEngineMaps(i).MapStartWordAddress, i)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Used control settings.
    ''' </summary>
    Public Property SearchSettings() As BxEngineTunerControlSettings
        Get
            Return mSearchSettings
        End Get
        Set(ByVal value As BxEngineTunerControlSettings)

        End Set
    End Property

    ''' <summary>
    ''' Adds a nearly empty range to the collection to share it with the fMapWindow.
    ''' </summary>
    ''' <param name="Range">First address and ranged length.</param>
    Friend Sub AddEmptyRange(ByVal Range As BxEngineDataRange)
        mDataEmptyRanges.Add(Range)
    End Sub

    ''' <summary>
    ''' The actual map type (see BxEngineMapTypes).
    ''' </summary>
    Public Property ActualMapType() As BxEngineMapTypes
        Get
            Return mActualMapType
        End Get

        Set(ByVal value As BxEngineMapTypes)

            ' Lengths are recomputed only when the type actually changes, since they depend on
            ' bytes per address.
            If mActualMapType <> value Then
                mActualMapType = value
                UpdateArrayInformation()
            End If
        End Set
    End Property

    ''' <summary>
    ''' For the actual map type every array property will get the right value.
    ''' </summary>
    ''' <returns>Always 0.</returns>
    Private Function UpdateArrayInformation() As Integer

        ' Integer division rounded up, so a final partial word still counts. For
        ' example, 7 bytes at 2 per address give 4, and 5 bytes give 3.
        mDataLength = (mData.Length + GetBytesProAddress() - 1) \ GetBytesProAddress()
        ' e.g. 8 bytes at 2 per address give length 4 and last address 3.
        mDataLastAddress = mDataLength - 1

    End Function

    ''' <summary>
    ''' Calculates the starting 8 bit byte address with help by given word address and the actual map type.
    ''' </summary>
    ''' <param name="WordAddress">Address to get a word (2 bytes).</param>
    ''' <returns>16 or 32 bit value.</returns>
    Public Function GetValue(ByVal WordAddress As Integer) As Integer
        If WordAddress < 0 Then
            Throw New NotSupportedException()
        End If


        Dim LastAddress As Integer = mData.Length - 1
        ' Lower byte
        Dim IndexLowByte As Integer = WordAddress * 2

        ' Map types not listed below fall through and return 0.
        Select Case mActualMapType
            Case BxEngineMapTypes.Map8Bit
                ' In 8-bit mode the word address is used as a byte index, and reading past the end
                ' returns &HFF.
                If WordAddress > mData.Length - 1 Then
                    Return &HFF
                Else
                    Return mData(WordAddress)
                End If

            Case BxEngineMapTypes.Map16BitHL, BxEngineMapTypes.Map16BitLH
                ' In 16-bit modes word N covers bytes 2N and 2N+1. A word wholly past the end
                ' reads &HFFFF, and a final odd byte is padded with &HFF as its second byte.
                If IndexLowByte > LastAddress Then
                    Return &HFFFF
                Else

                    Dim LowByte As Integer
                    Dim HighByte As Integer

                    If IndexLowByte + 1 > LastAddress Then
                        LowByte = mData(IndexLowByte)
                        HighByte = &HFF
                    Else
                        LowByte = mData(IndexLowByte)
                        HighByte = mData(IndexLowByte + 1)
                    End If

                    ' HL takes the first byte as high: bytes &H12,&H34 give &H1234 in HL and
                    ' &H3412 in LH.
                    If mActualMapType = BxEngineMapTypes.Map16BitHL Then
                        Return (LowByte << 8) + HighByte
                    Else ' BxEngineMapTypes.Map16BitLH
                        Return LowByte + (HighByte << 8)
                    End If
                End If
        End Select
    End Function

    ''' <summary>
    ''' Gets a unprocessed byte value from the control data/storage.
    ''' </summary>
    ''' <param name="ByteAddress">Address to get a byte.</param>
    ''' <returns>0..255</returns>
    Public Function GetByteValue(ByVal ByteAddress As Integer) As Integer
        ' No bounds check; addresses outside the array throw IndexOutOfRangeException.
        Return mData(ByteAddress)
    End Function

    ''' <summary>
    ''' Length of the control data/storage.
    ''' </summary>
    ''' <returns></returns>
    Public Function GetDataLength() As Integer
        Return mDataLength
    End Function

    ''' <summary>
    ''' Last byte of control data/storage.
    ''' </summary>
    ''' <returns>The greatest byte index (or end of control data).</returns>
    Public Function GetDataLastAddress() As Integer
        Return mDataLastAddress
    End Function

    ''' <summary>
    ''' Get back the actual map type depending count of bytes for each address. 
    ''' </summary>
    ''' <returns>In case 16 bit it returns the number 2 (1 address = 2 bytes).</returns>
    Public Function GetBytesProAddress() As Integer
        Return BxEngineDataAnalyser.GetBytesProAddress(mActualMapType)
    End Function

    ''' <summary>
    ''' Calculates the next address outside the empty ranges.
    ''' </summary>
    ''' <param name="Address">Start address to check if it is in one of the empty ranges.</param>
    ''' <returns>Given address if not in empty ranges, else the next address behind the empty range.</returns>
    Public Function GetNextAddressOutsideEmptyRanges(ByVal Address As Integer) As Integer
        Dim NextAddress As Integer
        ' Address after the given address
        NextAddress = Address + 1

        ' Starts one past Address and checks the ranges once, in insertion order. A jump into a
        ' range that was already checked is not revisited.
        For Each EmptyRange As BxEngineDataRange In mDataEmptyRanges
            ' The upper test is inclusive, so LastAddress itself counts as inside. For Address 10
            ' and Length 5 (last 14), 12 and 14 move to 15.
            If NextAddress >= EmptyRange.Address AndAlso NextAddress <= EmptyRange.LastAddress Then
                ' The next address is in the empty range: Calculate better next address behind the empty range.
                NextAddress = EmptyRange.LastAddress + 1
            End If
        Next
        Return NextAddress
    End Function

    ''' <summary>
    ''' Checks if an address is not in an empty range.
    ''' </summary>
    ''' <param name="Address">Any address.</param>
    ''' <returns>True if NOT in an empty range</returns>
    Public Function CheckIfAddressIsOutsideEmptyRanges(ByVal Address As Integer) As Boolean

        ' Empty ranges with this address
        Dim currentRange As BxEngineDataRange

        For Each EmptyRange As BxEngineDataRange In mDataEmptyRanges
            currentRange = EmptyRange
            ' Uses the same inclusive bound as GetNextAddressOutsideEmptyRanges, so an address
            ' equal to LastAddress returns False. With no ranges, every address is outside.
            If Address >= currentRange.Address AndAlso Address <= currentRange.LastAddress Then
                ' The address is in an empty range
                Return False
            End If
        Next

        Return True ' Not in empty ranges
    End Function

End Class
End Namespace
