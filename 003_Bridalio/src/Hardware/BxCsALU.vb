' Translates one operator-and-operand step of an assignment into snippet commands that act on a
' target variable's register, then calls itself for the rest of the expression. Compile reads an
' optional "~" or "-" prefix and classifies the operand. It folds a run of following numeric
' literals into one constant and then picks an immediate or register form of the command for the
' operator. For a function operand it first emits the call through BxCsCall.Compile and then reads
' the result from the "CompilerWorkingRegister" variable. Every recursive step applies its
' operator to the same target, so "A = B + 3;" becomes a register move followed by an immediate
' add on A.
Imports System.Math

Namespace Hardware
Public Class BxCsALU

    ''' <summary>
    ''' Returns the index of the terminating ";" or ")" in CsDs's token array. The code keeps the
    ''' operand at TokenPosition + 1 and the next operator at TokenPosition + 2. On an error it
    ''' calls CsDs.SetCompilerError, and the result stays at its default of zero.
    ''' </summary>
    Friend Shared Function Compile(ByVal CsDs As BxCodeSnippetDataset, ByVal TokenPosition As Integer, ByVal TargetVariable As BxCodeVariable) As Integer
        Dim WorkingCommand As BxCodesnippetCommand = Nothing, WorkingVariable As BxCodeVariable = Nothing
        ' This is read before the prefix checks move TokenPosition, so Token keeps the operator
        ' even when TokenPosition later points at a prefix.
        Dim Token As String = CsDs.Token(TokenPosition)   ' The token at the starting position is the allocation operator

        If TargetVariable Is Nothing = True Then ' No target variable given normally not called
            CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
        Else
            ' InvertedValueUsed records that "~" was actually applied to a constant; if it stays
            ' False, the prefix is rejected at the end.
            Dim UseInvertedValue As Boolean, UseNegativeValue As Boolean
            Dim SourceIsTarget As Boolean, InvertedValueUsed As Boolean
            'Check if there is a inverter or a negative sign
            If CsDs.Token(TokenPosition + 1) = "~" Then
                ' Advancing by one keeps the operand at TokenPosition + 1. The prefixes are only
                ' recognised in the order "~" then "-", so "~-5" takes both but "-~5" does not.
                UseInvertedValue = True
                TokenPosition += 1
            End If
            If CsDs.Token(TokenPosition + 1) = "-" Then
                UseNegativeValue = True
                TokenPosition += 1
            End If

            'Check for increment and decrement operator
            Dim ExternalValue As Int64
            ' For "++" and "--" the operand is implicitly the number 1, and no operand token is
            ' read.
            Dim OperandType As BxCsOperandType
            Select Case Token
                Case "++" ' Increment
                    WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.ADD, BxCsSpecialCommands.NONE)
                    OperandType = BxCsOperandType.Number
                    ExternalValue = 1
                Case "--" ' Decrement
                    WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.SUBB, BxCsSpecialCommands.NONE)
                    OperandType = BxCsOperandType.Number
                    ExternalValue = 1
                Case Else
                    ' For every other operator, the token after the operator and any prefixes is
                    ' classified as the operand.
                    OperandType = BxCsUtilities.GetOperandType(CsDs, CsDs.Token(TokenPosition + 1))
                    Select Case OperandType
                        ' Get the Operand of this calculation. if it's a variable the command is calculated in the variables register itself
                        Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                            ExternalValue = BxCsUtilities.GetOperandValue(CsDs, CsDs.Token(TokenPosition + 1))
                            ' Constants larger than UInt32.MaxValue (4294967295) stop compilation
                            ' with ValueOverflow, which matches the 32-bit data value inserted
                            ' later.
                            If ExternalValue > UInt32.MaxValue Then
                                CsDs.SetCompilerError(BxCsCompilerErrors.ValueOverflow)
                                Exit Function
                            End If
                        Case BxCsOperandType.Variable
                            ' A variable operand becomes the second register of the emitted
                            ' command.
                            WorkingVariable = CsDs.GetVariable(CsDs.Token(TokenPosition + 1))
                        Case BxCsOperandType.Function
                            'First compile this function
                            WorkingVariable = CsDs.GetVariable("CompilerWorkingRegister")
                        Case Else
                            CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                            Exit Function

                    End Select
                    Dim PositionBehindCall As Integer
                    If OperandType = BxCsOperandType.Function Then
                        ' BxCsCall.Compile returns the index of the token behind the call, and
                        ' subtracting 2 restores the layout with the next operator at
                        ' TokenPosition + 2. In "A = f ( ) ;" with "=" at 1, f is at 2 and the
                        ' call returns 5. TokenPosition then becomes 3, so TokenPosition + 2 is
                        ' the ";".
                        PositionBehindCall = BxCsCall.Compile(CsDs, TokenPosition + 1, True)
                        If CsDs.CompilerError <> 0 Then 'Leave function if an error occurred
                            Exit Function
                        Else
                            'Skip all tokens which are consumed by the new function call
                            TokenPosition = PositionBehindCall - 2
                        End If
                    End If
            End Select

            ' Negation is only folded into constants. A "-" prefix in front of a variable or
            ' function call has no register form and is a SyntaxError.
            If UseNegativeValue = True Then ' negative value to spend; simply change the sign
                If OperandType = BxCsOperandType.Variable OrElse OperandType = BxCsOperandType.Function Then
                    CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                    Exit Function
                End If
                ExternalValue = -ExternalValue
                UseNegativeValue = False
            End If

            'Combine following constant operands directly into the value
            Dim AllocationFound As Boolean
            Dim Allocation As String
            Dim OperandValue As Int64
            ' Folding only runs for plain Number operands; Time and Frequency constants are
            ' emitted as read. Each pass consumes one operator and one literal and stops at the
            ' first pair that cannot be folded.
            Do
                AllocationFound = False
                Select Case OperandType
                    Case BxCsOperandType.Number
                        ' Only these operators are considered for folding. Of them, "&", "|", "&="
                        ' and "|=" match no case in the inner Select below, so they end the loop.
                        Allocation = CsDs.Token(TokenPosition + 2)
                        Select Case Allocation
                            Case "+", "-", "&", "|", "&=", "|=", "*", "/", ">>", "<<"
                                'Verify if next value is also a number and combine them
                                If BxCsUtilities.GetOperandType(CsDs, CsDs.Token(TokenPosition + 3)) = BxCsOperandType.Number Then
                                    ' This is the literal after the operator. If that token is not
                                    ' a Number, the loop ends and the operator is handled by the
                                    ' recursive call further down.
                                    OperandValue = BxCsUtilities.GetOperandValue(CsDs, CsDs.Token(TokenPosition + 3))
                                    Select Case CsDs.Token(TokenPosition + 2)
                                        Case "+"
                                            Select Case Token
                                                Case "=", "+", "&", "|", "&=", "|=" ' A+=3-2  'A=3+2
                                                    ExternalValue += OperandValue
                                                    AllocationFound = True
                                                ' When the current operator is "-", the constant is
                                                ' subtracted as a whole. In "A = B - 3 + 2" the
                                                ' recursive step for "-" folds 3 and 2 into 1 and
                                                ' emits SUBB A, 1.
                                                Case "-" ' A-=3+2
                                                    ExternalValue -= OperandValue
                                                    AllocationFound = True
                                                Case Else
                                                    ' no combination found: too complicate
                                            End Select
                                        Case "-"
                                            Select Case Token
                                                Case "=", "+", "&=", "|=" ' A+=3-2
                                                    ExternalValue -= OperandValue
                                                    AllocationFound = True
                                                ' Likewise, "A = B - 3 - 2" folds 3 + 2 into 5 for a
                                                ' single SUBB.
                                                Case "-"
                                                    ExternalValue += OperandValue
                                                    AllocationFound = True
                                            End Select
                                        Case "/"
                                            ' Division truncates: 7 / 2 folds to 3. A zero divisor
                                            ' is reported as a value overflow.
                                            If OperandValue = 0 Then
                                                CsDs.SetCompilerError(BxCsCompilerErrors.ValueOverflow)
                                                Exit Function
                                            End If
                                            ExternalValue = ExternalValue \ OperandValue
                                            AllocationFound = True
                                        Case "*"
                                            ' "*", ">>" and "<<" fold whatever the current
                                            ' operator is, strictly left to right. "A = B + 3 * 2"
                                            ' emits ADD A, 6, and "A = 2 + 3 * 4" folds to 20.
                                            ExternalValue *= OperandValue
                                            AllocationFound = True
                                        Case ">>"
                                            ' The shift count is the folded literal, so "8 >> 2"
                                            ' folds to 2.
                                            ExternalValue >>= OperandValue
                                            AllocationFound = True
                                        Case "<<"
                                            ExternalValue <<= OperandValue
                                            AllocationFound = True
                                    End Select
                                End If
                        End Select
                    Case Else
                End Select

                ' Skipping the operator and the literal keeps TokenPosition + 2 pointing at the
                ' next unprocessed operator.
                If AllocationFound = True Then
                    TokenPosition += 2
                End If
            Loop Until AllocationFound = False

            'Calculation was possible. Otherwise use ALU for complicated calculations
            Select Case Token
                ' Plain assignment is also reached with "return" and "Store" as the operator. It
                ' writes the operand into the target with MOVD for constants or MOVR for
                ' registers.
                Case "=", "return", "Store"
                    ' simple assign
                    Select Case OperandType
                        Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                            WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.MOVD, BxCsSpecialCommands.NONE)
                        Case BxCsOperandType.Variable, BxCsOperandType.Function
                            ' Check if source and destination are the same. This command wouldn't be necessary
                            If WorkingVariable Is TargetVariable = True Then
                                SourceIsTarget = True
                            Else
                                WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.MOVR, BxCsSpecialCommands.NONE)
                            End If
                    End Select
                ' Each operator pair maps to an immediate command for constant operands and to a
                ' register ("R") command for variable or function operands.
                Case "+", "+="
                    Select Case OperandType
                        Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                            WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.ADD, BxCsSpecialCommands.NONE)
                        Case BxCsOperandType.Variable, BxCsOperandType.Function
                            WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.ADDR, BxCsSpecialCommands.NONE)
                    End Select
                Case "-", "-="
                    Select Case OperandType
                        Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                            WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.SUBB, BxCsSpecialCommands.NONE)
                        Case BxCsOperandType.Variable, BxCsOperandType.Function
                            WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.SUBBR, BxCsSpecialCommands.NONE)
                    End Select
                Case "&", "&="
                    Select Case OperandType
                        Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                            WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.ANL, BxCsSpecialCommands.NONE)
                        Case BxCsOperandType.Variable, BxCsOperandType.Function
                            WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.ANLR, BxCsSpecialCommands.NONE)
                    End Select
                Case "|", "|="
                    Select Case OperandType
                        Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                            WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.ORL, BxCsSpecialCommands.NONE)
                        Case BxCsOperandType.Variable, BxCsOperandType.Function
                            WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.ORLR, BxCsSpecialCommands.NONE)
                    End Select
                Case "^", "^="
                    Select Case OperandType
                        Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                            WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.XRL, BxCsSpecialCommands.NONE)
                        Case BxCsOperandType.Variable, BxCsOperandType.Function
                            WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.XRLR, BxCsSpecialCommands.NONE)
                    End Select
                Case "<<", "<<="
                    Select Case OperandType
                        Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                            ' Shifts use SL and SR for both operand kinds; the difference lies
                            ' only in what is inserted as the second operand below.
                            WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.SL, BxCsSpecialCommands.NONE)
                        Case BxCsOperandType.Variable, BxCsOperandType.Function
                            WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.SL, BxCsSpecialCommands.NONE)
                    End Select
                Case ">>", ">>="
                    Select Case OperandType
                        Case BxCsOperandType.Number, BxCsOperandType.Time, BxCsOperandType.Frequency
                            WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.SR, BxCsSpecialCommands.NONE)
                        Case BxCsOperandType.Variable, BxCsOperandType.Function
                            WorkingCommand = CsDs.GetNewSnippetCommand(BxCsCommands.SR, BxCsSpecialCommands.NONE)
                    End Select
            End Select

            'Insert elements into the command
            If OperandType = BxCsOperandType.Unknown Then
                CsDs.SetCompilerError(BxCsCompilerErrors.UnknownParameter)
            Else
                If SourceIsTarget = False Then
                    ' A missing WorkingCommand means the operator matched none of the cases above,
                    ' and this is reported as a SyntaxError.
                    If WorkingCommand Is Nothing = True Then
                        CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                        Exit Function
                    End If

                    ' The target register is always the first operand of the emitted command.
                    WorkingCommand.InsertRegister1(TargetVariable)

                    If Token = "<<" OrElse Token = ">>" OrElse _
                       Token = "<<=" OrElse Token = ">>=" Then
                        If OperandType = BxCsOperandType.Variable Then
                            ' The shift register is the operand read after the operator.
                            WorkingCommand.InsertRegister2(WorkingVariable)
                        Else
                            ' For shifts, a variable operand supplies the count as a register.
                            ' Otherwise the count is inserted as an 8-bit value, and anything
                            ' above 255 raises ValueOverflow.
                            If ExternalValue > Byte.MaxValue Then
                                CsDs.SetCompilerError(BxCsCompilerErrors.ValueOverflow)
                                Exit Function
                            Else
                                WorkingCommand.Insert8BitValue(ExternalValue)
                            End If
                        End If
                    Else
                        Select Case OperandType
                            ' call InsertXBitValue with the value regarding to the determined acceptor
                            Case BxCsOperandType.Variable, BxCsOperandType.Function
                                WorkingCommand.InsertRegister2(WorkingVariable)
                                If UseInvertedValue Then
                                    MsgBox("Inverting operands not supported until now!")
                                End If
                            Case Else
                                If UseInvertedValue = True Then
                                    ' Not is the bitwise complement of the Int64, so "~5" becomes
                                    ' -6 before it is inserted as a 32-bit value.
                                    ExternalValue = Not ExternalValue
                                    InvertedValueUsed = True
                                End If
                                WorkingCommand.Insert32BitDataValue(ExternalValue)
                        End Select
                    End If
                End If

                ' For "++" and "--" the token after the operator must end the statement. Stepping
                ' one position lands on it, and anything else there leaves with the default result
                ' of zero.
                If Token = "++" OrElse Token = "--" Then
                    ' Only one operand supported
                    TokenPosition += 1 ' Simulate end of allocation. End of allocation is actually obviously an operand, variable or function.
                    ' Inspect if this is the end of the allocation
                    If CsDs.Token(TokenPosition) <> ";" And CsDs.Token(TokenPosition) <> ")" Then
                        Exit Function
                    End If
                Else
                    ' This moves past the operand to the following token. Another operator found
                    ' there is compiled by a recursive call that continues on the same target and
                    ' returns the final position.
                    TokenPosition += 2
                    If CsDs.Token(TokenPosition) <> ";" And CsDs.Token(TokenPosition) <> ")" Then ' check if there is something more todo with the allocation
                        TokenPosition = Compile(CsDs, TokenPosition, TargetVariable)
                    End If
                End If

                ' A "~" prefix is accepted only when it was applied to a constant. In every other
                ' case, including register operands and shifts, it ends as a SyntaxError.
                If UseInvertedValue = True And InvertedValueUsed = False Then
                    CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                Else
                    ' Assigning to the function name sets the return value, the index of the
                    ' terminating token. Callers such as BxCsAllocation store it in TokenConsumed.
                    Compile = TokenPosition
                End If
            End If
        End If
    End Function
End Class
End Namespace
