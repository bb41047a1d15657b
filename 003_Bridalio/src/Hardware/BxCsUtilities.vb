Imports Bridalio.Hardware
Namespace Hardware
Public Class BxCsUtilities

    'Determines the type of the operand
    Public Shared Function GetOperandType(ByVal CsDs As BxCodeSnippetDataset, ByVal Operand As String) As BxCsOperandType
        ' Checks run in a fixed order and the first match wins. A name in scope as a variable is
        ' never read as a number, function, constant or pin connect. A string valid as both
        ' frequency and wait time is reported as Frequency.
        If Operand Is Nothing Then Return BxCsOperandType.Unknown

        ' Is the operand a variable?
        If CsDs.VariableExistsInScope(Operand) Then
            Return BxCsOperandType.Variable
        End If

        ' Is the operand a valid number?
        If Bridalio.Shared.Number.IsValidNumber(Operand) Then
            Return BxCsOperandType.Number
        End If

        ' Is the operand a function?
        If CsDs.CsFunctions.ContainsKey(Operand) Then
            Return BxCsOperandType.Function
        End If

        ' Is the operand a global constant?
        If CsDs.CsGlobalConstants.ContainsKey(Operand) Then
            ' Global constants are reported as Number, so callers cannot tell them apart from
            ' literals.
            Return BxCsOperandType.Number
        End If

        ' Is the operand a pinconnect?
        If CsDs.CsPinConnects.ContainsKey(Operand) Then
            Return BxCsOperandType.PinConnect
        End If

        ' Is the operand a valid frequency?
        If Bridalio.Shared.Number.ConvertFrequencyToPeriodTimeInToNanoseconds(Operand) >= 0 Then
            Return BxCsOperandType.Frequency
        End If

        ' Is the operand a valid wait time?
        If Bridalio.Shared.Number.ConvertWaitStringToNanoseconds(Operand) >= 0 Then
            Return BxCsOperandType.Time
        End If

        ' else
        Return BxCsOperandType.Unknown
    End Function

    ' Determines the value of the given operand
    ' NOTE: GetOperandType() should be called before calling GetOperandValue(), otherwise returned values might be wrong!
    Public Shared Function GetOperandValue(ByVal CsDs As BxCodeSnippetDataset, ByVal Operand As String) As Long
        Dim tmpNumber, tmpNanoseconds, tmpValue As Long

        ' Variable, Function and PinConnect operands match no case below and return 0.
        Select Case GetOperandType(CsDs, Operand)
            Case BxCsOperandType.Number
                ' A global constant is reported as Number too; its value is the constant's own.
                If CsDs.CsGlobalConstants.ContainsKey(Operand) Then Return CsDs.CsGlobalConstants(Operand)
                tmpNumber = Bridalio.Shared.Number.ConvertToNumberFromHexOrDec(Operand)
                ' Values must fit in 32 unsigned bits. A -1 from the conversion is treated as a
                ' failed parse and is also reported as overflow.
                If tmpNumber > &HFFFFFFFFL Or tmpNumber = -1 Then
                    CsDs.SetCompilerError(BxCsCompilerErrors.ValueOverflow)
                    tmpValue = 0
                Else
                    tmpValue = Bridalio.Shared.Number.ConvertToNumberFromHexOrDec(Operand)
                End If

            Case BxCsOperandType.Frequency
                tmpNanoseconds = Bridalio.Shared.Number.ConvertFrequencyToPeriodTimeInToNanoseconds(Operand)
                ' The nanosecond value is divided by 12.4 and rounded up, e.g. 100 ns gives
                ' Ceiling(8.06) = 9. The result must fit in 32 unsigned bits.
                If CLng(Math.Ceiling(tmpNanoseconds / 12.4)) > &HFFFFFFFFL Then
                    CsDs.SetCompilerError(BxCsCompilerErrors.ValueOverflow)
                    tmpValue = 0
                Else
                    tmpValue = CLng(Math.Ceiling(tmpNanoseconds / 12.4))
                End If

            Case BxCsOperandType.Time
                tmpNanoseconds = Bridalio.Shared.Number.ConvertWaitStringToNanoseconds(Operand)
                If CLng(Math.Ceiling(tmpNanoseconds / 12.4)) > &HFFFFFFFFL Then
                    CsDs.SetCompilerError(BxCsCompilerErrors.ValueOverflow)
                    tmpValue = 0
                Else
                    tmpValue = CLng(Math.Ceiling(tmpNanoseconds / 12.4))
                End If

            Case BxCsOperandType.Unknown
                ' An error should have already been set, so set an invalid value
                tmpValue = -1
        End Select

        Return tmpValue
    End Function

End Class
End Namespace
