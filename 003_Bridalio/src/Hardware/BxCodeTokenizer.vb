' Splits a snippet's code into tokens with a character-driven state machine and follows #include
' directives into other snippets loaded from the chip database. Each snippet object carries its
' own read position and line counter. A stack of open snippets lets the loop switch into an
' included snippet and later resume the outer one where it stopped. In the flat result an include
' appears as the "#include" token, then the included tokens, then an "#endinclude" token tagged
' with the outer snippet. Comments are skipped, and a failed lookup or a reported compiler error
' returns the tokens gathered so far.
Imports System.Environment
Namespace Hardware

    Public Class BxCodeTokenizer

        ''' <summary>
        ''' Used only to look up included snippets by name.
        ''' </summary>
        Private Shared mDB As DBAccess = DBAccess.GetInstance(Database.DataBaseEnum.ChipDb)


        Friend Shared Function Tokenize(ByVal csds As BxCodeSnippetDataset, ByVal cs As BxIncludedCodeSnippet) As Collections.ObjectModel.Collection(Of BxCodeToken)

            Dim Result As New Collections.ObjectModel.Collection(Of BxCodeToken)
            ' Stack of open snippets: the first entry is the root and the last is the one being
            ' read.
            Dim CSs As New Collections.ObjectModel.Collection(Of BxIncludedCodeSnippet)

            Dim TokenStartPosition As Integer = 0
            Dim TokenCount As Integer = 0
            ' EndDetectionFlag means the current character ends the token. EndFlag adds that the
            ' character belongs to the next token, so it is left out and not consumed. For "a;",
            ' the ';' in Word state sets EndFlag, "a" is cut and the position stays on ';'. The
            ' next pass then emits ";" alone, because in New state it ends without EndFlag and is
            ' consumed.
            Dim EndDetectionFlag As Boolean = False
            Dim EndFlag As Boolean = False
            Dim TokenState As BxCsTokenType = BxCsTokenType.[New]
            ' Set while skipping a // comment, so the line feed that closes it does not also end a
            ' token.
            Dim WaitForEndOfLine As Boolean
            ' True between the "#include" token and the snippet name after it; that name token is
            ' not added to the result.
            Dim DoIncludeDirective As Boolean
            ' Marks a line feed, so the line counter rises only after the token ending on it has
            ' been tagged with the current line.
            Dim ActualCharEndOfLine As Boolean

            cs.TokenizerLineCounter = 1
            cs.TokenizerPosition = 0
            CSs.Add(cs)

            ' Runs until the root snippet is exhausted, because the pop loop below never leaves an
            ' exhausted included snippet as cs.
            Do
                ActualCharEndOfLine = False
                ' One character per pass; the code must not be empty, since Substring(0, 1) on an
                ' empty string throws.
                Dim ActualChar As String = cs.Code.Substring(cs.TokenizerPosition, 1)
                Select Case ActualChar
                    Case " ", vbTab
                        EndDetectionFlag = True
                    Case vbLf
                        If WaitForEndOfLine Then
                            WaitForEndOfLine = False
                        Else
                            EndDetectionFlag = True
                        End If
                        ActualCharEndOfLine = True
                    ' Carriage returns neither start nor end a token; they stay inside it and Trim
                    ' removes them when the token is cut.
                    Case vbCr
                        'nothing
                    Case ";"
                        Select Case TokenState
                            Case BxCsTokenType.[New]
                                EndDetectionFlag = True
                            Case Else
                                EndDetectionFlag = True
                                EndFlag = True
                        End Select
                    Case ":"
                        Select Case TokenState
                            Case BxCsTokenType.[New]
                                EndDetectionFlag = True
                            Case Else
                                EndDetectionFlag = True
                                EndFlag = True
                        End Select
                    ' A dot continues a number such as 1.5 and is a token of its own in New state.
                    ' It ends any other token, so a.b gives a, . and b.
                    Case "."
                        Select Case TokenState
                            Case BxCsTokenType.Number
                                'this is part of the number
                            Case BxCsTokenType.[New]
                                EndDetectionFlag = True
                            Case Else
                                EndDetectionFlag = True
                                EndFlag = True
                        End Select
                    Case "/"
                        Select Case TokenState
                            Case BxCsTokenType.[New]
                                TokenState = BxCsTokenType.Slash
                            Case BxCsTokenType.Slash
                                ' Jumps to the character before the next line feed, and the loop
                                ' increment then lands on that line feed. Without a line feed
                                ' IndexOf gives -1, so the position becomes the last character and
                                ' reading stops without a last token.
                                WaitForEndOfLine = True
                                cs.TokenizerPosition = cs.Code.IndexOf(ControlChars.Lf, cs.TokenizerPosition) - 1
                                If cs.TokenizerPosition < 0 Then
                                    cs.TokenizerPosition = cs.Code.Length - 1
                                End If
                                TokenStartPosition = cs.TokenizerPosition + 1
                                TokenState = BxCsTokenType.[New]
                            Case Else
                                EndDetectionFlag = True
                                EndFlag = True
                        End Select
                    Case "*"
                        Select Case TokenState
                            Case BxCsTokenType.[New]
                                TokenState = BxCsTokenType.Operator
                            Case BxCsTokenType.Slash
                                WaitForEndOfLine = False
                                Do While cs.TokenizerPosition < cs.Code.Length - 1
                                    If cs.Code.Substring(cs.TokenizerPosition, 1) = vbLf Then
                                        cs.TokenizerLineCounter += 1
                                    End If
                                    If cs.Code.Substring(cs.TokenizerPosition, 2) = "*/" Then
                                        cs.TokenizerPosition += 1
                                        Exit Do
                                    Else
                                        cs.TokenizerPosition += 1
                                    End If
                                Loop
                                TokenStartPosition = cs.TokenizerPosition + 1
                                TokenState = BxCsTokenType.[New]
                            Case Else
                                EndDetectionFlag = True
                                EndFlag = True
                        End Select
                    ' Brackets always form one-character tokens: in New state the bracket is
                    ' consumed and cut at once, otherwise the running token is ended first.
                    Case "(", ")", "{", "}", "[", "]"
                        Select Case TokenState
                            Case BxCsTokenType.[New]
                                TokenState = BxCsTokenType.Bracket
                                EndDetectionFlag = True
                            Case Else
                                EndDetectionFlag = True
                                EndFlag = True
                        End Select
                    ' Letters start a word, continue a word or a number such as 0x1F, and end an
                    ' operator or a pending slash.
                    Case "A" To "Z", "a" To "z", "_"
                        Select Case TokenState
                            Case BxCsTokenType.[New]
                                TokenState = BxCsTokenType.Word
                            Case BxCsTokenType.Operator, BxCsTokenType.Slash
                                EndDetectionFlag = True
                                EndFlag = True
                        End Select
                    ' A hash neither changes state nor ends a token in New or Word state, which
                    ' keeps #include together as one word.
                    Case "#"
                        Select Case TokenState
                            Case BxCsTokenType.[New], BxCsTokenType.Word
                            Case Else
                                EndDetectionFlag = True
                                EndFlag = True
                        End Select
                    Case "\" ' für Adresse bei Zuweisung mit Code Variablen
                        Select Case TokenState
                            Case BxCsTokenType.[New]
                                TokenState = BxCsTokenType.Operator
                            Case Else
                                EndDetectionFlag = True
                                EndFlag = True
                        End Select
                    Case "?", "$"
                        Select Case TokenState
                            Case BxCsTokenType.[New]
                                TokenState = BxCsTokenType.Operator
                            Case Else
                                EndDetectionFlag = True
                                EndFlag = True
                        End Select
                    ' Digits continue words and numbers, so var1 stays one token, but end an
                    ' operator, so -5 gives - and 5.
                    Case "0" To "9"
                        Select Case TokenState
                            Case BxCsTokenType.[New]
                                TokenState = BxCsTokenType.Number
                            Case BxCsTokenType.Operator, BxCsTokenType.Slash
                                EndDetectionFlag = True
                                EndFlag = True
                        End Select
                    Case "~"
                        Select Case TokenState
                            Case BxCsTokenType.[New]
                                TokenState = BxCsTokenType.Operator
                            Case Else
                                EndDetectionFlag = True
                                EndFlag = True
                        End Select
                    ' Consecutive operator characters stay in one token, so <= or == come out
                    ' whole; after a word, number or bracket they end that token first.
                    Case "=", "!", "<", ">", "+", "-", "&", "|", "^"
                        Select Case TokenState
                            Case BxCsTokenType.[New]
                                TokenState = BxCsTokenType.Operator
                            Case BxCsTokenType.Operator
                                'this is part of an operator (==, !=, <=, >=, ++, --, <<, >>, &&, ||, ^^)
                            Case BxCsTokenType.Command, BxCsTokenType.Word, BxCsTokenType.Number
                                EndDetectionFlag = True
                                EndFlag = True
                            Case BxCsTokenType.Bracket
                                EndDetectionFlag = True
                                EndFlag = True
                        End Select
                    Case NewLine
                        cs.TokenizerLineCounter += 1
                    Case ","
                        Select Case TokenState
                            Case BxCsTokenType.[New]
                                TokenState = BxCsTokenType.Operator
                            Case Else
                                EndDetectionFlag = True
                                EndFlag = True
                        End Select
                    Case Else
                        ' An unlisted character is only reported; it does not end the token and
                        ' ends up inside it.
                        MsgBox(String.Format("Character '{0}' not specified in tokenizer unit!", cs.Code.Substring(cs.TokenizerPosition, 1)))
                End Select

                'if the end of the token was detected...
                If EndDetectionFlag Then
                    Dim Token As String
                    ' With EndFlag the character is excluded and the position kept for the next
                    ' pass. Otherwise it is consumed and included, and Trim drops the spaces and
                    ' line breaks around it.
                    If EndFlag Then
                        Token = cs.Code.Substring(TokenStartPosition, cs.TokenizerPosition - TokenStartPosition).Trim
                    Else
                        cs.TokenizerPosition += 1
                        Token = cs.Code.Substring(TokenStartPosition, cs.TokenizerPosition - TokenStartPosition).Trim
                    End If

                    'must the token be added to the token list
                    If Token <> "" Then
                        If Not DoIncludeDirective Then
                            Result.Add(New BxCodeToken(Token, cs, cs.TokenizerLineCounter))
                            TokenCount += 1
                        End If

                        'Start of include command?
                        If Token = "#include" Then
                            DoIncludeDirective = True

                        ElseIf DoIncludeDirective Then
                            ' Single quotes are doubled for the SQL literal, and exactly one
                            ' CodeSnippet row with that name must exist.
                            Dim dt As DataTable = mDB.GetDataTable(String.Format("SELECT * FROM CodeSnippet WHERE Name = '{0}'", Token.Replace("'", "''")))
                            If dt.Rows.Count = 0 Then
                                MsgBox(String.Format("Include CodeSnippet '{0}' not found!", Token))
                                Return Result
                            ElseIf dt.Rows.Count > 1 Then
                                MsgBox(String.Format("More than one '{0}' CodeSnippet!", Token))
                                Return Result
                            End If
                            ' The outer snippet's line is counted here because cs is replaced
                            ' next. The increment at the end of the pass would otherwise hit the
                            ' included snippet, which resetting ActualCharEndOfLine below
                            ' prevents.
                            If ActualCharEndOfLine Then cs.TokenizerLineCounter += 1
                            ' The outer snippet keeps its position in its own fields, so reading
                            ' resumes there once this one is exhausted.
                            cs = New BxIncludedCodeSnippet(CInt(dt.Rows(0)("CodeSnippetID")), False)

                            BxCodeSnippetInsertParameters.InsertMethodParameters(csds, cs, BxSpecialCompilerSettings.None)
                            If csds.CompilerError <> BxCsCompilerErrors.None Then
                                Return Result
                            End If
                            ActualCharEndOfLine = False
                            CSs.Add(cs)

                            DoIncludeDirective = False
                        End If
                    End If

                    TokenState = BxCsTokenType.[New]
                    EndFlag = False
                    EndDetectionFlag = False
                    ' After an include switch this is position 0 of the new snippet.
                    TokenStartPosition = cs.TokenizerPosition
                Else
                    cs.TokenizerPosition += 1
                End If
                ' Flushes a token that runs to the end of the code without a terminator, and
                ' moving TokenStartPosition to the end keeps it from being added twice. This is
                ' skipped while a snippet name is pending or inside a // comment.
                If cs.TokenizerPosition >= Len(cs.Code) AndAlso TokenStartPosition < Len(cs.Code) AndAlso Not DoIncludeDirective AndAlso Not WaitForEndOfLine Then
                    Dim LastToken As String = cs.Code.Substring(TokenStartPosition).Trim
                    If LastToken <> "" Then
                        Result.Add(New BxCodeToken(LastToken, cs, cs.TokenizerLineCounter))
                        TokenCount += 1
                    End If
                    TokenStartPosition = Len(cs.Code)
                End If
                ' Pops each exhausted included snippet, resumes the outer one at its saved
                ' position and emits "#endinclude" with the outer line. Looping covers nested
                ' includes that end at the same point; the root snippet is never popped.
                Do While cs.TokenizerPosition >= Len(cs.Code) And CSs.Count > 1
                    'End of an include detected
                    CSs.Remove(cs)
                    cs = CSs(CSs.Count - 1)
                    Result.Add(New BxCodeToken("#endinclude", cs, cs.TokenizerLineCounter))
                    TokenCount += 1
                    TokenState = BxCsTokenType.[New]
                    EndFlag = False
                    EndDetectionFlag = False
                    TokenStartPosition = cs.TokenizerPosition
                Loop
                If ActualCharEndOfLine Then cs.TokenizerLineCounter += 1
            Loop While cs.TokenizerPosition < Len(cs.Code)
            cs.TokenizerPosition += 1
            Return Result

        End Function
    End Class
End Namespace
