' Supplies serial number bytes and writes them into a binary document at a chip address, either
' taken from a numbered row of a text file or produced by a counter. GetSerialNumberByteArray
' picks the source from SerialNumberMode. InsertSerialNumberIntoBinaryDocument calls it, then
' reads the start address that the file path has just stored, and scales that address by the chip
' split option. IncrementSerialNumber moves to the next file row or the next counter value after a
' serial number has been used. VerifySerialNumberFileValid can check a file up front for syntax
' and for enough entries.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Bridalio.Shared
Imports Bridalio.Shared.BXIO
Imports Bridalio.Windows.Forms

Namespace Hardware
Public Class SerialNumberSettings

#Region "Public Fields"

    Public SerialNumberMode As SerialNumberModeEnum = SerialNumberModeEnum.NoSerialNumbers

    Public FileName As String = ""
    ''' <summary>
    ''' One-based index among the file's non-comment rows that gives the next serial number; the
    ''' first such row is 1.
    ''' </summary>
    Public ActualPosition As Int32 = 1
    ''' <summary>
    ''' Set from the address part of the row most recently loaded, so it is only current after
    ''' LoadSerialNumberByteArray has run.
    ''' </summary>
    Private ChipAddressStartSerialNumberFromFile As Int32 = 0

    Public ChipAddressStartSerialNumberFromGenerator As Int32 = 0
    ''' <summary>
    ''' Byte count of the generated serial number; it also sets the zero-padded width of the text
    ''' shown by GetLastSerialNumberString.
    ''' </summary>
    Public NumberOfBytesGenerator As Int32 = 8

    Private mLastSerialNumberDec As Int64
    Private mNextSerialNumberDec As Int64

    Public IncrementBy As Int64 = 1
    Public Endian As EndianEnum = EndianEnum.BigEndian
    Public NumberBase As NumberBaseEnum = NumberBaseEnum.Dec
    Public NumberFormat As NumberFormatEnum = NumberFormatEnum.AsciiText

#End Region

#Region "Public Properties"

    Public Property NextSerialNumberDec() As Long
        Get
            Return mNextSerialNumberDec
        End Get
        Set(ByVal Value As Long)
            ' Every assignment, including the += in IncrementSerialNumber, moves the old value
            ' into mLastSerialNumberDec, so LastSerialNumberDec holds the number that was just
            ' used.
            mLastSerialNumberDec = mNextSerialNumberDec
            mNextSerialNumberDec = Value
        End Set
    End Property

    Public ReadOnly Property LastSerialNumberDec() As Long
        Get
            Return mLastSerialNumberDec
        End Get
    End Property

#End Region

