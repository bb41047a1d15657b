' Loads one code snippet by ID from the chip database, reading its name and its decrypted code,
' and prepares it for tokenizing. The code always gets a trailing NewLine, and a start snippet
' also gets a first line "ACC = 0; main();". TokenizerPosition and TokenizerLineCounter are public
' so BxCodeTokenizer can leave a snippet for an include and resume it later.
Imports System.Environment
Imports Bridalio.Shared.Security

Namespace Hardware
    Public Class BxIncludedCodeSnippet
        Private Shared mDB As DBAccess = DBAccess.GetInstance(Database.DataBaseEnum.ChipDb)

        Private mCodeSnippetID As Integer
        Private mCodeSnippetName As String
        Private mCode As String
        Private mCodeRows() As String

        Public TokenizerPosition As Integer
        Public TokenizerLineCounter As Integer

        Public ReadOnly Property CodeSnippetID As Integer
            Get
                Return mCodeSnippetID
            End Get
        End Property

        Public ReadOnly Property CodeSnippetName As String
            Get
                Return mCodeSnippetName
            End Get
        End Property

        Public Property Code() As String
            Get
                Return mCode
            End Get
            Set(ByVal value As String)
                mCode = value
            End Set
        End Property

        ''' <summary>
        ''' Takes the 1-based line numbers recorded on tokens.
        ''' </summary>
        Default Public ReadOnly Property CodeRow(ByVal CodeLineNumber As Integer) As String
            Get
                Return mCodeRows(CodeLineNumber)
            End Get
        End Property

        Private Sub New()
            'Only default constructor hidden
        End Sub

        Public Sub New(ByVal CodeSnippetID As Integer, ByVal StartSnippet As Boolean)
            mCodeSnippetID = CodeSnippetID
            mCodeSnippetName = mDB.GetDataString("SELECT Name FROM CodeSnippet WHERE CodeSnippetID = " & CodeSnippetID, False)
            mCode = BxCryption.Decrypt(mDB.GetDataString("SELECT Code FROM CodeSnippet WHERE CodeSnippetID = " & CodeSnippetID, False), GlobalProgrammerSettings.GetCsKey("CodeSnippet"))
            mCode += NewLine
            If StartSnippet Then
                ' A blank start snippet returns here, before the rows are split and the counters
                ' set.
                If mCode.Trim = "" Then Exit Sub
                mCode = "ACC = 0; main();" & NewLine & mCode
            End If

            ' The leading vbCrLf leaves row 0 empty so rows match the 1-based line counter: "a" +
            ' vbCrLf + "b" + vbCrLf splits into "", "a", "b", "". In a start snippet the added
            ' line is row 1 and the stored code begins at row 2.
            mCodeRows = Split(vbCrLf & mCode, vbCrLf)
            TokenizerPosition = 0
            TokenizerLineCounter = 1
        End Sub

    End Class
End Namespace
