Imports System
Imports System.Collections.Generic
Imports Bridalio.Hardware

Namespace Hardware
''' <summary>
''' Compiles a declaration whose tokens are type, name, then either ';' for a RAM variable or '('
''' for a function prototype or definition.
''' </summary>
Public Class BxCsDeclaration

    ' Type Variable
    Friend Shared Sub Compile(ByVal CsDs As BxCodeSnippetDataset)

        'C++ Syntax        [uint32 var;]
        If CsDs.Token(2) <> "(" Then
            'new syntax as C++ is desired

            'declaration of a variable
            'e.g. uint32 var1;
            If CsDs.VariableExistsInScope(CsDs.Token(1)) Then
                ' variable already exists in this scope
                CsDs.SetCompilerError(BxCsCompilerErrors.VariableNameAlreadyDefined)
                Exit Sub
            End If

            ' Anything other than ';' after the name is reported as a missing semicolon.
            If CsDs.Token(2) <> ";" Then
                'error SemiColon missing
                CsDs.SetCompilerError(BxCsCompilerErrors.MissingSemicolon)
                Exit Sub
            End If

            ' Add the variable
            CsDs.AddVariable(CsDs.Token(1), BxCsVariableType.RAM, &HFF)

            ' Declaration compiled (uint32, variablename, ;)
            CsDs.TokenCompiled = True
            CsDs.TokenConsumed = 3
            Exit Sub


        Else
            'function declaration
            'e.g. void func(var1, var2)

            'should be a declaration of function,
            'two possibilties
            '   a) declaration
            '       void func(uint32 xxx, uint32 yyy);
            '   b) definition
            '       void func(uint32 xxx, uint32 yyy){ ... code ... }

            CsDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE)

            'check if function definition is ok!

            Dim tmpFunctionName As String = CsDs.Token(1)

            'handel function declarations
            'check if function is already had been prototyped
            Dim alreadyDeclared As Boolean
            Dim insertFunction As BxCodeFunction

            ' The first time a name is seen, the function is registered with address -1. A later
            ' prototype or definition must match the recorded return type and parameter names.
            If CsDs.CsFunctions.ContainsKey(tmpFunctionName) = False Then
                'function does not exists yet, so add it to Function list but empty function code yet
                'the address of the function is set to -1 until the function definition follows.
                insertFunction = New BxCodeFunction(tmpFunctionName, -1)
                CsDs.CsFunctions.Add(tmpFunctionName, insertFunction)
                'this is the first declaration of this function
                alreadyDeclared = False
            Else
                'this was a declaration of a definition, so get the original function for later definition
                insertFunction = CsDs.CsFunctions(tmpFunctionName)
                alreadyDeclared = True
            End If

            ' Only void and uint32 return types are accepted. WithReturnValue is set the first
            ' time and compared on later declarations.
            Select Case CsDs.Token(0) 'should be the return type of the function

                Case "void"
                    'asume that function has no return type
                    If alreadyDeclared = False Then
                        insertFunction.WithReturnValue = False
                    Else
                        If insertFunction.WithReturnValue = True Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.FunctionReturnTypeDiffers)
                            Exit Sub
                        End If
                    End If

                Case "uint32"
                    'asume that functions return value is of the type Integer
                    If alreadyDeclared = False Then
                        insertFunction.WithReturnValue = True
                    Else
                        If insertFunction.WithReturnValue = False Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.FunctionReturnTypeDiffers)
                            Exit Sub
                        End If
                    End If


                Case Else 'syntax error
                    CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                    Exit Sub
            End Select


            'find parameters
            CsDs.CsInsideFunction = insertFunction ' Go into the function

            ' Parameters start after '(' at index 3 and take three tokens each: type, name,
            ' separator. For void f(uint32 a, uint32 b) the loop runs twice and ends at 9, the
            ' token after ')'. With no parameters it ends at 4.
            Dim FunctionParameterIndex As Integer = 3
            Dim ParameterIndex As Integer = 0

            If CsDs.Token(FunctionParameterIndex) <> ")" Then
                ' The separator test at the bottom uses the token just before the advanced index.
                Do
                    'create a function parameter variable

                    'in a new function definition check the parameter list for existence or add new parameter
                    'in a function declaration just check the existing parameter list for appropriate length

                    If CsDs.Token(FunctionParameterIndex) <> "uint32" Then
                        'unknown parameter type, should be uint32
                        CsDs.SetCompilerError(BxCsCompilerErrors.UnknownParameterType)
                        Exit Sub
                    End If

                    ' The first time, each parameter name must be unused in scope. On later
                    ' declarations, names must match the recorded list in order.
                    If alreadyDeclared = False Then
                        'add a new function parameter
                        If CsDs.VariableExistsInScope(CsDs.Token(FunctionParameterIndex + 1)) Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.VariableNameAlreadyDefined)
                            Exit Sub
                        End If
                        CsDs.AddParameterVariable(CsDs.Token(FunctionParameterIndex + 1))


                    Else
                        'function was already declared, check parameter
                        If ParameterIndex > CsDs.CsInsideFunction.ParameterList.Count - 1 Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.FunctionParameterListDiffers)
                            Exit Sub
                        End If

                        If CsDs.CsInsideFunction.ParameterList.Item(ParameterIndex).Name <> CsDs.Token(FunctionParameterIndex + 1) Then
                            CsDs.SetCompilerError(BxCsCompilerErrors.FunctionParameterListDiffers)
                            Exit Sub
                        End If

                    End If

                    ParameterIndex += 1
                    FunctionParameterIndex += 3 ' 3 because (uint32-type, varname and the ", or )" declaration bytes)

                    ' Do while more of the parameters
                Loop While CsDs.Token(FunctionParameterIndex - 1) = ","

                If CsDs.Token(FunctionParameterIndex - 1) <> ")" Then
                    CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                    Exit Sub
                End If

            Else
                'no parameters follow, next character behind ")"
                FunctionParameterIndex += 1
            End If


            ' Catches a redeclaration with fewer parameters than recorded; extra parameters are
            ' caught inside the loop.
            If alreadyDeclared = True AndAlso CsDs.CsInsideFunction.ParameterList.Count <> ParameterIndex Then
                CsDs.SetCompilerError(BxCsCompilerErrors.FunctionParameterListDiffers)
                Exit Sub
            End If
            'now the function variable list should be set up for the coming commands in the function code.

            ' Declaration compiled
            CsDs.TokenCompiled = True
            ' The index after ')' equals the number of tokens consumed so far.
            CsDs.TokenConsumed = FunctionParameterIndex

            ' A ';' ends a prototype here. Only '{' starts a definition; any other token adds
            ' nothing further.
            If CsDs.Token(FunctionParameterIndex) <> ";" Then
                'has no ending semi-colon



                If CsDs.Token(FunctionParameterIndex) = "{" Then
                    'function seem to be a definition

                    If insertFunction.CodeAddress <> -1 Then
                        CsDs.SetCompilerError(BxCsCompilerErrors.SyntaxError)
                        Exit Sub
                    End If

                    insertFunction.CodeAddress = CsDs.NextCodeAddress

                    ' The code address was taken before the body is compiled, so it points at the
                    ' body's first command.
                    Bridalio.Hardware.BxCsCompile.Compile(CsDs, True)

                    ' main, an unnamed function or no current function ends the snippet. Any other
                    ' function returns to its caller.
                    If CsDs.CsInsideFunction Is Nothing OrElse CsDs.CsInsideFunction.FunctionName = "main" OrElse CsDs.CsInsideFunction.FunctionName = "" Then
                        CsDs.GetNewSnippetCommand(BxCsCommands.CTRL, BxCsSpecialCommands.SNIPEND)
                    Else
                        CsDs.GetNewSnippetCommand(BxCsCommands.RET, BxCsSpecialCommands.NONE)
                    End If
                    ' Leaves function scope once the closing command is emitted.
                    CsDs.CsInsideFunction = Nothing

                    ' Removing all cs variable starting with function cs variables
                    CsDs.GetNewSnippetCommand(BxCsCommands.NONE, BxCsSpecialCommands.NONE)


                    ' The function's closing brace is consumed together with the definition.
                    If CsDs.Token() = "}" Then
                        ' Indicates ending of the previous started function or other code block.
                        CsDs.TokenConsumed = 1
                        CsDs.TokenCompiled = True
                        CsDs.GotoNextFreshToken()
                        Exit Sub
                    End If

                End If


            Else
                ' A prototype leaves function scope.
                CsDs.CsInsideFunction = Nothing
            End If


        End If
    End Sub
End Class
End Namespace
