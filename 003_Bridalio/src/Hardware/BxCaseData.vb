' Pairs a start address with a value as two integer fields.
Namespace Hardware
Friend Class BxCaseData

    Friend CaseStartAddress As Integer
    Friend CaseValue As Integer

End Class
End Namespace
