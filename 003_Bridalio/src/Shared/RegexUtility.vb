Imports System.Text.RegularExpressions

Namespace [Shared]
    ''' <summary>
    ''' Helpers for regular expressions.
    ''' </summary>
    Public Class RegexUtility
        ''' <summary>
        ''' Turns a wildcard pattern (* any text, ? one character) into a regular expression.
        ''' </summary>
        Public Shared Function WildcardPatternToRegexPattern(ByVal pattern As String) As String
            Return Regex.Escape(pattern).Replace("\*", ".*").Replace("\?", ".")
        End Function
    End Class
End Namespace
