' Checks whether the bytes before a candidate map form a known control unit header and, if so,
' tags the map with its manufacturer, header address, axis units and name. The overload taking an
' address builds a new map from a valid Bosch header. The overload taking a map tries Bosch, then
' Siemens, and otherwise moves the header address to the map start. Both checkers return the map
' they were given unchanged when a test fails.
Namespace Hardware
  Public Class BxMapManufacturerAnalyser

    Private mEngineControlData As BxEngineControlData

    Public Sub New(ByVal EngineControlData As BxEngineControlData)
      mEngineControlData = EngineControlData
    End Sub

    Public Function CheckMapManufacturer(ByVal HeaderStartAddress As Integer) As BxEngineMap
      Return Me.CheckForBoschMap(HeaderStartAddress, Nothing)
    End Function

    Public Function CheckMapManufacturer(ByVal EngineMap As BxEngineMap) As BxEngineMap

      ' Bosch is tried first; each checker sets Manufacturer only on a match, which the
      ' NotSpecified tests below rely on.
      EngineMap = CheckForBoschMap(EngineMap.HeaderStartWordAddress, EngineMap)

      If EngineMap.Manufacturer = BxEngineControlManufacturer.NotSpecified Then
        EngineMap = CheckForSiemensMap(EngineMap.HeaderStartWordAddress, EngineMap)
      End If

      If EngineMap.Manufacturer = BxEngineControlManufacturer.NotSpecified Then
        EngineMap.HeaderStartWordAddress = EngineMap.MapStartWordAddress
      End If

      Return EngineMap

    End Function

    Private Function CheckForBoschMap(ByVal HeaderStartByteAddress As Integer, ByVal EngineMap As BxEngineMap) As BxEngineMap

      If HeaderStartByteAddress < 0 Then
        ' Derives the header from the map: the Bosch layout puts the map start at header + rows +
        ' cols + 4, or at header + rows + 2 for a single column, hence the +3 when XAxisDimension
        ' is 1.
        HeaderStartByteAddress = EngineMap.MapStartWordAddress - EngineMap.XAxisDimension - EngineMap.YAxisDimension - 4
        If EngineMap.XAxisDimension = 1 Then HeaderStartByteAddress += 3
        If HeaderStartByteAddress < 0 Then Return EngineMap
      End If

      Dim MinRows, MaxRows, MinCols, MaxCols As Integer
      ' An existing map fixes the row and column counts to its own dimensions, with one column
      ' allowing up to 255; with no map, 4 to 16 rows and 1 to 255 columns are accepted.
      If Not EngineMap Is Nothing Then
        MinRows = EngineMap.YAxisDimension
        MaxRows = EngineMap.YAxisDimension
        MinCols = EngineMap.XAxisDimension
        If EngineMap.XAxisDimension = 1 Then
          MaxCols = 255
        Else
          MaxCols = EngineMap.XAxisDimension
        End If
      Else
        MinRows = 4
        MaxRows = 16
        MinCols = 1
        MaxCols = 255
      End If

      ' zeiger steht auf Datenlänge
      If HeaderStartByteAddress <= mEngineControlData.GetDataLength Then
        Dim iRows As Integer = mEngineControlData.GetValue(HeaderStartByteAddress + 1)
        If (iRows >= MinRows And iRows <= MaxRows) Then
          ' The row check passes when the iRows bytes after the row count sum to at most 256.
          Dim iCheckSum As Integer = 256
          For i = (HeaderStartByteAddress + 2) To HeaderStartByteAddress + 2 + iRows - 1
            iCheckSum = iCheckSum - mEngineControlData.GetValue(i)
          Next
          If iCheckSum >= 0 Then ' Check OK
            ' zeiger steht auf Reihenzähler + checksumme (Reihen+1)
            Dim iCols As Integer = mEngineControlData.GetValue(HeaderStartByteAddress + 1 + iRows + 2)
            If (iCols >= MinCols And iCols <= MaxCols) Then
              Dim iAddress As Integer
              ' Example: a header at 100 with 4 rows whose values sum to 100 and 8 columns stored
              ' at 107; bytes 108 to 115 are checked and the map starts at 116.
              If iCols <= 16 Then
                iCheckSum = 256
                iAddress = HeaderStartByteAddress + 2 + 1 + iRows + iCols
                If iAddress >= mEngineControlData.GetDataLength Then Return EngineMap
                For i = HeaderStartByteAddress + 2 + iRows + 2 To iAddress
                  iCheckSum = iCheckSum - mEngineControlData.GetValue(i)
                Next
                iAddress = HeaderStartByteAddress + 1 + iRows + 2 + iCols + 1
              Else
                ' More than 16 columns is treated as a one-column map whose data starts at header
                ' + rows + 2; the column checksum is then skipped.
                iCols = 1
                iAddress = HeaderStartByteAddress + 1 + iRows + 2 + iCols + 1 - 3
              End If

              If iCheckSum >= 0 Or iCols = 1 Then   ' erster wert muss checksumme sein
                If EngineMap Is Nothing Then
                  EngineMap = New BxEngineMap(mEngineControlData.ActualMapType, iAddress, iCols, iRows, "MnM")
                Else
                  ' For an existing map, the header must lead exactly to its current start
                  ' address; otherwise nothing is changed.
                  If EngineMap.MapStartWordAddress <> iAddress Then Return EngineMap
                End If


                EngineMap.Manufacturer = BxEngineControlManufacturer.Bosch
                ' The header byte address becomes a word address rounded up, e.g. byte 101 with
                ' two bytes per word gives 51.
                EngineMap.HeaderStartWordAddress = Math.Ceiling(HeaderStartByteAddress / EngineMap.BytesPerWord)    ' Last Input X = BYTE Adress of First Byte !!!
                EngineMap.XAxisTypeValue = mEngineControlData.GetValue(HeaderStartByteAddress)
                EngineMap.XAxisUnit = BxEngineHelperTools.GetBoschAxisUnit(EngineMap.XAxisTypeValue)
                EngineMap.YAxisTypeValue = mEngineControlData.GetValue(HeaderStartByteAddress + iRows + 2)   ' first checksum
                EngineMap.YAxisUnit = BxEngineHelperTools.GetBoschAxisUnit(EngineMap.YAxisTypeValue)

                EngineMap.Name = "Bosch " + EngineMap.XAxisName + "/" + EngineMap.YAxisName
              End If
            End If
          End If
        End If
      End If

      Return EngineMap

    End Function

    Private Function CheckForSiemensMap(ByVal HeaderStartByteAddress As Integer, ByVal EngineMap As BxEngineMap) As BxEngineMap

      ' Siemens MSS50
      ' FE D0 0B D1 90 7C   ''''   28 (Rows) 27  73 14  (Cols) 08 20 33 4C 66 7F 98 A6 B4' tarefeld  ID=D190
      ' 26 37 40 00 00 00 0E 96 1D F4 2C BE 36 16 16 16 16 FE D0 0B D2 B6 82   ''''   01 (Rows) 10 (Cols) 6E B4 D8 FF DE A2 6C 7C 8C A0 A0 A0 A0 A0 A0 A0 A0 
      ' FE D0 0B D3 50 75   ''''   01 (Rows) 10 (Cols) B4 D8 FF DE A2 6C 7C 8C A0 A0 A0 A0 A0 A0 A0 A0 
      ' A0 A0 A0 A0
      If HeaderStartByteAddress < 0 Then
        ' The Siemens header is taken to sit four bytes before the map start.
        HeaderStartByteAddress = EngineMap.MapStartByteAddress() - 4
        If HeaderStartByteAddress < 0 Then Return EngineMap
      End If

      ' A match needs all four fixed signature bytes; only Manufacturer, the header address and
      ' the name are set, not dimensions or units.
      If mEngineControlData.GetByteValue(HeaderStartByteAddress) <> &HFE Then
        Return EngineMap
      ElseIf mEngineControlData.GetByteValue(HeaderStartByteAddress + 1) <> &HD0 Then
        Return EngineMap
      ElseIf mEngineControlData.GetByteValue(HeaderStartByteAddress + 2) <> &HB Then
        Return EngineMap
      ElseIf mEngineControlData.GetByteValue(HeaderStartByteAddress + 3) <> &HD1 Then
        Return EngineMap
      Else
        ' Kennfeldkopf gefunden:
        EngineMap.Manufacturer = BxEngineControlManufacturer.Siemens
        EngineMap.HeaderStartWordAddress = Math.Ceiling(HeaderStartByteAddress / EngineMap.BytesPerWord)    ' Last Input X = BYTE Adress of First Byte !!!
        EngineMap.Name = "Siemens"

        Return EngineMap
      End If

    End Function

  End Class
End Namespace
