' Compiles the condition of a loop or branch into one conditional or unconditional jump command.
' It reads the condition from fixed token positions: token 2 is the left operand, token 3 the
' operator and token 4 the right operand. JumpIfTrue decides whether the emitted jump fires when
' the written condition holds or when it fails, by swapping which of "==" and "!=" selects the
' equal-jump. A left-hand variable leads to a register-to-register or register-to-constant
' compare-and-jump. Literal true, false and number-versus-number conditions are decided at compile
' time, and anything else is compiled as a pin-level test. On an unsupported form a compiler error
' is set on the dataset and Nothing is returned; otherwise the created command is returned so the
' caller can set its jump target.
Imports Bridalio.Shared

Namespace Hardware
    Public Class BxCsCompareExpression

        Friend Shared Function Compile(ByVal CsDs As BxCodeSnippetDataset, ByVal JumpIfTrue As Boolean) As BxCodesnippetCommand

            ' Cstart is the token index of the left operand, while opOffset and vOffset index the
            ' operator and the right operand; both move one place right when the left operand
            ' carries ++ or --.
            Dim Cstart As Integer = 2

            Dim opOffset As Integer = 3
            Dim vOffset As Integer = 4
            Dim jumpIfEqualOp As String
            Dim jumpIfNotEqualOp As String
            ' Example: with JumpIfTrue False, a written "a == b" matches jumpIfNotEqualOp, so
            ' CMPJNER is emitted and jumps exactly when the written condition is false.
            If (JumpIfTrue) Then
                jumpIfEqualOp = "=="
                jumpIfNotEqualOp = "!="
            Else
                jumpIfEqualOp = "!="
                jumpIfNotEqualOp = "=="
            End If

            Dim JumptCommand As BxCodesnippetCommand
            Dim CompVar As BxCodeVariable
            If (CsDs.VariableExistsInScope(CsDs.Token(2))) Then 'is there left a variable?
                'Ja, linke Seite ist eine Variable.

                'Ist es ein statement?
                'Bei  Anweisung oder if(a!=b)++;
                If (CsDs.VariableExistsInScope(CsDs.Token(Cstart))) Then 'is there left a variable?
                    'Ja, linke Seite ist eine Variable.
                    CompVar = CsDs.GetVariable(CsDs.Token(Cstart))
                Else
                    CsDs.SetCompilerError(BxCsCompilerErrors.UnknownParameter)
                    Return Nothing
                End If
                '               ----------------------------------
                If (((CsDs.Token(opOffset)) = "++") Or ((CsDs.Token(opOffset)) = "--")) Then
                    ' For a form such as "a ++ != 5" the operator sits at token 4 and the value at
                    ' token 5. A MOVR is emitted with CompilerWorkingRegister as first and the
                    ' variable as second register, BxCsALU then compiles the increment or
                    ' decrement, and the comparison reads CompilerWorkingRegister instead of the
                    ' variable.
                    opOffset = 4
                    vOffset = 5

                    'verschiebe c nach a
                    Dim MovrCom As BxCodesnippetCommand
                    MovrCom = CsDs.GetNewSnippetCommand(BxCsCommands.MOVR, BxCsSpecialCommands.NONE)
                    MovrCom.InsertRegister1(CsDs.GetVariable("CompilerWorkingRegister"))
                    MovrCom.InsertRegister2(CompVar)

                    ' führe ALU denn aus - z.B. a++
                    BxCsALU.Compile(CsDs, 3, CompVar)
                    CompVar = CsDs.GetVariable("CompilerWorkingRegister")
                End If

                '               ----------------------------------
                If (CsDs.VariableExistsInScope(CsDs.Token(vOffset))) Then
                    'Ja, auch rechte Seite ist eine Variable
                    Select Case CsDs.Token(opOffset)
                        ' Only the two equality operators are accepted against a variable or a
                        ' constant; relational operators such as "<" end here with
                        ' UnknownOperator.
                        Case jumpIfEqualOp
                            JumptCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CMPJER, BxCsSpecialCommands.NONE)
                        Case jumpIfNotEqualOp
                            JumptCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CMPJNER, BxCsSpecialCommands.NONE)
                        Case Else
                            CsDs.SetCompilerError(BxCsCompilerErrors.UnknownOperator)
                            Return Nothing
                    End Select
                    JumptCommand.InsertRegister1(CompVar)
                    JumptCommand.InsertRegister2(CsDs.GetVariable(CsDs.Token(vOffset)))
                ElseIf (Number.IsValidNumber(CsDs.Token(vOffset))) Then
                    'Ja, auch rechte Seite ist eine Konstante
                    Dim numeric As Integer = Number.ConvertToNumberFromHexOrDec(CsDs.Token(vOffset))

                    Select Case CsDs.Token(opOffset)
                        Case jumpIfEqualOp
                            JumptCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CMPJE, BxCsSpecialCommands.NONE)
                        Case jumpIfNotEqualOp
                            JumptCommand = CsDs.GetNewSnippetCommand(BxCsCommands.CMPJNE, BxCsSpecialCommands.NONE)
                        Case Else
                            CsDs.SetCompilerError(BxCsCompilerErrors.UnknownOperator)
                            Return Nothing
                    End Select

                    JumptCommand.InsertRegister1(CompVar)
                    JumptCommand.Insert32BitDataValue(numeric)
                Else
                    ' Nein
                    CsDs.SetCompilerError(BxCsCompilerErrors.UnknownParameter)
                    Return Nothing
                End If
            Else

                ' Without a left-hand variable, the condition must be literal true or false,
                ' number versus number, or a pin test.
                If CsDs.Token(2) = "true" Then

                    ' In jump-if-true mode "true" becomes an unconditional JUMP; in jump-if-false
                    ' mode it can never jump, so a NONE command takes its place.
                    If JumpIfTrue = True Then

                        JumptCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JUMP, BxCsSpecialCommands.NONE)

                    Else
                        JumptCommand = CsDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE)

                    End If
                ElseIf CsDs.Token(2) = "false" Then

                    If JumpIfTrue = False Then

                        JumptCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JUMP, BxCsSpecialCommands.NONE)
                        ' The jump target is set to the command's own csAddress; a caller may
                        ' still insert another target afterwards.
                        JumptCommand.InsertJumpTarget(JumptCommand.csAddress)
                    Else
                        JumptCommand = CsDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE)

                    End If
                ElseIf Number.IsValidNumber(CsDs.Token(2)) And Number.IsValidNumber(CsDs.Token(4)) Then
                    Dim compareResult As Boolean
                    Select Case CsDs.Token(3)
                        Case "=="
                            compareResult = (Number.ConvertToNumberFromHexOrDec(CsDs.Token(2)) = Number.ConvertToNumberFromHexOrDec(CsDs.Token(4)))
                            Exit Select
                        Case "!="
                            compareResult = Not (Number.ConvertToNumberFromHexOrDec(CsDs.Token(2)) = Number.ConvertToNumberFromHexOrDec(CsDs.Token(4)))
                            Exit Select
                        Case ">"
                            compareResult = Number.ConvertToNumberFromHexOrDec(CsDs.Token(2)) > Number.ConvertToNumberFromHexOrDec(CsDs.Token(4))
                            Exit Select
                        Case ">="
                            compareResult = Number.ConvertToNumberFromHexOrDec(CsDs.Token(2)) >= Number.ConvertToNumberFromHexOrDec(CsDs.Token(4))
                            Exit Select
                        Case "<"
                            compareResult = Number.ConvertToNumberFromHexOrDec(CsDs.Token(2)) < Number.ConvertToNumberFromHexOrDec(CsDs.Token(4))
                            Exit Select
                        Case "<="
                            compareResult = Number.ConvertToNumberFromHexOrDec(CsDs.Token(2)) <= Number.ConvertToNumberFromHexOrDec(CsDs.Token(4))
                            Exit Select
                        Case Else
                            CsDs.SetCompilerError(BxCsCompilerErrors.UnknownOperator)
                            Return Nothing
                    End Select

                    ' A true result gives JUMP in jump-if-true mode and NONE otherwise, marked
                    ' CompareConstantTrue. A false result gives NONE in both modes, marked
                    ' CompareConstantFalse.
                    If compareResult = True Then
                        If JumpIfTrue = True Then
                            JumptCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JUMP, BxCsSpecialCommands.NONE)
                        Else
                            JumptCommand = CsDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE)
                        End If
                        JumptCommand.CompareConstantTrue = True
                    Else
                        JumptCommand = CsDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE)
                        JumptCommand.CompareConstantFalse = True
                    End If

                Else
                    Dim pinOpOffset As Integer
                    Dim pinNumbers As Byte()
                    ' Example: "Pin ( D1 ) == 1" puts the pin name at token 4 and the operator at
                    ' token 6, while "D1 == 1" puts them at tokens 2 and 3; the value always
                    ' follows the operator.
                    If (CsDs.Token(2)) = "Pin" Then 'if Pin then get Pinnumbers, Pin("D1","D2">
                        pinOpOffset = 6
                        pinNumbers = CsDs.GetPinNumbers(CsDs.Token(4))
                    Else
                        pinOpOffset = 3
                        pinNumbers = CsDs.GetPinNumbers(CsDs.Token(2))
                    End If
                    ' In jump-if-true mode, "== 1" and "!= 0" jump on a high pin, and "== 0" and
                    ' "!= 1" on a low one. The swap of the two operators inverts this for jump-if-false mode.
                    If ((CsDs.Token(pinOpOffset)) = jumpIfEqualOp And (CsDs.Token(pinOpOffset + 1)) = "1") Then
                        JumptCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JPHIGH, BxCsSpecialCommands.NONE)
                    ElseIf ((CsDs.Token(pinOpOffset)) = jumpIfEqualOp And (CsDs.Token(pinOpOffset + 1)) = "0") Then
                        JumptCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JPLOW, BxCsSpecialCommands.NONE)
                    ElseIf ((CsDs.Token(pinOpOffset)) = jumpIfNotEqualOp And (CsDs.Token(pinOpOffset + 1)) = "1") Then
                        JumptCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JPLOW, BxCsSpecialCommands.NONE)
                    ElseIf ((CsDs.Token(pinOpOffset)) = jumpIfNotEqualOp And (CsDs.Token(pinOpOffset + 1)) = "0") Then
                        JumptCommand = CsDs.GetNewSnippetCommand(BxCsCommands.JPHIGH, BxCsSpecialCommands.NONE)
                    Else
                        ' Values other than "0" and "1", or operators other than == and !=, end
                        ' with UnknownParameter before the pin list is looked at.
                        CsDs.SetCompilerError(BxCsCompilerErrors.UnknownParameter)
                        Return Nothing
                    End If

                    ' Nothing means the name did not resolve to a pin. An upper bound above 0
                    ' means the name resolved to several pins, while InsertPinNumber takes only
                    ' one pin number.
                    If (pinNumbers Is Nothing) Then
                        CsDs.SetCompilerError(BxCsCompilerErrors.UnknownParameter)
                        Return Nothing
                    ElseIf pinNumbers.GetUpperBound(0) > 0 Then     ' abfrage auf mehr als 1 pin nicht angepasst, daher gleichnamige pins behandeln
                        CsDs.SetCompilerError(BxCsCompilerErrors.ComparingMultipleUsedPinNamesNotAllowed)
                        Return Nothing
                    Else
                        JumptCommand.InsertPinNumber(pinNumbers(0))
                    End If

                End If
            End If


            Return JumptCommand
        End Function

    End Class
End Namespace
