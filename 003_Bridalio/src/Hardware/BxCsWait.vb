' Compiles a wait statement into one WAIT command carrying a 32-bit count, or into a NONE command
' when the total time is zero or less. Token 1 must be a time or frequency operand according to
' BxCsUtilities.GetOperandType. That operand is then converted with
' ConvertWaitStringToNanoseconds. An optional second wait string after a + or - token is added to
' or subtracted from the first. The tick count is derived from the nanosecond total. TokenConsumed
' is set to the index of the closing semicolon. Every error path sets a compiler error and returns
' before TokenCompiled is set.
Imports System
Imports Bridalio.Hardware

Namespace Hardware
Public Class BxCsWait

    Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)
        Dim tmpWaittime As Long = 0
        Dim Nextindex As Integer
        Dim tmpSecondWaittime As Long

        Dim tmpOperand As String = CsDs.Token(1)
        Select Case BxCsUtilities.GetOperandType(CsDs, tmpOperand)
            Case BxCsOperandType.Time, BxCsOperandType.Frequency
                tmpWaittime = Bridalio.Shared.Number.ConvertWaitStringToNanoseconds(tmpOperand)
                ' A result of -1 means the operand string could not be converted to nanoseconds.
                If tmpWaittime = -1 Then
                    CsDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue)
                    Exit Sub
                End If

                ' Token 2 selects the form: ";" ends a single wait, while "+" or "-" introduces a
                ' second wait string at token 3.
                Select Case CsDs.Token(2)
                    'Simple nanoseconds program
                    'wait( 100 );
                    '(100*100)/1240 = 8.06; --> jede angefangene wartezeit von 100ns ergibt somit 8.06 exakt bis auf 1ns.
                    Case ";"
                        ' The semicolon sits at index 2, so that becomes the consumed count.
                        Nextindex = 2

                        'Complex nanoseconds program
                        'wait( 100ns + 100ns );
                    Case "+"
                        tmpSecondWaittime = Bridalio.Shared.Number.ConvertWaitStringToNanoseconds(CsDs.Token(3))
                        If tmpSecondWaittime = -1 Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue)
                            Exit Sub
                        End If
                        ' For example, 100ns + 100ns gives 200 ns.
                        tmpWaittime += tmpSecondWaittime ' sind 100ns + 100ns also 200ns

                        If CsDs.Token(4) <> ";" Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
                            Exit Sub
                        End If
                        ' With an operator and a second operand, the semicolon sits at index 4.
                        Nextindex = 4

                    Case "-"
                        tmpSecondWaittime = Bridalio.Shared.Number.ConvertWaitStringToNanoseconds(CsDs.Token(3))
                        If tmpSecondWaittime = -1 Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue)
                            Exit Sub
                        End If
                        ' The difference can reach zero or go negative, for example 100ns - 200ns,
                        ' which leads to the NONE branch below.
                        tmpWaittime -= tmpSecondWaittime

                        If CsDs.Token(4) <> ";" Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
                            Exit Sub
                        End If
                        Nextindex = 4

                    Case Else
                        CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                        Exit Sub
                End Select

                ' Only a positive total emits WAIT; zero or a negative total emits a placeholder
                ' NONE command instead.
                If tmpWaittime > 0 Then
                    ' Subtracts 10 ns, then scales by 8.06 ticks per 100 ns, rounds up and applies
                    ' a floor of 2. For example, 200 ns gives 190, and 190 * 8.06 / 100 = 15.314,
                    ' which rounds up to 16. A 12 ns wait gives 2.
                    tmpWaittime -= 10


                    ' Restrict waittime to the lowest possible value
                    Dim WaitTime As Long = Math.Max(2, CLng(Math.Ceiling(tmpWaittime * 8.06 / 100.0)))
                    ' Counts above the 32-bit unsigned maximum are rejected here, since the CUInt
                    ' conversion below would throw on them.
                    If WaitTime > &HFFFFFFFFL Then
                        CsDs.SetCompilerError(BxCsCompilerErrors.ValueOverflow)
                        Exit Sub
                    End If

                    ' Waittime compiled
                    CsDs.GetNewSnippetCommand(BxCsCommands.WAIT, BxCsSpecialCommands.NONE).Insert32BitDataValue(CUInt(WaitTime))
                Else
                    ' Empty WHILE loop, LOOP or something similar; must generate something like a no operation command.
                    CsDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE) ' just collaps this command
                End If

            ' Variables, plain numbers, functions, pin connects and unknown operands are all
            ' rejected here.
            Case Else
                'Error wrong parameter. Only waittimes or frequencies are allowed.
                CsDs.SetCompilerError(BxCsCompilerErrors.WrongParameterValue)
                Exit Sub
        End Select

        ' Commands compiled
        CsDs.TokenCompiled = True
        ' Nextindex is reached only after one of the valid forms has set it.
        CsDs.TokenConsumed = Nextindex

    End Sub

End Class
End Namespace
