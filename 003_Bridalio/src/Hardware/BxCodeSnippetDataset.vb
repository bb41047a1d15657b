' Holds the compiler state for one code snippet: the token list and its cursor, the symbol tables,
' and the list of emitted commands. InitCompiler seeds the symbol tables from enums and registers
' "main". Tokenize then fills the token list, and PreProcessor rewrites that list in place by
' expanding #define macros and keeping only the chosen branch of each conditional block. Parsing
' code then walks the tokens with Token, CodeToken, TokenConsumed and GotoNextFreshToken, and
' emits commands through GetNewSnippetCommand, which assigns each command an address. Any stage
' can record a failure with SetCompilerError, which also remembers the token at the cursor.
Namespace Hardware
Public Class BxCodeSnippetDataset

    Private Shared mDB As DBAccess = DBAccess.GetInstance(Database.DataBaseEnum.ChipDb)

    ' ++++++++++++++++++++++++++++++++  API VARIABLES   ++++++++++++++++++++++++++++++++++++


    Private mCompilerError As BxCsCompilerErrors
    ''' <summary>
    ''' Token blamed for the current error. Only SetCompilerError assigns it, and it is Nothing when
    ''' there is no error or there are no tokens.
    ''' </summary>
    Private mCompilerErrorToken As BxCodeToken
    Private mChipWorkData As BxChipWorkData
    Private mCodeSnippetID As Integer
    ''' <summary>
    ''' Address handed to the next emitted command, counted in 4-byte units and advanced by
    ''' GetNewSnippetCommand. InitCompiler does not reset it.
    ''' </summary>
    Private mCodeAddress As Integer

    ' ++++++++++++++++++++++++++++++++  API PROPERTIES   ++++++++++++++++++++++++++++++++++++
    Public SnippetCommands As New Collections.ObjectModel.Collection(Of BxCodesnippetCommand)
    Friend LoopBreakAndContinueList As New Collections.ObjectModel.Collection(Of BxCodeSnippetCommandCollection)
    Friend PinDriverStatementsFound As New Collections.ObjectModel.Collection(Of String)


    Public ReadOnly Property CompilerError() As BxCsCompilerErrors
        Get
            Return Me.mCompilerError
        End Get
    End Property
    Public ReadOnly Property CompilerErrorToken() As BxCodeToken
        Get
            Return Me.mCompilerErrorToken
        End Get
    End Property
    Public Property ChipWorkData() As BxChipWorkData
        Get
            Return Me.mChipWorkData
        End Get
        Set(ByVal Value As BxChipWorkData)
            Me.mChipWorkData = Value
        End Set
    End Property
    Public Property CodeSnippetID() As Integer
        Get
            Return Me.mCodeSnippetID
        End Get
        Set(ByVal Value As Integer)
            Me.mCodeSnippetID = Value
        End Set
    End Property

    ' ++++++++++++++++++++++++++++++++  COMPILER VARIABLES   ++++++++++++++++++++++++++++++++++++
    ' Tokens/Definitions

    Friend CsPinDriver As New Generic.Dictionary(Of String, Byte)
    ''' <summary>
    ''' These name-to-value tables are keyed by the enum member names that InitCompiler adds. Unlike
    ''' the variable and function tables, InitCompiler does not clear them first.
    ''' </summary>
    Friend CsPinPulls As New Generic.Dictionary(Of String, Byte)
    Friend CsPinConnects As New Generic.Dictionary(Of String, Byte)
    Friend CsIntellisense As New Generic.Dictionary(Of String, Byte)
    Friend CsFunctions As New Generic.Dictionary(Of String, BxCodeFunction)
    ''' <summary>
    ''' Function currently being compiled, or Nothing for global scope. This decides where
    ''' AddVariable stores a new variable, which scope GetVariable searches first, and whether
    ''' GetNewSnippetCommand accepts a command.
    ''' </summary>
    Friend CsInsideFunction As BxCodeFunction
    Friend CsGlobalVariables As New Generic.Dictionary(Of String, BxCodeVariable)
    Friend CsGlobalConstants As New Generic.Dictionary(Of String, BxCsConstants)
    Friend CsMethodParameter As New Generic.Dictionary(Of String, String)
    ''' <summary>
    ''' Maps each #define name to its replacement tokens, in source order with the line-continuation
    ''' backslashes dropped. PreProcessor fills it, and InitCompiler does not clear it.
    ''' </summary>
    Friend CsMacroReplacement As New Generic.Dictionary(Of String, Collections.ObjectModel.Collection(Of BxCodeToken))
    ''' <summary>
    ''' An upper bound of 7 gives eight entries, indexes 0 to 7, which InitCompiler zeroes.
    ''' </summary>
    Friend VoltageCalibrationPins(7) As Integer

    ''''''''''+++++++++++   PUBLIC FUNCTIONS   ++++++++++++++++++++++++++++''''''''''''

    Friend Sub SetCompilerError(ByVal CompilerError As BxCsCompilerErrors)
        ' Passing None clears the blamed token. Any other error blames the token at the cursor, or
        ' the last token if the cursor has run past the end, so an error at end of input still
        ' points into the source.
        mCompilerError = CompilerError
        If mCompilerError <> BxCsCompilerErrors.None Then
            If Me.mCodeTokens.Count = 0 Then
                Me.mCompilerErrorToken = Nothing
            Else
                If Me.mTokenPosition < Me.mCodeTokens.Count Then
                    Me.mCompilerErrorToken = Me.mCodeTokens(Me.mTokenPosition)
                Else
                    Me.mCompilerErrorToken = Me.mCodeTokens(Me.mCodeTokens.Count - 1)
                End If
            End If
        Else
            Me.mCompilerErrorToken = Nothing
        End If
    End Sub

    Friend Sub New()
    End Sub

    ''' <summary>
    ''' Resets the error and the variable, parameter and function tables, then seeds the symbol
    ''' tables. The enum-seeded dictionaries are filled with Dictionary.Add without being cleared,
    ''' and Add throws on a duplicate key, so a second call on the same instance throws.
    ''' </summary>
    Friend Sub InitCompiler()

        ' Initialize Compiler Environment
        Me.SetCompilerError(BxCsCompilerErrors.None)
        Me.CsGlobalVariables.Clear()
        Me.CsMethodParameter.Clear()

        Me.CsFunctions.Clear()
        Me.CsInsideFunction = Nothing

        ' Add Registers to Compiler Environment
        For Each BxCsRegister As BxCsRegister In System.Enum.GetValues(GetType(BxCsRegister))
            ' Every register becomes a global variable whose address is its enum value.
            ' CsInsideFunction was cleared just above, so AddVariable files these in
            ' CsGlobalVariables.
            Me.AddVariable(BxCsRegister.ToString, BxCsVariableType.Register, BxCsRegister)
        Next
        ' Add compiler working register
        Me.AddVariable("CompilerWorkingRegister", BxCsVariableType.RAM)

        ' Add PinCollector States to Compiler Environment
        For Each BxCsPinDriverState As BxCsPinDriverStates In System.Enum.GetValues(GetType(BxCsPinDriverStates))
            Me.CsPinDriver.Add(BxCsPinDriverState.ToString, BxCsPinDriverState)
        Next

        ' Add Pull enable/disable to Compiler Environment
        For Each BxCsPinPull As BxCsPinPulls In System.Enum.GetValues(GetType(BxCsPinPulls))
            Me.CsPinPulls.Add(BxCsPinPull.ToString, BxCsPinPull)
        Next

        ' Add Pin connects to Compiler Environment
        For Each BxCsPinConnect As BxCsPinConnects In System.Enum.GetValues(GetType(BxCsPinConnects))
            Me.CsPinConnects.Add(BxCsPinConnect.ToString, BxCsPinConnect)
        Next

        ' Add IntellisenseKeyWords to Compiler Environment
        For Each BxCsIntellisense As BxCsIntelliSense In System.Enum.GetValues(GetType(BxCsIntelliSense))
            Me.CsIntellisense.Add(BxCsIntellisense.ToString, BxCsIntellisense)
        Next
        For Each BxCsParameter As BxCsParameter In System.Enum.GetValues(GetType(BxCsParameter))
            Me.CsIntellisense.Add(BxCsParameter.ToString, BxCsParameter)
        Next
        For Each BxCsConstants As BxCsConstants In System.Enum.GetValues(GetType(BxCsConstants))
            Me.CsGlobalConstants.Add(BxCsConstants.ToString, BxCsConstants)
            ' Constants go into two tables: CsGlobalConstants for value lookup and CsIntellisense
            ' for keyword lookup.
            Me.CsIntellisense.Add(BxCsConstants.ToString, BxCsConstants)
        Next


        Me.CsInsideFunction = Nothing

        For n2 As Integer = 0 To Me.VoltageCalibrationPins.GetUpperBound(0)
            Me.VoltageCalibrationPins(n2) = 0
        Next

        ' "main" is always registered, with -1 as its second constructor argument, so it exists
        ' before any source is parsed.
        Me.CsFunctions.Add("main", New BxCodeFunction("main", -1))


    End Sub

    Friend Sub Tokenize(ByVal cs As BxIncludedCodeSnippet)
        ' Replaces the whole token list. TokenPosition is left as it is.
        Me.mCodeTokens = BxCodeTokenizer.Tokenize(Me, cs)
    End Sub

    Friend Sub PreProcessor(ByVal cs As BxIncludedCodeSnippet)
        ' n is passed to Token and CodeToken, which add TokenPosition to it, while RemoveAt and
        ' Insert use n as an absolute index. The two agree only when TokenPosition is 0, so this
        ' expects the cursor at the start. Each directive is removed and scanning resumes at the
        ' same index.
        Dim n As Integer
        Do While n < Me.mCodeTokens.Count
            Select Case Me.Token(n)
                Case "#define"
                    Dim lineEnd As Integer = n + 1
                    Dim oldLine As Integer = Me.CodeToken(n).mCodeSnippetLineNumber
                    Do While True
                        If Me.CodeToken(lineEnd) Is Nothing Then
                            lineEnd -= 1
                            Exit Do
                        End If
                        If Me.CodeToken(lineEnd).mCodeSnippetLineNumber > oldLine Then
                            If (Me.CodeToken(lineEnd - 1).Token = "\") Then
                                oldLine = Me.CodeToken(lineEnd).mCodeSnippetLineNumber
                            Else
                                lineEnd -= 1
                                Exit Do
                            End If
                        End If
                        lineEnd += 1
                    Loop
                    ' Redefining a macro name is an error and stops preprocessing, leaving the
                    ' remaining tokens unprocessed.
                    If Me.CsMacroReplacement.ContainsKey(Me.Token(n + 1)) Then
                        Me.SetCompilerError(BxCsCompilerErrors.MacroNameAlreadyDefined)
                        Return
                    Else
                        Dim ReplaceCodeLine As New Collections.ObjectModel.Collection(Of BxCodeToken)

                        ' The replacement starts after the macro name at n+1. Backslashes are
                        ' skipped and each kept token is cloned.
                        For nCount As Integer = n + 2 To lineEnd
                            If (Me.CodeToken(nCount).Token <> "\") Then
                                ReplaceCodeLine.Add(Me.CodeToken(nCount).clone())
                            End If
                        Next

                        Me.CsMacroReplacement.Add(Me.Token(n + 1), ReplaceCodeLine)
                        ' Removes the directive, the name and the replacement, lineEnd-n+1 tokens
                        ' in all, at the same index. Decrementing n lets the loop's increment land
                        ' back on the token that has shifted into position n.
                        For nCount As Integer = n To lineEnd
                            Me.mCodeTokens.RemoveAt(n)
                        Next
                        n -= 1
                    End If
                Case "#ifdef", "#ifndef", "#if"
                    ' Scans from the directive to its #endif and records the first branch whose
                    ' condition holds. cpIfStart is that branch's first token and cpIfEnd is the
                    ' token before the next directive. A missing #endif ends the token list and
                    ' raises DefError.
                    Dim intDirectivePos As Integer = n
                    Dim blnIfFound As Boolean = False
                    Dim cpIfStart As Integer = -1
                    Dim cpIfEnd As Integer = -1
                    Do While True
                        If Me.CodeToken(n) Is Nothing Then
                            Me.SetCompilerError(BxCsCompilerErrors.DefError)
                            Return
                        End If
                        If Me.CodeToken(n).Token = "#if" Then
                            ' Any #if, #ifdef or #ifndef other than the opening one raises
                            ' DefError, so conditional blocks cannot be nested.
                            If (n <> intDirectivePos) Then
                                Me.SetCompilerError(BxCsCompilerErrors.DefError)
                                Return
                            Else
                                Dim DefResult As Boolean = False
                                Select Case Me.Token(n + 2)
                                    Case "=="
                                        ' The operands are compared numerically with Val. An
                                        ' operator other than the six listed raises DefError.
                                        If Val(Me.Token(n + 1)) = Val(Me.Token(n + 3)) Then DefResult = True
                                    Case "!="
                                        If Val(Me.Token(n + 1)) <> Val(Me.Token(n + 3)) Then DefResult = True
                                    Case ">"
                                        If Val(Me.Token(n + 1)) > Val(Me.Token(n + 3)) Then DefResult = True
                                    Case ">="
                                        If Val(Me.Token(n + 1)) >= Val(Me.Token(n + 3)) Then DefResult = True
                                    Case "<"
                                        If Val(Me.Token(n + 1)) < Val(Me.Token(n + 3)) Then DefResult = True
                                    Case "<="
                                        If Val(Me.Token(n + 1)) <= Val(Me.Token(n + 3)) Then DefResult = True
                                    Case Else
                                        Me.SetCompilerError(BxCsCompilerErrors.DefError)
                                        Return
                                End Select
                                If DefResult AndAlso Not blnIfFound Then
                                    blnIfFound = True
                                    cpIfStart = n + 4
                                End If
                            End If
                        ElseIf Me.CodeToken(n).Token = "#ifdef" Then
                            If (n <> intDirectivePos) Then
                                Me.SetCompilerError(BxCsCompilerErrors.DefError)
                                Return
                            ElseIf Me.CsMacroReplacement.ContainsKey(Me.Token(n + 1)) AndAlso Not blnIfFound Then
                                blnIfFound = True
                                cpIfStart = n + 2
                            End If
                        ElseIf Me.CodeToken(n).Token = "#ifndef" Then
                            If (n <> intDirectivePos) Then
                                Me.SetCompilerError(BxCsCompilerErrors.DefError)
                                Return
                            ElseIf Not Me.CsMacroReplacement.ContainsKey(Me.Token(n + 1)) AndAlso Not blnIfFound Then
                                blnIfFound = True
                                cpIfStart = n + 2
                            End If
                        ElseIf Me.CodeToken(n).Token = "#elif" Then
                            ' The first #elif or #else after a taken branch closes that branch. An
                            ' #elif branch is taken, like #ifdef, when the macro named after it is
                            ' defined.
                            If (blnIfFound AndAlso (cpIfEnd = -1)) Then
                                cpIfEnd = n - 1
                            ElseIf (Not blnIfFound AndAlso Me.CsMacroReplacement.ContainsKey(Me.Token(n + 1))) Then
                                blnIfFound = True
                                cpIfStart = n + 2
                            End If
                        ElseIf Me.CodeToken(n).Token = "#else" Then
                            If (blnIfFound AndAlso (cpIfEnd = -1)) Then
                                cpIfEnd = n - 1
                            ElseIf Not blnIfFound Then
                                blnIfFound = True
                                cpIfStart = n + 1
                            End If
                        ElseIf Me.CodeToken(n).Token = "#endif" Then
                            If (blnIfFound AndAlso (cpIfEnd = -1)) Then
                                cpIfEnd = n - 1
                            End If
                            Exit Do
                        End If
                        n += 1
                    Loop

                    ' When no branch was taken, cpIfStart is set past the #endif and cpIfEnd to
                    ' the #endif itself. The tail removal then deletes nothing, and the head
                    ' removal deletes the whole block.
                    If (cpIfStart = -1) Then
                        cpIfStart = n + 1
                    End If
                    If (cpIfEnd = -1) Then
                        cpIfEnd = n
                    End If

                    ' The tail is removed before the head so the head indexes stay valid. For
                    ' example, with "#ifdef A x ; #else y ; #endif" at indexes 0 to 7 and A
                    ' defined, start is 2, end is 3 and the #endif is at 7. Four tokens go at
                    ' index 4, then two at index 0, leaving "x ;".
                    For cpCount As Integer = 1 To n - cpIfEnd
                        Me.mCodeTokens.RemoveAt(cpIfEnd + 1)
                    Next
                    For cpCount As Integer = 1 To cpIfStart - intDirectivePos
                        Me.mCodeTokens.RemoveAt(intDirectivePos)
                    Next
                    ' Resumes at the directive's old position, so the kept branch is scanned again
                    ' for macros and directives.
                    n = intDirectivePos - 1
                Case Else
                    ' The name token is replaced by the stored replacement tokens. Inserting them
                    ' in reverse at the same index keeps their order. The loop's increment then
                    ' moves past the first inserted token, so scanning continues with the rest of
                    ' the replacement.
                    If Me.CsMacroReplacement.ContainsKey(Me.Token(n)) Then
                        Dim ReplaceCodeLine As Collections.ObjectModel.Collection(Of BxCodeToken) = Me.CsMacroReplacement(Me.Token(n))
                        Me.mCodeTokens.RemoveAt(n)
                        For RCcount As Integer = ReplaceCodeLine.Count - 1 To 0 Step -1
                            Me.mCodeTokens.Insert(n, ReplaceCodeLine(RCcount))
                        Next
                        ' An empty macro just deletes its name, so n steps back to examine the
                        ' token that shifted into position n.
                        If ReplaceCodeLine.Count = 0 Then n -= 1
                    End If
            End Select
            n += 1
        Loop

    End Sub

    ''''''''''+++++++++++   INTERNAL FUNCTIONS   ++++++++++++++++++++++++++++''''''''''''

    Private mCodeTokens As New Collections.ObjectModel.Collection(Of BxCodeToken)
    Private mTokenPosition As Integer
    Friend Property TokenPosition() As Integer
        Get
            Return Me.mTokenPosition
        End Get
        Set(ByVal Value As Integer)
            Me.mTokenPosition = Value
        End Set
    End Property
    ''' <summary>
    ''' Address the next emitted command will receive, which is also the current code size in 4-byte
    ''' units.
    ''' </summary>
    Friend ReadOnly Property NextCodeAddress() As Integer
        Get
            Return Me.mCodeAddress
        End Get
    End Property
    Private mToken As String
    Friend Function Token() As String
        ' Past the end this overload returns an empty string, while the lookahead overloads return
        ' Nothing. Both match "Case Nothing" in a VB string Select, as SkipNextCommandOrBlock
        ' relies on.
        If (mTokenPosition > (mCodeTokens.Count - 1)) Then
            Return ""
        Else
            Return mCodeTokens(mTokenPosition).Token
        End If
    End Function
    Friend Function Token(ByVal lookahead As Integer) As String
        If (mTokenPosition + lookahead > (mCodeTokens.Count - 1)) Then
            Return Nothing
        Else
            Return mCodeTokens(mTokenPosition + lookahead).Token
        End If
    End Function
    Friend Function CodeToken(ByVal lookahead As Integer) As BxCodeToken
        If (mTokenPosition + lookahead > (mCodeTokens.Count - 1)) Then
            Return Nothing
        Else
            Return mCodeTokens(mTokenPosition + lookahead)
        End If
    End Function

    Friend Function GetTokensDebugInfo() As String
        Dim strTokens As String = Me.Token(0)
        ' Builds the current token plus up to 20 following ones. Near the end, lookaheads past the
        ' list yield Nothing, which concatenates as an empty string.
        For n As Integer = 1 To Math.Min(20, mCodeTokens.Count - mTokenPosition)
            strTokens &= " " & Me.Token(n)
        Next
        Return strTokens
    End Function

    Friend TokenConsumed As Integer
    Friend Function GotoNextFreshToken() As Boolean
        ' Commits the tokens that the last parse step counted in TokenConsumed. The counter is
        ' reset only when the cursor is still inside the list. A False result means input is
        ' exhausted and leaves TokenConsumed unchanged.
        mTokenPosition += TokenConsumed
        If (mTokenPosition > (mCodeTokens.Count - 1)) Then
            Return False
        Else
            TokenConsumed = 0
            Return True
        End If
    End Function
    Friend Sub SkipNextCommandOrBlock()
        ' Skips one statement, up to its ";" at brace depth 0, or one braced block through its
        ' matching "}". For example, "{ a ; } b" consumes four tokens and leaves the cursor on
        ' "b". If input ends first, the cursor is not moved.
        Dim idx, blockdeep As Integer
        Do While True
            Select Case Me.Token(idx)
                Case Nothing
                    Return
                Case "{"
                    blockdeep += 1
                Case "}"
                    blockdeep -= 1
                    If blockdeep = 0 Then
                        Exit Do
                    End If
                Case ";"
                    If blockdeep = 0 Then Exit Do
            End Select
            idx += 1
        Loop
        Me.TokenConsumed = idx + 1
        Me.GotoNextFreshToken()
    End Sub

    Friend CurrentNestedLevel As Integer
    Friend TokenCompiled As Boolean
    Friend CodeRowIsOptional As Boolean
    Friend Function GetNewSnippetCommand(ByVal Command As BxCsCommands, Optional ByVal CtrlCommand As BxCsSpecialCommands = BxCsSpecialCommands.NONE) As BxCodesnippetCommand
        ' The command is appended to SnippetCommands and takes the current address. It records the
        ' source snippet and line of the token at the cursor when the cursor is inside the list.
        Dim newCommand As New BxCodesnippetCommand(Command, CtrlCommand)
        Me.SnippetCommands.Add(newCommand)
        newCommand.csAddress = Me.mCodeAddress
        If Me.mTokenPosition <= (Me.mCodeTokens.Count - 1) Then
            newCommand.SourceCodeCodeSnippet = Me.mCodeTokens(mTokenPosition).CodeSnippet
            newCommand.SourceCodeLineNumber = Me.mCodeTokens(mTokenPosition).CodeSnippetLineNumber
        End If
        ' The address advances by the command's byte count divided by four, so a command of 8
        ' bytes takes two address slots.
        Me.mCodeAddress += newCommand.ByteCodeCount / 4
        ' Beyond 8192 slots the overflow error is set, but the command is still returned and kept.
        If Me.mCodeAddress > 2048 * 4 Then
            Me.SetCompilerError(BxCsCompilerErrors.CodeSizeOverflow)
        End If
        Select Case Command
            Case BxCsCommands.GetRamAddress, BxCsCommands.GetRetVal, BxCsCommands.NONE ' Do Nothing
            Case Else
                ' Outside a function, commands other than the three listed raise an error once the
                ' list holds more than two commands. The count includes the command just added.
                If Me.CsInsideFunction Is Nothing AndAlso Me.SnippetCommands.Count > 2 Then
                    Me.SetCompilerError(BxCsCompilerErrors.CodeOutSideFunctionNotAllowed)
                End If
        End Select
        Return newCommand
    End Function
    Friend Function GetPinNumbers(ByVal PinName As String) As Byte()
        Dim nCount As Integer = 0
        Dim PinNumbers() As Byte = Nothing
        Dim bytPinNumber As Integer
        ' A number from 0 to 255 is taken directly as a single pin. Other text, including numbers
        ' out of range, is matched against the adapted pin names of the selected chip variant. The
        ' result is Nothing when nothing matches or no chip data is set, and holds several pins
        ' when a name repeats.
        If Integer.TryParse(PinName, bytPinNumber) AndAlso bytPinNumber >= 0 AndAlso bytPinNumber <= 255 Then
            ReDim PinNumbers(0)
            PinNumbers(0) = bytPinNumber
        Else
            If Not Me.mChipWorkData Is Nothing Then
                ' Centres the adapted pins in 48 positions and numbers them from 1. For example,
                ' with 40 adapted pins Delta is 4, so adapted index 0 becomes pin 5.
                Dim Delta As Integer = (48 - Me.mChipWorkData.SelectedChipVariantData.AdaptedPinCount) / 2
                For i As Byte = 0 To Me.mChipWorkData.SelectedChipVariantData.AdaptedPinCount - 1
                    If PinName = Me.mChipWorkData.SelectedChipVariantData.AdaptedPinName(i) Then
                        ReDim Preserve PinNumbers(nCount)
                        PinNumbers(UBound(PinNumbers)) = i + Delta + 1
                        nCount += 1
                    End If
                Next
            End If
        End If
        Return PinNumbers
    End Function

    Friend Function VariableExistsInScope(ByVal Name As String) As Boolean
        ' Checks global scope and, inside a function, that function's variables. Either scope
        ' counts as taken.
        If Me.CsGlobalVariables.ContainsKey(Name) Then Return True
        If Not Me.CsInsideFunction Is Nothing Then
            If Me.CsInsideFunction.FunctionVariables.ContainsKey(Name) Then Return True
        End If
        Return False
    End Function
    Friend Function AddVariable(ByVal Name As String, ByVal Type As BxCsVariableType, Optional ByVal Address As Byte = 255) As BxCodeVariable
        ' Refuses, by returning Nothing, any name already used globally or in the current
        ' function, so a local cannot shadow a global here. The default address of 255 is passed
        ' on to BxCodeVariable unchanged.
        If Me.CsGlobalVariables.ContainsKey(Name) Then Return Nothing
        If Not Me.CsInsideFunction Is Nothing Then If Me.CsInsideFunction.FunctionVariables.ContainsKey(Name) Then Return Nothing
        Dim NewVariable As New BxCodeVariable(Name, Me.CsInsideFunction, Type, Address)
        If Me.CsInsideFunction Is Nothing Then
            Me.CsGlobalVariables.Add(Name, NewVariable)
        Else
            Me.CsInsideFunction.FunctionVariables.Add(Name, NewVariable)
        End If
        Return NewVariable
    End Function
    Friend Function GetVariable(ByVal Name As String) As BxCodeVariable
        If Not Me.CsInsideFunction Is Nothing Then
            ' The current function's variables are searched before the globals, and the result is
            ' Nothing when neither scope holds the name.
            If Me.CsInsideFunction.FunctionVariables.ContainsKey(Name) Then Return Me.CsInsideFunction.FunctionVariables(Name)
        End If
        If Me.CsGlobalVariables.ContainsKey(Name) Then Return Me.CsGlobalVariables.Item(Name)
        Return Nothing
    End Function
    Friend Function AddParameterVariable(ByVal Name As String) As Boolean
        ' Must be called while CsInsideFunction is set, because the new variable is appended to
        ' that function's ParameterList. A False result means the name was already in use.
        Dim NewVar As BxCodeVariable = Me.AddVariable(Name, BxCsVariableType.RAM)
        If NewVar Is Nothing Then Return False
        Me.CsInsideFunction.ParameterList.Add(NewVar)
        Return True
    End Function


#Region "Method Scripts"
    Private BxCodeSnippetInsertParameters As Object
#End Region

End Class
End Namespace
