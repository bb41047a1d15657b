Option Explicit On

Imports Bridalio
Imports System.IO
Imports System.Collections.ObjectModel


Namespace Global.BXIOTest

    ''' <summary>
    ''' Diese collection wird gebraucht um Biros zu finden. Davon profitieren das Projekt BIOSHALTest, Biros und Profibus90.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BxSearchDirectories
        Inherits Collection(Of String)


        ''' <summary>
        ''' Suche: Im AppDir mit dem geforderten Sub + AppDir!
        ''' </summary>
        ''' <param name="filename"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetAbsolutPath(ByVal filename As String) As String
            If filename Is Nothing Then Throw New ArgumentNullException("filename")
            Dim fullPathFilename As String = ""

            Dim position As Integer
            Dim found As Boolean
            While Not found AndAlso position < Me.Count
                fullPathFilename = Path.Combine(Me.Item(position), filename)
                If File.Exists(fullPathFilename) Then found = True
                position += 1
            End While

            If Not found Then
                Throw New FileNotFoundException(String.Format("Internal Error: Can't find file {0}", filename))
            End If

            Return fullPathFilename
        End Function

    End Class

End Namespace