#Region "Public Methods"

    Public Function GetSerialNumberByteArray() As Byte()
        Select Case SerialNumberMode
            Case SerialNumberModeEnum.LoadSerialNumbersFromFile
                Return LoadSerialNumberByteArray()
            Case SerialNumberModeEnum.UseSerialNumberGenerator
                Return GenerateSerialNumberByteArray()
            Case Else
                ' NoSerialNumbers returns Nothing, and the insert method then writes nothing.
                Return Nothing
        End Select
    End Function

    Private Function LoadSerialNumberByteArray() As Byte()
        Dim ConversionResult As Boolean

        If Not System.IO.File.Exists(FileName) Then
            BxMsgBox.ShowDialog(String.Format(Localizer.StringProvider.Strings.Files.CantFindSerialNumberFileError, FileName), MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
            Return Nothing
        End If

        Dim SerialNumberFile As New StreamReader(FileName)

        Dim ValidEntries As Integer = 0
        Dim RowCount As Integer = 1
        Dim ValidRowString As String
        ' Reads rows until the ActualPosition-th row that does not start with "#" is found.
        ' Example: rows "# hdr", "0:1,2", "10:3,4" with ActualPosition 2 stop at the third row,
        ' leaving RowCount at 4.
        Do
            ValidRowString = SerialNumberFile.ReadLine
            ' Reaching the end of the file before that row means there are too few entries, so the
            ' user is told and no bytes are returned.
            If ValidRowString Is Nothing Then
                SerialNumberFile.Close()
                BxMsgBox.ShowDialog(Localizer.StringProvider.Strings.Chip.SerialNumbers.SerialNumberFileNotEnoughEntries, MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
                Return Nothing
            End If
            If Not ValidRowString.StartsWith("#") Then
                ValidEntries += 1
            End If
            RowCount += 1
        Loop While ValidEntries <> ActualPosition

        ' RowCount was advanced once past the chosen row, so RowCount - 1 is its one-based line
        ' number for the error message.
        If Not VerifySerialNumberRowValid(ValidRowString, RowCount - 1) Then
            SerialNumberFile.Close()
            Return Nothing
        End If

        Dim SeparationPosition As Int32 = ValidRowString.IndexOf(":")

        ' Text before the first colon is the chip start address, and later text is a
        ' comma-separated byte list. For "10:3,4" the address text is "10" and the byte texts are
        ' "3" and "4".
        ChipAddressStartSerialNumberFromFile = Formating.ConvertToDecimal(ValidRowString.Substring(0, SeparationPosition), ConversionResult)
        Dim SerialNumberBytesStringArray() As String = ValidRowString.Substring(SeparationPosition + 1, ValidRowString.Length - SeparationPosition - 1).Split(",")

        Dim ByteStringArray(SerialNumberBytesStringArray.Length - 1) As Byte
        For i As Int32 = 0 To SerialNumberBytesStringArray.Length - 1
            ByteStringArray(i) = Formating.ConvertToDecimal(SerialNumberBytesStringArray(i), ConversionResult)
        Next

        SerialNumberFile.Close()

        Return ByteStringArray
    End Function

    ''' <summary>
    ''' Returns False and shows an invalid-row message that names RowNumber when a row is missing,
    ''' contains other characters, or lacks the "address : byte, byte..." shape. Rows starting with
    ''' "#" are accepted without further checks.
    ''' </summary>
    Private Shared Function VerifySerialNumberRowValid(ByVal TextRow As String, ByVal RowNumber As Integer) As Boolean
        If TextRow Is Nothing Then
            BxMsgBox.ShowDialog(String.Format(Localizer.StringProvider.Strings.Chip.SerialNumbers.SerialNumberFileInvalid, RowNumber), MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
            Return False
        End If

        ' Comments are ok
        If TextRow.StartsWith("#") Then
            Return True
        End If

        ' Illegal Characters
        If Regex.IsMatch(TextRow, "[^0123456789:ABCDEFHX& ,]", RegexOptions.IgnoreCase Or RegexOptions.Singleline) Then
            BxMsgBox.ShowDialog(String.Format(Localizer.StringProvider.Strings.Chip.SerialNumbers.SerialNumberFileInvalid, RowNumber), MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
            Return False
        End If

        ' Syntax
        If Not Regex.IsMatch(TextRow, "(^\s*[0123456789ABCDEFHX&]+\s*:\s*[0123456789ABCDEFHX&]+\s*(\s*,\s*[0123456789ABCDEFHX&]+)*)\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline) Then
            BxMsgBox.ShowDialog(String.Format(Localizer.StringProvider.Strings.Chip.SerialNumbers.SerialNumberFileInvalid, RowNumber), MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
            Return False
        End If

        ' Seperator
        If TextRow.IndexOf(":") = -1 Then
            BxMsgBox.ShowDialog(String.Format(Localizer.StringProvider.Strings.Chip.SerialNumbers.SerialNumberFileInvalid, RowNumber), MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
            Return False
        End If

        Return True
    End Function

    ''' <summary>The serial number file is checked if the needed amount of serial numbers is available</summary>
    ''' <param name="Position">Position of the serial number in the file</param>
    ''' <param name="Required">Amount of Serial Numbers needed</param>
    Public Shared Function VerifySerialNumberFileValid(ByVal FileName As String, ByVal Position As Integer, ByVal Required As Integer) As Boolean
        ' Reads the whole file once. Every row must pass VerifySerialNumberRowValid, and
        ' non-comment rows are counted as entries.
        Dim SerialNumberFile As StreamReader
        Dim RowCount As Integer = 1
        Dim ValidEntriesCount As Int32 = 0

        'Check if file exists
        If Not System.IO.File.Exists(FileName) Then
            BxMsgBox.ShowDialog(String.Format(Localizer.StringProvider.Strings.Files.CantFindSerialNumberFileError, FileName), MessageBoxButtons.OK, Nothing, MessageBoxDefaultButton.Button1, Nothing, Nothing, Nothing)
            Return False
        End If

        'Check valid entries
        SerialNumberFile = New StreamReader(FileName)
        Dim NextLine As String
        ' The first read always happens, so an empty file gives Nothing here and fails with an
        ' invalid-row message for row 1.
        Do
            NextLine = SerialNumberFile.ReadLine
            If Not SerialNumberSettings.VerifySerialNumberRowValid(NextLine, RowCount) Then
                SerialNumberFile.Close()
                Return False
            End If
            If Not NextLine.StartsWith("#") Then
                ValidEntriesCount += 1
            End If
            RowCount += 1
        Loop While Not SerialNumberFile.EndOfStream
        SerialNumberFile.Close()

        'Check Enough Valid Entries
        If ValidEntriesCount < Position + Required - 1 Then
            Dim Msg As String

            Msg = Localizer.StringProvider.Strings.Chip.SerialNumbers.SerialNumberFileNotEnoughEntries
            Msg = Msg & Environment.NewLine & Environment.NewLine

            ' Singular and plural message texts are chosen by count, and their {0} and {1}
            ' placeholders are filled in directly.
            If Required = 1 Then
                Msg &= Localizer.StringProvider.Strings.Chip.SerialNumbers.SerialNumbersRequired.Replace("{0}", Required.ToString).Replace("{1}", Position.ToString)
            Else
                Msg &= Localizer.StringProvider.Strings.Chip.SerialNumbers.SerialNumbersRequiredPlural.Replace("{0}", Required.ToString).Replace("{1}", Position.ToString)
            End If

            Msg &= Environment.NewLine

            If ValidEntriesCount = 1 Then
                Msg &= Localizer.StringProvider.Strings.Chip.SerialNumbers.SerialNumbersAvailable.Replace("{0}", ValidEntriesCount.ToString)
            Else
                Msg &= Localizer.StringProvider.Strings.Chip.SerialNumbers.SerialNumbersAvailablePlural.Replace("{0}", ValidEntriesCount.ToString)
            End If

            BxMsgBox.ShowDialog(Msg)
            Return False
        End If

        Return True
    End Function

    Private Function GenerateSerialNumberByteArray() As Byte()

        ' Builds a digit string of exactly NumberOfBytesGenerator * BytesPerCharacter characters,
        ' then turns it into bytes: one ASCII character per byte in text format, or hex digit
        ' groups parsed into byte values in binary format.
        Dim GeneratedSerialNumberByteArray(NumberOfBytesGenerator - 1) As Byte

#Region "Get Serial Number Text"
        Dim SerialNumberString As String
        Dim BytesPerCharacter As Integer = 1

        ' Always start with decimal value
        ' Note that the serial number string will only hold hex values in UNICODE format (2 BPC)
        If NumberBase = NumberBaseEnum.Dec Then
            SerialNumberString = NextSerialNumberDec.ToString

        Else
            ' In hex binary format each byte takes two hex digits, so a value of &H1234 with 2
            ' bytes becomes "1234" and then bytes &H12, &H34. In decimal mode each byte takes a
            ' single digit.
            SerialNumberString = Hex(NextSerialNumberDec.ToString)
            If NumberFormat = NumberFormatEnum.Binary Then
                BytesPerCharacter = 2
            Else
                BytesPerCharacter = 1
            End If
        End If

        ' Pads with leading zeros. Example: 1234 in decimal with 8 bytes becomes "00001234".
        While (SerialNumberString.Length < NumberOfBytesGenerator * BytesPerCharacter)
            SerialNumberString = "0" & SerialNumberString
        End While

        ' Values too long for the width keep only their rightmost digits. Example: 123456789 with
        ' 8 bytes becomes "23456789".
        If SerialNumberString.Length > NumberOfBytesGenerator * BytesPerCharacter Then
            SerialNumberString = SerialNumberString.Substring(SerialNumberString.Length - (NumberOfBytesGenerator * BytesPerCharacter))
        End If

#End Region

        'write the bytes
        For i As Integer = 0 To NumberOfBytesGenerator - 1
            If NumberFormat = NumberFormatEnum.AsciiText Then
                If Endian = EndianEnum.BigEndian Then
                    ' Big endian copies the characters in order, and little endian takes them from
                    ' the end. "00001234" therefore gives the bytes for
                    ' '4','3','2','1','0','0','0','0' in little endian.
                    GeneratedSerialNumberByteArray(i) = CByte(Asc(Mid(SerialNumberString, i + 1, 1)))
                Else
                    GeneratedSerialNumberByteArray(i) = CByte(Asc(Mid(SerialNumberString, NumberOfBytesGenerator - 1 - i + 1, 1)))
                End If
            Else
                If Endian = EndianEnum.BigEndian Then
                    GeneratedSerialNumberByteArray(i) = Byte.Parse((Mid(SerialNumberString, (i * BytesPerCharacter) + 1, BytesPerCharacter)), System.Globalization.NumberStyles.HexNumber)
                Else
                    ' Little endian fills byte i from the digit group counted from the right, so
                    ' "1234" with 2 bytes gives &H34, &H12.
                    GeneratedSerialNumberByteArray(i) = Byte.Parse((Mid(SerialNumberString, ((NumberOfBytesGenerator - i - 1) * BytesPerCharacter) + 1, BytesPerCharacter)), System.Globalization.NumberStyles.HexNumber)
                End If
            End If
        Next i

        Return GeneratedSerialNumberByteArray

    End Function

    ''' <summary>
    ''' Call after a serial number has been written, so that the next GetSerialNumberByteArray call
    ''' yields a different row or value.
    ''' </summary>
    Public Sub IncrementSerialNumber()
        Select Case SerialNumberMode
            Case SerialNumberModeEnum.LoadSerialNumbersFromFile
                ActualPosition += 1

            Case SerialNumberModeEnum.UseSerialNumberGenerator
                NextSerialNumberDec += IncrementBy

        End Select
    End Sub

    ''' <summary>
    ''' Writes nothing if there is no document or no serial number bytes, for example when no mode
    ''' is set or the file checks fail.
    ''' </summary>
    Public Sub InsertSerialNumberIntoBinaryDocument(ByRef BinaryDocument As BxBinaryDocument, ByVal ChipWorkDataSettings As BxChipWorkDataSettings)
        If BinaryDocument Is Nothing Then
            Return
        End If

        Dim SerialNumber() As Byte = GetSerialNumberByteArray()
        If SerialNumber Is Nothing Then
            Return
        End If

        ' This must come after GetSerialNumberByteArray, because in file mode that call stores the
        ' address of the row just read.
        Dim ChipAddress As Int32
        If SerialNumberMode = SerialNumberModeEnum.LoadSerialNumbersFromFile Then
            ChipAddress = ChipAddressStartSerialNumberFromFile
        Else
            ChipAddress = ChipAddressStartSerialNumberFromGenerator
        End If

        ' Convert Chipaddress to filepointer address
        Select Case ChipWorkDataSettings.SplitOption
            Case BxSplitOptions.NotSplitted
                ' No conversion needed
            Case BxSplitOptions.WordSwapped, BxSplitOptions.WordsSwappedPerBank
                ' Split between Byte 1 and Byte 2
                ChipAddress = ChipAddress * 2
            Case Else
                ' Split always 4 Byte
                ChipAddress = ChipAddress * 4
        End Select

        If SerialNumber IsNot Nothing Then
            BinaryDocument.Seek(ChipAddress, SeekOrigin.Begin)
            BinaryDocument.Write(SerialNumber, 0, SerialNumber.Length)
        End If
    End Sub

    Public Function GetLastSerialNumberString() As String
        ' Shows the last used number as zero-padded decimal, a slash, zero-padded hex and "h".
        ' Example: 255 with 8 bytes gives "00000255/000000FFh".
        Return RSet(LastSerialNumberDec.ToString, NumberOfBytesGenerator).Replace(" ", "0") & "/" & RSet(Hex(LastSerialNumberDec).ToString, NumberOfBytesGenerator).Replace(" ", "0") & "h"
    End Function

#End Region

#Region "Enumerations"

    ''' <summary>
    ''' Selects the serial number source. The numeric values are fixed and may be stored in
    ''' settings.
    ''' </summary>
    Public Enum SerialNumberModeEnum
        NoSerialNumbers = 0
        LoadSerialNumbersFromFile = 1
        UseSerialNumberGenerator = 2
    End Enum

    ''' <summary>
    ''' Byte order of the generated serial number in the document. It applies to both ASCII text and
    ''' binary output.
    ''' </summary>
    Public Enum EndianEnum
        LittleEndian = 0
        BigEndian = 1
    End Enum

    ''' <summary>
    ''' Digit base of the generated number text. Hex combined with Binary packs two digits into each
    ''' byte.
    ''' </summary>
    Public Enum NumberBaseEnum
        Dec = 0
        Hex = 1
    End Enum

    ''' <summary>
    ''' AsciiText writes each digit's character code, and Binary writes the parsed digit values.
    ''' </summary>
    Public Enum NumberFormatEnum
        AsciiText = 0
        Binary = 1
    End Enum

#End Region

End Class
End Namespace
