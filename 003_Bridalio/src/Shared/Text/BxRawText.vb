Imports System.IO
Imports System.Security
Imports System.ComponentModel
Imports System.Text.RegularExpressions

Namespace [Shared].Text
    ''' <summary>
    ''' Provides a Wrapper for Text, all Text has to be processed in the parser contained in the filePath variable
    ''' </summary>
    ''' <remarks>The content is provided by the variable for easy and secure access</remarks>
    Public NotInheritable Class BxRawText

#Region "Securefields "
        Private m_Path As String
        Private m_Text As String
#End Region

#Region "Properties "
        ''' <summary>
        ''' Provides access to the complete file content
        ''' </summary>
        ''' <value>Contains a valid string</value>
        ''' <returns>Contains a valid string</returns>
        Public ReadOnly Property Text() As String
            <DebuggerStepThrough()> Get
                Return m_Text
            End Get
        End Property

        ''' <summary>
        ''' Provides access to the file name and path
        ''' </summary>
        ''' <value>Contains a valid string</value>
        ''' <returns>Contains a valid string</returns>
        Public ReadOnly Property FilePath() As String
            <DebuggerStepThrough()> Get
                Return m_Path
            End Get
        End Property
#End Region


        ''' <summary>
        ''' Checks if the text ends with newline, if not an newline is appended
        ''' </summary>
        Private Sub EndsWithNewLine()
            Dim oSourceLen, oCreLineCount, oLineCount As Integer
            ' After CRLF conversion, only LF counts as a line end. Text ending in a lone CR, and
            ' empty text, both get an LF appended.
            If Not m_Text.EndsWith(vbLf) Then
                oSourceLen = m_Text.Length - 1
                For oCreLineCount = 0 To oSourceLen
                    If m_Text(oCreLineCount) = ControlChars.Lf Then
                        oLineCount += 1
                    End If
                Next

                Dim oLenSinceNewlineCont As Integer = Math.Max(Me.Text.Length - Me.Text.LastIndexOf(ControlChars.Lf), 0)
                ' This guarantees that the last line is terminated like every other line.
                m_Text += vbLf
            End If
        End Sub

        ''' <summary>
        ''' Builds the internal string processing system, provides the important translations
        ''' </summary>
        ''' <param name="filePath">The complete path with filename.</param>
        ''' <param name="content">Filedata read from the file before</param>
        ''' <remarks>Since currenly line and column numbers are used they have to
        ''' refere to the position in this version(st!) of the file. Information how the input
        ''' file was processed by the loader rules will not be retained. Therefore m_oRawText is
        ''' a full copy of the filedata and the original is not modified</remarks>
        Private Sub InitializeRawData(ByVal filePath As String, ByVal content As String, ByVal autoinsertNewline As Boolean)
            ' The file must exist even when its content is passed in.
            If File.Exists(filePath) = False Then Throw New FileNotFoundException("can't find the input file for the compiler", filePath)

            ' m_Text has to be set before the replacement, because the replacement reads it
            ' through Text.
            m_Text = content
            ' CRLF becomes LF, and lone CR characters are kept. "a\r\nb" with length 4 becomes
            ' "a\nb" with length 3, and all offsets, lines and columns refer to the converted
            ' text.
            m_Text = Regex.Replace(Me.Text, "\x0D\x0A", vbLf, RegexOptions.Compiled)

            m_Path = filePath
            ' This must run after the conversion, because the check looks for LF only.
            If autoinsertNewline Then EndsWithNewLine()

        End Sub

        ''' <summary>
        ''' Initializes a new instance of the BxRawText class, it reads the content from the file
        ''' </summary>
        ''' <param name="filePath">The complete path with filename.</param>
        ''' <remarks>This method is called by the compiler manager and not intended to be called by the user</remarks>
        Public Sub New(ByVal filePath As String, ByVal autoInsertNewline As Boolean)
            If filePath Is Nothing Then Throw New ArgumentNullException("filePath")

            ' ReadAllText detects the encoding from a byte order mark and otherwise assumes UTF-8.
            InitializeRawData(filePath, File.ReadAllText(filePath), autoInsertNewline)
        End Sub


        ''' <summary>
        ''' Initializes a new instance of the BxRawText class, it uses the internal methods
        ''' </summary>
        ''' <param name="filePath">The complete path with filename.</param>
        ''' <param name="content">The filecontent as string.</param>
        ''' <remarks>This method is called by the compiler manager and not intended to be called by the user</remarks>
        Public Sub New(ByVal filePath As String, ByVal content As String, ByVal autoInsertNewline As Boolean)
            ' Both arguments are checked before any work, so a failing call leaves no partly built
            ' text.
            If filePath Is Nothing Then Throw New ArgumentNullException("filePath")
            If content Is Nothing Then Throw New ArgumentNullException("content")

            InitializeRawData(filePath, content, autoInsertNewline)
        End Sub

    End Class

End Namespace
