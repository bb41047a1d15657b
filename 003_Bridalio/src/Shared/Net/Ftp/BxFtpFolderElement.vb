Imports System.Text.RegularExpressions

Namespace [Shared].Net.Ftp
	''' <summary>
	''' One entry parsed from a Unix-style LIST line. Entries sort by Name.
	''' </summary>
	Public Class BxFtpFolderElement
		Implements IComparable(Of BxFtpFolderElement)

        Private myUrl As Uri
        Public ReadOnly Property Url As Uri
            Get
                Return myUrl
            End Get
        End Property

        Private myName As String
        Public ReadOnly Property Name As String
            Get
                Return myName
            End Get
        End Property

        Private myChangeDate As String
        Public ReadOnly Property ChangeDate As String
            Get
                Return myChangeDate
            End Get
        End Property

        Private myPermissions As String
        Public ReadOnly Property Permission As String
            Get
                Return myPermissions
            End Get
        End Property

        Private mySize As String
        Public ReadOnly Property Size As String
            Get
                Return mySize
            End Get
        End Property


        ''' <summary>
        ''' returns true if this is an 'folder' object
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property IsFolder As Boolean
            Get
                Return Permission.StartsWith("d")
            End Get
        End Property

        ''' <summary>
        ''' will return the ftp-uri of this entry, if it is a folder, it will end with a '/' anything else will have no '/' at the end
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property FtpUri As String
            Get
                Dim result = Url.AbsoluteUri
                If Not IsFolder Then
                    result = result.TrimEnd("/"c)
                End If
                Return result
            End Get
        End Property


        Public Sub New(ByVal url As String, ByVal rawLine As String)
            'the rawLine looks something like '-rw------- 1 owner group 40191158 Dec 16  2010 archive.zip'
            myUrl = New Uri(url)
            ' Owner and group may be letters, digits, dashes or underscores. The name group takes the rest of the
            ' line, spaces included.
            Dim DIR_REGEXP = "(?<permission>[dlrwxst-]{10})\s+\d+\s+(?<owner>[a-z0-9_-]+)\s+(?<group>[a-z0-9_-]+)\s+" +
                "(?<size>\d+)\s+(?<date>(jan|feb|mar|apr|may|jun|jul|aug|oct|sep|nov|dec)\s+\d+\s+(\d+:\d+|\d{4}))\s(?<name>.*)"

            Dim Match = Regex.Match(rawLine, DIR_REGEXP, RegexOptions.IgnoreCase)

            ' A line that does not match leaves Permission, Name, Size and ChangeDate as Nothing.
            If Match.Success Then
                myPermissions = Match.Groups("permission").Value
                myChangeDate = Match.Groups("date").Value
                If Permission.StartsWith("d") Then
                    mySize = ""
                Else

                    ' Folders get an empty Size. For files the size is formatted with the current
                    ' culture's grouping, e.g. 40191158 becomes "40,191,158" in en-US.
                    Dim size = Long.Parse(Match.Groups("size").Value)
                    mySize = String.Format("{0:n0}", size)
                End If
                myName = Match.Groups("name").Value
            End If
            ' A "/" is always appended, so folder URIs end with it. FtpUri trims it again for
            ' files.
            myUrl = New Uri(myUrl.AbsoluteUri & Uri.EscapeDataString(If(Name, "")) & "/")
        End Sub

        Public Function CompareTo(other As BxFtpFolderElement) As Integer Implements IComparable(Of BxFtpFolderElement).CompareTo
            Return String.Compare(Name, other.Name)
        End Function
    End Class
End Namespace
