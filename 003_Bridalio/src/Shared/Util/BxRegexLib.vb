' Validates an e-mail address with one regular expression requiring alphanumeric ends and a domain
' ending in letters.
Imports System.Text.RegularExpressions

Namespace [Shared].Util
Public Class BxRegexLib


    Public Shared Function CheckEmailAddress(ByVal email As String) As Boolean

        Return Regex.IsMatch(email, "^[a-zA-Z0-9]([\w\.-]*[a-zA-Z0-9])?@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$")

    End Function
End Class
End Namespace
