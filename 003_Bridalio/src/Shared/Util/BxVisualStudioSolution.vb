Imports System.IO
Imports System.Text.RegularExpressions

Namespace [Shared].Util
Public Class BxVisualStudioSolution

    ''' <summary>
    ''' Returns an empty array when the file or the SolutionConfigurationPlatforms section is
    ''' missing.
    ''' </summary>
    Public Shared Function ReadConfigurations(slnPath As String) As String()

        Dim result As New List(Of String)

        If Not File.Exists(slnPath) Then
            Return result.ToArray
        End If

        ' The whole file is read into one string, so the regex can span lines across the section.
        Dim s As String = File.ReadAllText(slnPath)
        ' The lazy capture stops at the first EndGlobalSection, so only the configuration
        ' platforms section is taken and later sections are excluded.
        Dim match As Match = Regex.Match(s, "GlobalSection\(SolutionConfigurationPlatforms\)\s=\spreSolution(?<configs>[\w\W]*?)EndGlobalSection")

        If Not match.Success Then
            Return result.ToArray
        End If

        Dim configs As String = match.Groups("configs").Value.Trim
        Dim lines As String() = Split(configs, vbCrLf)

        'Release|x64 = Release|x64
        Dim matches As MatchCollection = Regex.Matches(configs, "^\s*(?<name>[^|]+)", RegexOptions.Multiline)

        ' Each name is the text before the first pipe, so Release|x64 and Release|Win32 both yield
        ' Release, and Contains keeps it once in first-seen order.
        For Each m As Match In matches
            If Not result.Contains(m.Groups.Item("name").Value) Then
                result.Add(m.Groups.Item("name").Value)
            End If
        Next

        Return result.ToArray

    End Function

End Class
End Namespace
