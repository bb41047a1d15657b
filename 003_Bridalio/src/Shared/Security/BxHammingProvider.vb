Option Explicit On
Option Strict On

Imports System.Collections.ObjectModel

Namespace [Shared].Security
''' <summary>
''' Creates and checks a 3-byte Hamming ECC for each data cell of a flash page, and keeps a list of
''' the errors found while checking.
''' </summary>
Public Class BxHammingProvider


#Region "Hammingcode-Protection"
	''' <summary>
	''' Errors pile up across VerifyHammingECC calls until ClearHammingErrorList empties the list
	''' and resets the flag.
	''' </summary>
	Private mHammingErrors As New Collection(Of BxHammingError)
	Private mUncorrectableErrorFound As Boolean

	Public ReadOnly Property HammingErrorCount() As Integer
		Get
			Return mHammingErrors.Count
		End Get
	End Property

	Default Public ReadOnly Property HammingError(ByVal index As Integer) As BxHammingError
		Get
			Return mHammingErrors(index)
		End Get
	End Property

	Public ReadOnly Property UncorrectableErrorFound() As Boolean
		Get
			Return mUncorrectableErrorFound
		End Get
	End Property

	Public Sub ClearHammingErrorList()
		mHammingErrors.Clear()
		mUncorrectableErrorFound = False
	End Sub

	''' <summary>
	''' Offset of the 3 ECC bytes inside each spare cell: 6 for 264 or 528 bytes per page, 8 for
	''' every other size.
	''' </summary>
	Private Function GetSpareAreaEccPosition(ByVal wordsPerPage As Integer) As Integer
		Select Case wordsPerPage
			Case 264, 528 : Return 6
			Case 1056, 2112 : Return 8
			Case Else : Return 8
		End Select
	End Function

	''' <summary>
	''' Page layout: all data cells come first, then one spare cell per data cell holding that
	''' cell's ECC. Example: 528 bytes per page, 16 spare and 1 partial page give a 512-byte data
	''' cell and ECC bytes 518 to 520. A single-bit error is corrected in data_buf itself, and
	''' reported offsets add bufOffset.
	''' </summary>
	Public Sub VerifyHammingECC(ByRef data_buf() As Byte, ByVal bufOffset As Long, ByVal wordsPerPage As Integer, ByVal spareWordsPerPage As Integer, ByVal partialPagesPerPages As Integer)
		Dim newParity(2) As Byte
		' CType of the Double quotient rounds, so both sizes should divide evenly.
		Dim _c_dataCellSize As Integer = CType((wordsPerPage - spareWordsPerPage) / partialPagesPerPages, Integer)
		Dim _c_spareCellSize As Integer = CType(spareWordsPerPage / partialPagesPerPages, Integer)
		Dim spareEccPosition As Integer = GetSpareAreaEccPosition(wordsPerPage)
		Dim _write_buf_i, _i As Integer
		'Sonderfall auf der AVR:
		'Im 1/4 Mode und bei 528 byte pro Page, ist der Reedsolomoncode nicht
		'für die gesamten Page berechnet worden, sondern als immer für 528 Byte
		'Reedsolomcode berechnet wurde, wurden diese hintereinander in den
		'Spare-Only Bereich eingefügt. Dadurch müssen wir nur bei allen 528 Bytes
		'Hamming-Code testen und nicht bei jeden 132 Byte.

		Dim _j As Integer
		' data_buf must hold whole pages, or the ECC indexes of a trailing partial page fall
		' outside the array.
		For _write_buf_i = 0 To data_buf.Length - 1 Step wordsPerPage
			'für 132 pro Seite bei 528
			For _j = 0 To partialPagesPerPages - 1
				_i = _j * _c_dataCellSize
				newParity = GetHamming(data_buf, _write_buf_i + _i, _c_dataCellSize)
				Dim checkMeIndex As Integer = _write_buf_i + partialPagesPerPages * _c_dataCellSize + _j * _c_spareCellSize + spareEccPosition
				Dim [xor] As UInt32 = 0
				Dim newSum As UInt32 = 0
				Dim newXor As UInt32 = 0
				Dim i As Integer

				'Zuerst Test ob Fehler da ist, um das Paritäts-Byte aus der Rechnung
				'raus zu lassen, wird das ungeprüfte Paritäts-Byte auch mit berechnet
				'Ist das Ergebnis ungleich NULL, ist ein Fehler da
				'For ECC bestehend Byte 0 und 1 werden XOR verknüpft, um damit
				'anschließend herauszufinden welches Bit kaputt ist.

				For i = 0 To 1
					' A non-zero result here is required before a 12-bit difference is treated as
					' one correctable bit; otherwise it is recorded as uncorrectable.
					newXor = newXor Xor CType((CType(newParity(0), UInt32) >> (i And 7)) And 1, UInt32)
					newXor = newXor Xor CType((CType(data_buf(checkMeIndex), UInt32) >> (i And 7)) And 1, UInt32)
				Next

				For i = 0 To 2
					' Not on both sides cancels, leaving the bits where computed and stored byte i
					' differ, placed at bits 8*i to 8*i+7.
					[xor] = [xor] Or (CType(Not newParity(i), UInt32) Xor CType(Not data_buf(checkMeIndex + i), UInt32)) << (i << 3)
				Next

				' Counts the differing bits. 0 means clean, 1 means only an ECC bit differs, 12 is
				' the one-data-bit pattern, and anything else is uncorrectable.
				For i = 0 To 23
					newSum = newSum + (([xor] >> i) And 1UI)
				Next

				Select Case newSum
					Case 0
						' kein Fehler
					Case 1
						' Es ist der Fehler im Paritätsbyte
						mHammingErrors.Add(New BxHammingError(BxHammingErrorType.EccByteError, bufOffset + _write_buf_i + _i, -1, -1, -1))
					Case 12
						' Eine Bit-Fehler, der korrigiert werden kann
						If newXor <> 0 Then
							' Odd difference bits 1 to 17 give the byte offset in the cell: bits 1
							' and 3 the byte in the word, 5, 7 and 9 the word in the 32-byte
							' block, 11 to 17 the block, as GetHamming lays them out. Nine bits
							' limit a cell to 512 bytes.
							Dim index As Integer = CInt(((([xor] >> 17) And 1) << 8) + ((([xor] >> 15) And 1) << 7) + ((([xor] >> 13) And 1) << 6) + ((([xor] >> 11) And 1) << 5) + ((([xor] >> 9) And 1) << 4) + ((([xor] >> 7) And 1) << 3) + ((([xor] >> 5) And 1) << 2) + ((([xor] >> 3) And 1) << 1) + (([xor] >> 1) And 1))
							index += _write_buf_i + _i
							' Bits 19, 21 and 23 give the bit number inside that byte, 0 to 7.
							Dim bit As Byte = CByte(((([xor] >> 23) And 1) << 2) + ((([xor] >> 21) And 1) << 1) + (([xor] >> 19) And 1))
							Dim oldByte As Byte = data_buf(index)
							Dim newByte As Byte = CByte(data_buf(index) Xor (1 << bit))
							' oldByte and newByte are recorded before the corrected byte is
							' written back.
							mHammingErrors.Add(New BxHammingError(BxHammingErrorType.CorrectableOneBitError, bufOffset + index, bit, oldByte, newByte))
							data_buf(index) = newByte
						Else
							mHammingErrors.Add(New BxHammingError(BxHammingErrorType.UncorrectableError, bufOffset + _write_buf_i + _i, -1, -1, -1))
							mUncorrectableErrorFound = True
						End If
					Case Else
						' Mehr als ein Bit falsch -> nicht korrigierbar
						mHammingErrors.Add(New BxHammingError(BxHammingErrorType.UncorrectableError, bufOffset + _write_buf_i + _i, -1, -1, -1))
						mUncorrectableErrorFound = True
				End Select
			Next
		Next
	End Sub

	''' <summary>
	''' Writes the 3 ECC bytes of each data cell into its spare cell, overwriting what is there.
	''' VerifyHammingECC must later be called with the same page parameters.
	''' </summary>
	Public Sub InsertHammingECC(ByRef data_buf() As Byte, ByVal wordsPerPage As Integer, ByVal spareWordsPerPage As Integer, ByVal partialPagesPerPages As Integer)
		Dim newParity(2) As Byte
		Dim _c_dataCellSize As Integer = CType((wordsPerPage - spareWordsPerPage) / partialPagesPerPages, Integer)
		Dim _c_spareCellSize As Integer = CType(spareWordsPerPage / partialPagesPerPages, Integer)
		Dim spareEccPosition As Integer = GetSpareAreaEccPosition(wordsPerPage)
		Dim _write_buf_i, _i As Integer
		Dim _j, _k As Integer
		'Sonderfall auf der AVR:
		'Im 1/4 Mode und bei 528 byte pro Page, ist der Reedsolomoncode nicht
		'für die gesamten Page berechnet worden, sondern als immer für 528 Byte
		'Reedsolomcode berechnet wurde, wurden diese hintereinander in den
		'Spare-Only Bereich eingefügt. Dadurch müssen wir nur bei allen 528 Bytes
		'Hamming-Code testen und nicht bei jeden 132 Byte.

		For _write_buf_i = 0 To data_buf.Length - 1 Step wordsPerPage
			'für 132 pro Seite
			For _j = 0 To partialPagesPerPages - 1
				_i = _j * _c_dataCellSize
				newParity = GetHamming(data_buf, _write_buf_i + _i, _c_dataCellSize)
				Dim checkMeIndex As Integer = _write_buf_i + partialPagesPerPages * _c_dataCellSize + _j * _c_spareCellSize + spareEccPosition
				For _k = 0 To 2
					data_buf(checkMeIndex + _k) = newParity(_k)
				Next
			Next
		Next

	End Sub

	''' <summary>
	''' Sets the shared read cursor, so calls on one instance must not overlap. Returns the 3 ECC
	''' bytes inverted, lowest byte first.
	''' </summary>
	Private Function GetHamming(ByRef data_buf() As Byte, ByVal startOffset As Integer, ByVal dataCellSize As Integer) As Byte()
		Dim a As UInt32 = 0, d1 As UInt32 = 0
		Dim d2 As UInt32 = 0, d4 As UInt32 = 0
		Dim ecc As UInt32 = 0, dataCell As UInt32 = 0
		Dim temp As UInt32 = 0, allXor As UInt32 = 0
		Dim parity As UInt32 = 0
		Dim retVal(2) As Byte

		mBytePosition = startOffset
		mData_buf = data_buf

		Dim _c As UInt32
		' One pass per 32-byte block, read as eight little-endian words, so dataCellSize should be
		' a multiple of 32. dataCell gets the XOR of all eight words; d1, d2 and d4 take the words
		' whose index has bit 0, 1 or 2 set.
		For _c = 0 To CType(dataCellSize / 32 - 1, UInt32)
			dataCell = CType(GetNextUIntegerFromByteArray(), UInt32)

			temp = CType(GetNextUIntegerFromByteArray(), UInt32)
			dataCell = dataCell Xor temp
			d1 = d1 Xor temp
			temp = CType(GetNextUIntegerFromByteArray(), UInt32)
			dataCell = dataCell Xor temp
			d2 = d2 Xor temp
			temp = CType(GetNextUIntegerFromByteArray(), UInt32)
			dataCell = dataCell Xor temp
			d2 = d2 Xor temp
			d1 = d1 Xor temp
			temp = CType(GetNextUIntegerFromByteArray(), UInt32)
			dataCell = dataCell Xor temp
			d4 = d4 Xor temp
			temp = CType(GetNextUIntegerFromByteArray(), UInt32)
			dataCell = dataCell Xor temp
			d1 = d1 Xor temp
			d4 = d4 Xor temp
			temp = CType(GetNextUIntegerFromByteArray(), UInt32)
			dataCell = dataCell Xor temp
			d2 = d2 Xor temp
			d4 = d4 Xor temp
			temp = CType(GetNextUIntegerFromByteArray(), UInt32)
			dataCell = dataCell Xor temp
			d1 = d1 Xor temp
			d2 = d2 Xor temp
			d4 = d4 Xor temp

			allXor = allXor Xor dataCell

			temp = (dataCell >> 16) Xor dataCell
			temp = (temp >> 8) Xor temp
			temp = (temp >> 4) Xor temp
			temp = ((temp >> 2) Xor temp) And 3UI

			' The fold leaves two bits whose XOR is the block's parity: temp is 1 or 2 exactly
			' when the block holds an odd number of ones. The indexes of such blocks are XORed
			' into a.
			If (temp = 1) Or (temp = 2) Then
				a = a Xor ((_c) And &HFFFFFFFFUI)
				parity = (parity Xor 1UI) And &HFFFFFFFFUI
			End If
		Next

		'
		' Nun noch die d1, d2 und d4 Hamming-Codes selbst generieren
		'

		temp = (d4 >> 16) Xor d4
		temp = (temp << 8) Xor temp
		temp = (temp >> 4) Xor temp
		temp = (temp >> 2) Xor temp

		' The d4, d2 and d1 parities land on bits 9, 7 and 5 of ecc.
		ecc = CType((ecc Or (((temp << 1) Xor temp) And 512)), UInt32)

		temp = (d2 >> 16) Xor d2
		temp = (temp >> 8) Xor temp
		temp = (temp << 4) Xor temp
		temp = (temp << 2) Xor temp

		ecc = CType((ecc Or (((temp << 1) Xor temp) And 128)), UInt32)

		temp = (d1 >> 16) Xor d1
		temp = (temp >> 8) Xor temp
		temp = (temp << 4) Xor temp
		temp = (temp >> 2) Xor temp

		ecc = CType((ecc Or (((temp << 1) Xor temp) And 32)), UInt32)

		'
		' Und die a-Codes auseinanderziehen
		'

		temp = (allXor And &HFFFF0000UI) >> 16

		temp = (temp >> 8) Xor temp
		temp = (temp >> 4) Xor temp
		temp = (temp << 2) Xor temp

		ecc = CType(((ecc Or (((temp << 1) Xor temp) And 8))), UInt32)

		temp = (allXor And &HFF00FF00UI)
		temp = (temp >> 16) Xor temp
		temp = temp >> 8
		temp = (temp >> 4) Xor temp
		temp = (temp >> 2) Xor temp
		ecc = CType(CType(ecc Or CType(((temp << 1) Xor temp) And 2, UInt32), Integer), UInt32)

		temp = (allXor And &HF0F0F0F0UI)
		temp = (temp << 16) Xor temp
		temp = (temp >> 8) Xor temp
		temp = (temp << 2) Xor temp
		ecc = ecc Or CType(((temp << 1) Xor temp) And &H800000, UInt32)

		temp = (allXor And &HCCCCCCCCUI)
		temp = (temp << 16) Xor temp
		temp = (temp >> 8) Xor temp
		temp = (temp << 4) Xor temp
		temp = temp >> 2
		ecc = ecc Or CType(((temp << 1) Xor temp) And &H200000, UInt32)

		temp = (allXor And &HAAAAAAAAUI)
		temp = (temp << 16) Xor temp
		temp = (temp >> 8) Xor temp
		temp = (temp >> 4) Xor temp
		temp = (temp << 2) Xor temp
		ecc = ecc Or (temp And &H80000UI)

		'
		' und zu guter Letzt noch die Daten für das Spare-Bereich aufbereiten
		' d.h. die zu testenden Bits invertieren und die zu ignorierenden auf
		' 1 setzen (theoretisch unnötig aber gefiel mir besser)
		'

		ecc = CType(ecc Or ((a And 1) << 11), UInt32)
		' The four low bits of a, the block index, land on bits 11, 13, 15 and 17.
		ecc = CType(ecc Or ((a And 2) << 12), UInt32)
		ecc = CType(ecc Or ((a And 4) << 13), UInt32)
		ecc = CType(ecc Or ((a And 8) << 14), UInt32)

		' Each even bit is derived from the odd bit above it: its complement when the cell holds
		' an odd number of ones, a copy otherwise.
		If parity <> 0 Then
			' Paritätsbit aktivieren, falls Datenbits gerade
			ecc = ecc Or ((ecc Xor &HAAAAAAUI) >> 1)
		Else
			' aber wieder abschalten falls Datenbits ungerade
			ecc = ecc Or (ecc >> 1)
		End If

		' Zumindest alle Bits aktivieren, die ignoriert werden sollen

		ecc = Not ecc

		' Alles auf acht bits kürzen
		retVal(2) = CType((ecc >> 16) And &HFF, Byte)
		retVal(1) = CType((ecc >> 8) And &HFF, Byte)
		retVal(0) = CType((ecc >> 0) And &HFF, Byte)

		Return retVal
	End Function


	Private mBytePosition As Integer
	Private mData_buf() As Byte
	''' <summary>
	''' liest ein UInteger aus dem DataBuf ohne eine Kopie zu erzeugen
	''' </summary>
	<CLSCompliant(False)> _
	Public Function GetNextUIntegerFromByteArray() As Long
		Dim value As Integer
		' Reads four bytes little-endian at the cursor and advances it by 4. This only has meaning
		' after GetHamming has set the buffer and the cursor.
		value = (CInt(mData_buf(mBytePosition + 3)) << 24) + (CInt(mData_buf(mBytePosition + 2)) << 16) + (CInt(mData_buf(mBytePosition + 1)) << 8) + (CInt(mData_buf(mBytePosition + 0)))
		mBytePosition += 4
		Return CLng(value) And &HFFFFFFFFL
    End Function
#End Region

End Class
End Namespace
