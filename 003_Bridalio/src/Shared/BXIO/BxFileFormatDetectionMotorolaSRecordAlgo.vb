' Decides whether a byte buffer looks like Motorola S-record text by scanning it once and tracking
' whether the scan sits at the start of a line; the first byte that breaks the rules switches the
' result to Unknown and ends the loop.
Imports System.IO
Namespace [Shared].BXIO
  Friend Class BxFileFormatDetectionMotorolaSRecordAlgo
    Implements IHexFileFormatDetectionAlgorithm

    Public Function CheckBuffer(ByVal aFileInfo As FileInfo, ByVal buffer() As Byte, ByVal offset As Integer, ByVal length As Integer) As HexFileFormat Implements IHexFileFormatDetectionAlgorithm.CheckBuffer
      If (buffer Is Nothing) Then
        Throw New ArgumentNullException("buffer")
      End If

      If offset < 0 OrElse offset > buffer.Length - 1 Then
        Throw New ArgumentOutOfRangeException("offset")
      End If

      If length < 0 OrElse length > offset + buffer.Length Then
        Throw New ArgumentOutOfRangeException("length")
      End If

      Dim motoFormat As HexFileFormat = HexFileFormat.Motorola
      Dim currentIndex As Integer = offset
      ' The buffer start counts as a line start, so the first token must be S or a $$ string line.
      Dim lineBreak As Boolean = True
      While currentIndex < length AndAlso motoFormat = HexFileFormat.Motorola
        Dim [byte] As Byte = buffer(currentIndex)
        If ([byte] = &H9) OrElse ([byte] = &H20) Then
          ' Tabs and spaces pass only before a line's first token, e.g. " S1" passes but "S 1"
          ' fails.
          If Not lineBreak Then
            motoFormat = HexFileFormat.Unknown
          End If

        ElseIf (([byte] >= &H30) AndAlso ([byte] <= &H39)) OrElse ((([byte] >= &H41) AndAlso ([byte] <= &H46)) OrElse (([byte] >= &H61) AndAlso ([byte] <= &H66))) Then    ' (0 - 9, A - F, a - f)
          ' A hex digit straight after a line break, with no S before it, rejects the buffer.
          If lineBreak Then
            motoFormat = HexFileFormat.Unknown
          End If
          lineBreak = False

        ElseIf ([byte] = &H53) Then    ' (S)
          ' Only S can follow the line break
          ' ========================================================
          If Not lineBreak Then
            motoFormat = HexFileFormat.Unknown
          Else
            lineBreak = False
          End If

        ElseIf (([byte] = &HA) OrElse ([byte] = &HD)) Then    ' (\n or \r)
          ' Sets the flag to recognize a line break
          ' ========================================================
          lineBreak = True

        ElseIf ([byte] = &H24) Then    ' ($)
          ' A $$ line is skipped as a free-text token: the second $ must follow at once, then
          ' printable ASCII up to CR or LF.
          Dim tokenStart As Integer = currentIndex
          currentIndex += 1
          If (currentIndex >= length) OrElse (buffer(currentIndex) <> &H24) Then ' expect to see the second $
            motoFormat = HexFileFormat.Unknown
          Else
            currentIndex += 1
            ' now read stuff until we encounter a line break
            Dim terminator As Boolean = False
            While (currentIndex < length) AndAlso (Not terminator)
              Dim b As Byte = buffer(currentIndex)
              If (b = &HA) Or (b = &HD) Then
                terminator = True
              ElseIf (b < &H20) OrElse (b > &H7F) Then    ' no regular ascii character (control characters, ...)
                motoFormat = HexFileFormat.Unknown
                terminator = True
              Else
                currentIndex += 1
              End If
            End While
            ' A buffer holding only one such token, starting at index 0 and running to the end, is
            ' not accepted on its own.
            If (motoFormat = HexFileFormat.Motorola) AndAlso (tokenStart = 0) AndAlso (currentIndex = length) Then
              ' file only consists of string token
              motoFormat = HexFileFormat.Unknown
            End If
          End If
          ' Steps back one so the increment below lands on the CR or LF that ended the token; for
          ' "$$ab\nS1" the scan stops at index 4, drops to 3, and the next pass reads the LF at 4
          ' and sets lineBreak.
          currentIndex -= 1

        ElseIf ([byte] = &H1A) Then  ' (SUB)
          ' SUB is accepted and counts as mid-line, so an S right after it fails.
          lineBreak = False

        Else
          motoFormat = HexFileFormat.Unknown
        End If
        currentIndex += 1
      End While

      Return motoFormat
    End Function
  End Class
End Namespace
