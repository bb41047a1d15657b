' Exception types for bad records, checksum failures and data that exceeds a format's limit. Some
' carry a line number, and the two whole-file exceptions also carry the file path, the document
' built so far and the list of offending line numbers, so a handler can still reach the partly
' loaded result.
Namespace [Shared].BXIO
  Public Class BxIOLoadChecksumException
    Inherits System.Exception

    Private mLineNumber As Integer

    Public Sub New(ByVal LineNumber As Integer)
      MyBase.New(String.Format("Checksum error in line {0}", LineNumber))
      mLineNumber = LineNumber
    End Sub

    Public ReadOnly Property LineNumber() As Integer
      Get
        Return mLineNumber
      End Get
    End Property

  End Class

  Public Class BxIOLoadRecordException
    Inherits System.Exception

    Private mLineNumber As Integer

    Public Sub New(ByVal LineNumber As Integer)
      ' Same pattern as the checksum exception, with a record-syntax message.
      MyBase.New(String.Format("Record syntax error in line {0}", LineNumber))
      mLineNumber = LineNumber
    End Sub

    Public ReadOnly Property LineNumber() As Integer
      Get
        Return mLineNumber
      End Get
    End Property

  End Class

  ''' <summary>
  ''' Carries the actual data length and the format's maximum; the constructor passes no message to
  ''' the base exception.
  ''' </summary>
  Public Class BxIODataLengthExceedsFormatMaxLength

    Inherits System.Exception

    Private mDataLength As Integer
    Private mFormatMaxLength As Integer

    Public Sub New(ByVal DataLength As Integer, ByVal FormatMaxLength As Integer)
      mDataLength = DataLength
      mFormatMaxLength = FormatMaxLength
    End Sub

    Public ReadOnly Property DataLength() As Integer
      Get
        Return mDataLength
      End Get
    End Property

    Public ReadOnly Property FormatMaxLength() As Integer
      Get
        Return mFormatMaxLength
      End Get
    End Property

  End Class


  ''' <summary>
  ''' Carries no data beyond the base exception.
  ''' </summary>
  Public Class BxIOLoadMotorolaSRecordTypInvalidException
    Inherits System.Exception
  End Class

  Public Class BxIOLoadMotorolaSRecordFieldInvalidException
    Inherits System.Exception
  End Class

  Public Class bxIOFileContainsInvalidChecksumsException
    Inherits System.Exception

    ''' <summary>
    ''' Held as the caller's array itself, so later changes to it show through the property.
    ''' </summary>
    Private myLineNumbersWithErroneousRecords() As Integer
    Private myFilePath As String
    Private myLoadedDocument As BxBinaryDocument

    Public ReadOnly Property LineNumbersWithErroneousRecords() As Integer()
      Get
        Return myLineNumbersWithErroneousRecords
      End Get
    End Property

    Public ReadOnly Property FilePath() As String
      Get
        Return myFilePath
      End Get
    End Property

    Public ReadOnly Property LoadedDocument() As BxBinaryDocument
      Get
        Return myLoadedDocument
      End Get
    End Property

    Public Sub New(ByVal message As String, _
                   ByVal aFilePath As String, ByVal aDocument As BxBinaryDocument, _
                   ByVal lineNumbersWithErroneousRecords() As Integer)
      MyBase.New(message)
      myLineNumbersWithErroneousRecords = lineNumbersWithErroneousRecords
      myFilePath = aFilePath
      myLoadedDocument = aDocument
    End Sub

  End Class

  ''' <summary>
  ''' Same fields as the checksum exception, but deriving from IOException so a handler catching
  ''' IOException also catches it.
  ''' </summary>
  Public Class BxIOHexFileContainsInvalidLinesException
    Inherits System.IO.IOException

    Private myLineNumbersWithErroneousRecords() As Integer
    Private myFilePath As String
    Private myLoadedDocument As BxBinaryDocument

    Public ReadOnly Property LineNumbersWithErroneousRecords() As Integer()
      Get
        Return myLineNumbersWithErroneousRecords
      End Get
    End Property

    Public ReadOnly Property FilePath() As String
      Get
        Return myFilePath
      End Get
    End Property

    Public ReadOnly Property LoadedDocument() As BxBinaryDocument
      Get
        Return myLoadedDocument
      End Get
    End Property

    ''' <summary>
    ''' Stores the arguments without checks; a null path, document or array is kept as given.
    ''' </summary>
    Public Sub New(ByVal message As String, _
                   ByVal aFilePath As String, ByVal aDocument As BxBinaryDocument, _
                   ByVal lineNumbersWithErroneousRecords() As Integer)
      MyBase.New(message)
      myLineNumbersWithErroneousRecords = lineNumbersWithErroneousRecords
      myFilePath = aFilePath
      myLoadedDocument = aDocument
    End Sub

  End Class

End Namespace
