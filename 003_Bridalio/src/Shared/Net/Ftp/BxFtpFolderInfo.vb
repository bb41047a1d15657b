' Turns the raw text of an FTP LIST reply into parsed entries, kept as directories and as
' everything else. The constructor sets the base URI first, then Parse splits the reply into
' lines, builds a BxFtpFolderElement from each and sorts both lists by name through the element's
' CompareTo.
Imports System.Collections.ObjectModel
Imports System.IO

Namespace [Shared].Net.Ftp
	Public Class BxFtpFolderInfo

        Private myUrl As Uri
        Public ReadOnly Property Uri As Uri
            Get
                Return myUrl
            End Get
        End Property

        Private myDirs As List(Of BxFtpFolderElement)
        Public ReadOnly Property Directories As ReadOnlyCollection(Of BxFtpFolderElement)
            Get
                ' Each call wraps the live list in a new read-only view; the lists change only
                ' while the constructor runs.
                Return New ReadOnlyCollection(Of BxFtpFolderElement)(myDirs)
            End Get
        End Property

        Private myFiles As List(Of BxFtpFolderElement)
        Public ReadOnly Property Files As ReadOnlyCollection(Of BxFtpFolderElement)
            Get
                Return New ReadOnlyCollection(Of BxFtpFolderElement)(myFiles)
            End Get
        End Property

        Public Sub New(ByVal url As String, ByVal rawData As String)
            myDirs = New List(Of BxFtpFolderElement)
            myFiles = New List(Of BxFtpFolderElement)
            myUrl = New Uri(url)
            Parse(rawData)
        End Sub

        Private Sub Parse(ByVal rawData As String)
            Using reader = New StringReader(rawData)
                Dim line As String
                Do
                    line = reader.ReadLine
                    If line IsNot Nothing Then
                        If line.StartsWith("d") Then
                            myDirs.Add(New BxFtpFolderElement(Uri.AbsoluteUri, line))
                        Else
                            myFiles.Add(New BxFtpFolderElement(Uri.AbsoluteUri, line))
                        End If
                    End If
                Loop While line IsNot Nothing
            End Using

            myDirs.Sort()
            myFiles.Sort()
        End Sub

    End Class
End Namespace
