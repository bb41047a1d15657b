Namespace Database
Public Class Common

    Public Shared Function StringValueValidater(ByVal valueString As String) As String

        ' Doubles each single quote, so it's becomes it''s for an SQL literal.
        Return valueString.Replace("'", "''")

    End Function

End Class
End Namespace
