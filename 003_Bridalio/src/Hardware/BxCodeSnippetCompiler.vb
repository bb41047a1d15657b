' Compiles a stored code snippet into a BxCodeSnippetDataset, prints a text listing of the result
' and packs its byte code into one array. CompileSnippet loads the snippet and runs parameter
' insertion, tokenizing, preprocessing and compilation on one dataset, returning as soon as a
' stage sets CompilerError. After a successful compile it warns about adapted pins that have no
' PinDriver statement. CreateListFile and GetByteArray both read the SnippetCommands that
' compilation leaves in the dataset. Callers get the single shared instance through GetInstance.
Imports Bridalio.Cs

Namespace Hardware
    Public Class BxCodeSnippetCompiler
        ''' <summary>
        ''' Holds the one instance, created on the first GetInstance call and reused after that.
        ''' </summary>
        Shared mCodeSnippetCompiler As BxCodeSnippetCompiler
        Public Shared Function GetInstance() As BxCodeSnippetCompiler
            If mCodeSnippetCompiler Is Nothing Then
                mCodeSnippetCompiler = New BxCodeSnippetCompiler
            End If
            Return mCodeSnippetCompiler
        End Function

        ''' <summary>
        ''' Private, so the only way to get an instance is GetInstance.
        ''' </summary>
        Private Sub New()

        End Sub

        ''' <summary>
        ''' Compiles the Code Snippet with the CodeSnippetID
        ''' </summary>
        ''' <param name="CodeSnippetID">ID of the Code Snippet</param>
        ''' <param name="ChipWorkData">Current ChipWorkData (for preprocessor defines)</param>
        ''' <param name="SpecialCompilerSettings">Compiler will be set to Test/Debug Mode, depending on SpecialCompilerSettings</param>
        ''' <returns>Compiled Code Snippet</returns>
        Public Function CompileSnippet(CodeSnippetID As Integer, ChipWorkData As BxChipWorkData, Optional SpecialCompilerSettings As BxSpecialCompilerSettings = BxSpecialCompilerSettings.None) As BxCodeSnippetDataset
            Dim ReturnCodeSnippetDs As New BxCodeSnippetDataset
            Dim IncludedCodeSnippet As New BxIncludedCodeSnippet(CodeSnippetID, True)

            ' Whitespace-only code counts as empty. The dataset then carries only the error, with
            ' no ChipWorkData or CodeSnippetID set.
            If IncludedCodeSnippet.Code.Trim() = "" Then
                ReturnCodeSnippetDs.SetCompilerError(BxCsCompilerErrors.NoOrEmptyCodeSnippet)
                Return ReturnCodeSnippetDs
            End If

            ReturnCodeSnippetDs.ChipWorkData = ChipWorkData
            ReturnCodeSnippetDs.CodeSnippetID = CodeSnippetID
            ReturnCodeSnippetDs.InitCompiler()


            BxCodeSnippetInsertParameters.InsertMethodParameters(ReturnCodeSnippetDs, IncludedCodeSnippet, SpecialCompilerSettings)
            ' Each stage is checked before the next one runs. Tokenize has no check of its own, so
            ' its errors show up only after PreProcessor has also run.
            If ReturnCodeSnippetDs.CompilerError Then Return ReturnCodeSnippetDs

            ReturnCodeSnippetDs.Tokenize(IncludedCodeSnippet)
            ReturnCodeSnippetDs.PreProcessor(IncludedCodeSnippet)
            If ReturnCodeSnippetDs.CompilerError Then Return ReturnCodeSnippetDs

            BxCsCompile.StartCompilation(ReturnCodeSnippetDs)
            If ReturnCodeSnippetDs.CompilerError Then Return ReturnCodeSnippetDs

            Dim MissingPinDriversinDs As String = ""
            ' The pin check is skipped when no ChipWorkData is given or the job is a pin
            ' connection test.
            If ChipWorkData IsNot Nothing AndAlso ChipWorkData.JobType <> BxProgrammerJob.PinConnectionTest Then
                For i As Byte = 0 To ChipWorkData.SelectedChipVariantData.AdaptedPinCount - 1
                    Dim PinName As String = ChipWorkData.SelectedChipVariantData.AdaptedPinName(i)
                    ' Skip SR_XXX Pins
                    If PinName = "SR_Clock" OrElse PinName = "SR_Data" Then Continue For
                    ' Pins found in PinDriverStatementsFound are left out and the rest are joined
                    ' with ", ", so missing pins A and B give "A, B". The warning is only a
                    ' message box, and the dataset is still returned without an error.
                    If ReturnCodeSnippetDs.PinDriverStatementsFound.Contains(PinName) Then Continue For
                    If MissingPinDriversinDs <> "" Then MissingPinDriversinDs &= ", "
                    MissingPinDriversinDs &= PinName
                Next
                If MissingPinDriversinDs <> "" Then MsgBox("Warning: No PinDriver Statement found for following pins: " & MissingPinDriversinDs)
            End If

            Return ReturnCodeSnippetDs
        End Function

        ''' <summary>
        ''' Returns "" unless test and debug features are allowed. Otherwise it builds one line per
        ''' command, then lists the functions, RAM globals and registers, writes the text to
        ''' listfile.txt on the desktop and returns the same text.
        ''' </summary>
        Public Function CreateListFile(csDs As BxCodeSnippetDataset) As String
            Dim sb As New System.Text.StringBuilder
            ' Starting at -1 makes any non-negative line number count as new, so the first command
            ' gets its source line.
            Dim OldSourceCodeLineNumber As Integer = -1
            Dim OldSourceCodeCodeSnippet As BxIncludedCodeSnippet = Nothing

            If Not GlobalProgrammerSettings.AllowTestAndDebugFeatures() Then Return ""

            For Each Item As BxCodesnippetCommand In csDs.SnippetCommands
                ' The address is four hex digits, so csAddress 26 gives "001A: " followed by a
                ' tab.
                Dim OutputString As String = String.Format("{0}: {1}", String.Format("{0:X4}", Item.csAddress), vbTab)

                Select Case Item.Command
                    Case BxCsCommands.INCLUDESTART
                        ' Include markers frame the included code: the start marker gets a blank
                        ' line before it and "<--", and the end marker gets "-->" and a blank line
                        ' after it.
                        OutputString = Environment.NewLine & OutputString
                        OutputString &= "<-- " & Item.SourceCodeCodeSnippet(Item.SourceCodeLineNumber).Trim
                    Case BxCsCommands.INCLUDEEND
                        OutputString &= String.Format("    {0} -->", Item.SourceCodeCodeSnippet(Item.SourceCodeLineNumber).Trim)
                        OutputString &= Environment.NewLine

                    Case Else
                        If Item.ByteCodeCount > 0 Then
                            ' The first byte code byte is read as the command and shown by its
                            ' BxCsCommands name.
                            Dim sCommand As Byte = Item(0)
                            Dim SpaceString As String


                            ' Padding after the bytes depends on the byte count: 20 spaces for 4
                            ' bytes, 4 spaces for 8 bytes and 26 spaces otherwise.
                            Select Case Item.ByteCodeCount
                                Case 4
                                    SpaceString = New String(" "c, 20)
                                Case 8
                                    SpaceString = New String(" "c, 4)
                                Case Else
                                    SpaceString = New String(" "c, 26)
                            End Select

                            ' Pads the command name to 8 characters, so a 4-letter name gets 4
                            ' spaces. Math.Max gives names of 8 or more characters no padding.
                            Dim fillString As String = New String(" "c, Math.Max(0, 8 - Len(CType(sCommand, BxCsCommands).ToString())))
                            OutputString &= CType(sCommand, BxCsCommands).ToString() & fillString & Item.GetByteCodeString() & SpaceString
                        Else
                            Dim SpaceString As String
                            SpaceString = New String(" "c, 40)
                            ' Commands with no byte code show "- " in the byte column.
                            OutputString &= "- " & SpaceString
                        End If


                        ' Source text is appended only when the line number rises or the snippet
                        ' changes, so several commands from one source line show it once. The
                        ' printed number is one less than the index passed to the snippet.
                        If Item.SourceCodeLineNumber > OldSourceCodeLineNumber OrElse Item.SourceCodeCodeSnippet IsNot OldSourceCodeCodeSnippet Then
                            If Item.SourceCodeCodeSnippet IsNot Nothing Then
                                OutputString &= String.Format(" //{0}: {1}", Item.SourceCodeLineNumber - 1, Item.SourceCodeCodeSnippet(Item.SourceCodeLineNumber) & vbTab)
                            End If
                        End If


                End Select
                sb.AppendLine(OutputString)
                ' Updated for every command, include markers too.
                OldSourceCodeLineNumber = Item.SourceCodeLineNumber
                OldSourceCodeCodeSnippet = Item.SourceCodeCodeSnippet
            Next
            sb.AppendLine()

            ' Functions
            sb.AppendLine("Functions")
            For Each FuncData As BxCodeFunction In csDs.CsFunctions.Values
                ' Each function line shows a four-digit hex address, followed by its variables
                ' indented with two-digit hex addresses.
                sb.AppendLine(String.Format("0x{0:X4}: {1}", FuncData.CodeAddress, FuncData.FunctionName))
                For Each item As BxCodeVariable In FuncData.FunctionVariables.Values
                    sb.AppendLine(String.Format("      0x{0:X2}: {1}", item.Address, item.Name))
                Next
            Next
            sb.AppendLine()

            ' RAM Variables
            sb.AppendLine("Global Variables")
            ' Globals are scanned twice and filtered by type, so a variable that is neither RAM
            ' nor Register appears in neither section.
            For Each item As BxCodeVariable In csDs.CsGlobalVariables.Values
                If item.Type = BxCsVariableType.RAM Then sb.AppendLine(String.Format("0x{0:X2}: {1}", item.Address, item.Name))
            Next
            sb.AppendLine()

            ' Global Registers
            sb.AppendLine("Global Register")
            For Each item As BxCodeVariable In csDs.CsGlobalVariables.Values
                If item.Type = BxCsVariableType.Register Then sb.AppendLine(String.Format("0x{0:X2}: {1}", item.Address, item.Name))
            Next

            ' StreamWriter overwrites any earlier listfile.txt.
            Dim sw As New System.IO.StreamWriter(Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\listfile.txt")
            sw.Write(sb.ToString)
            sw.Flush()
            sw.Close()

            Return sb.ToString
        End Function

        ''' <summary>
        ''' Concatenates the byte code of the commands in collection order. The buffer has 16385
        ''' elements, so the total must fit in it or Array.Copy throws.
        ''' </summary>
        Public Function GetByteArray(SnippetCommands As ObjectModel.Collection(Of BxCodesnippetCommand)) As Byte()
            Dim sData(16384) As Byte

            Dim DataIndex As Integer
            For Each Item As BxCodesnippetCommand In SnippetCommands
                If Item.ByteCodeCount > 0 Then
                    Array.Copy(Item.GetByteCodeArrayCopy, 0, sData, DataIndex, Item.ByteCodeCount)
                    DataIndex += Item.ByteCodeCount
                End If
            Next
            ' Shrinks the buffer to the bytes used: commands of 4 and 8 bytes give DataIndex 12
            ' and a 12-byte result, and no byte code gives ReDim to -1, an empty array.
            ReDim Preserve sData(DataIndex - 1)

            Return sData
        End Function

    End Class

End Namespace
