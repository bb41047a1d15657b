' Locates and opens demonstration videos for two software products, and defines two exception
' types. GetVideoPath derives a VideoInfo holding several values: a local HTML page path under a
' lower-cased per-product share directory with a German or English subfolder, an online fallback
' address, and whether the local page exists. ShowVideo opens the local page when it is present
' and otherwise the online one, through gnome-open. AskForVideoPresentation goes straight to
' ShowVideo when the local page exists; otherwise it first asks the user with a Yes/No box.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Text
Imports System.Globalization
Imports Bridalio.Shared.BxTypes

Namespace [Shared]
Public Class Multimedia

    Public Class Exceptions
        Public Class CantFindFile
            Inherits Exception

            Private mFileName As String

            Public Sub New(ByVal FileName As String)
                Me.mFileName = FileName
            End Sub

            Public ReadOnly Property FileName() As String
                Get
                    Return Me.mFileName
                End Get
            End Property
        End Class

        Public Class CantFindBrowser
            Inherits Exception

            Public Sub New()
            End Sub
        End Class
    End Class

    Public Class Video
        ''' <summary>"Finds the application associated with a given document."</summary>
        Public Declare Ansi Function FindExecutable Lib "shell32.dll" Alias "FindExecutableA" (ByVal lpFile As String, _
            ByVal lpDirectory As String, ByVal lpResult As StringBuilder) As Long

        Public Function GetVideoPath(ByVal Software As BxSoftwareProduct, ByVal Language As CultureInfo) As VideoInfo
            Dim result As VideoInfo
            result = New VideoInfo()
            result.Software = Software
            result.Language = Language

            ' Products other than these two leave Name unset and SizeMByte at 0. The language
            ' suffix is still appended, so Name becomes just "d" or "e".
            Select Case Software
                Case BxSoftwareProduct.ProgExpress
                    result.Name = "pe"
                    result.SizeMByte = 5

                Case BxSoftwareProduct.ProgStudio
                    result.Name = "ps"
                    result.SizeMByte = 15
            End Select

            Dim videoPath As String = String.Format("/usr/share/{0}/videos", My.Application.Info.ProductName).ToLower

            ' This is a substring test on the culture name: any culture whose name contains "de",
            ' such as "de-AT", takes the German branch, and every other culture takes English.
            ' Example: ProgStudio with "de-DE" yields Name "psd" and the file psd.html in the de
            ' subfolder.
            If Language.ToString().Contains("de") Then
                result.Name += "d"
                videoPath = Path.Combine(videoPath, "de")
            Else
                result.Name += "e"
                videoPath = Path.Combine(videoPath, "en")
            End If

            result.Path = videoPath

            result.VideoFilePath = Path.Combine(result.Path, result.Name & ".html")

            ' The fallback address depends only on ProgExpress versus everything else, so any
            ' other product gets the ProgStudio pages.
            If Software = BxSoftwareProduct.ProgExpress Then
                If Language.ToString().Contains("de") Then
                    result.VideoOnlineForwarder = "http://media.example/flash/ped/ped.html"
                Else
                    result.VideoOnlineForwarder = "http://media.example/flash/pee/pee.html"
                End If
            Else
                If Language.ToString().Contains("de") Then
                    result.VideoOnlineForwarder = "http://media.example/flash/psd/psd.html"
                Else
                    result.VideoOnlineForwarder = "http://media.example/flash/pse/pse.html"
                End If
            End If

            Dim fi As New FileInfo(result.VideoFilePath)
            result.VideoFileExists = fi.Exists

            Return result
        End Function

        Private Sub ShowPresentationInOSBrowser(ByVal aUrl As String)
            ' The address is wrapped in quotes so that a path containing spaces reaches gnome-open
            ' as one argument. If gnome-open cannot be started, Process.Start throws.
            Process.Start("gnome-open", """" & aUrl & """")
        End Sub

        Public Sub ShowVideo(ByVal Software As BxSoftwareProduct, ByVal Language As CultureInfo)
            Dim info As VideoInfo = GetVideoPath(Software, Language)
            ' Existence is checked again at call time instead of reusing VideoFileExists, so the
            ' choice reflects the file system at the moment of showing.
            If IO.File.Exists(info.VideoFilePath) Then
                ShowPresentationInOSBrowser(info.VideoFilePath)
            Else
                ShowPresentationInOSBrowser(info.VideoOnlineForwarder)
            End If
        End Sub

        Public Sub AskForVideoPresentation(ByVal Software As BxSoftwareProduct, ByVal Language As CultureInfo, ByVal AskVideo As String, ByVal AskVideoOnline As String)
            Dim answer As MsgBoxResult
            If GetVideoPath(Software, Language).VideoFileExists Then
                answer = MsgBoxResult.Yes
            Else
                answer = MsgBox(AskVideoOnline, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Application.Info.ProductName)
            End If

            If answer = MsgBoxResult.Yes Then
                ShowVideo(Software, Language)
            End If
        End Sub
    End Class

    Public Structure VideoInfo
        Public Name As String
        Public Software As BxSoftwareProduct
        Public Language As CultureInfo

        Public Path As String

        Public VideoFilePath As String
        Public VideoFileExists As Boolean
        Public VideoOnlineForwarder As String

        Public SizeMByte As Integer
    End Structure

End Class
End Namespace
