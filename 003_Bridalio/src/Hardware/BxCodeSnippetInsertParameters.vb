' Fills placeholders in a code snippet's source text with concrete values before it is compiled
' for the current chip job. The snippet's parameters are read from the chip database, together
' with the values stored for the active chip, memory and method type. Each parameter is replaced
' by name, and array parameters are expanded element by element. Next come fixed voltage and
' current tokens computed by BxProgrammerVoltages, then each BxCsParameter name with a value taken
' from the active memory, its block structure or the selected variant, and last each BxCsConstants
' name. cs.Code is rewritten in place. A name clash or an array overflow shows a message box, sets
' a pre-compiler error on csds and leaves early, so the code is only partly substituted.
Imports System.Text.RegularExpressions
Imports Bridalio.Database
Imports Bridalio.Shared

Namespace Hardware
    Public Class BxCodeSnippetInsertParameters
        ''' <summary>
        ''' Shared database handle for the chip database, fetched once for the type and used by
        ''' every call to read the parameter table.
        ''' </summary>
        Private Shared mDB As DBAccess = DBAccess.GetInstance(DataBaseEnum.ChipDb)

        ''' <summary>
        ''' Nothing is done unless csds.ChipWorkData is set; in that case cs.Code stays unchanged.
        ''' SpecialCompilerSettings changes only two things: the ReadInvalidBlockMarkup parameter
        ''' and the EndRowPlus1 constant.
        ''' </summary>
        Friend Shared Sub InsertMethodParameters(ByVal csds As BxCodeSnippetDataset, ByVal cs As BxIncludedCodeSnippet, Optional ByVal SpecialCompilerSettings As BxSpecialCompilerSettings = BxSpecialCompilerSettings.None)
            Dim sSql As String = ""
            If csds.ChipWorkData IsNot Nothing Then
                ' Lesen aller MethodParameter 
                sSql &= "SELECT * FROM CodeParameter cp" & Environment.NewLine
                ' The LEFT OUTER JOIN keeps every parameter of the snippet even when no value is
                ' stored. Because the chip, memory and method conditions sit in the ON clause and
                ' not the WHERE clause, a parameter without a match still comes back, with NULL
                ' value columns, instead of being dropped.
                sSql &= "  LEFT OUTER JOIN CodeParameterValue cpv" & Environment.NewLine
                sSql &= "    ON cpv.ParameterID = cp.ID" & Environment.NewLine
                sSql &= "   AND cpv.ChipID = " & csds.ChipWorkData.ChipData.ChipID
                If csds.ChipWorkData.JobType <> BxProgrammerJob.ReadSignatur Then
                    ' Signature reads are not tied to one memory area, so the memory filter is
                    ' added only for the other job types.
                    sSql &= String.Format("   AND cpv.ChipMemoryID = {0}{1}", csds.ChipWorkData.GetActivChipMemory.ChipMemoryID, Environment.NewLine)
                End If
                If csds.ChipWorkData.GetActiveJobCodeSnippetMethod IsNot Nothing Then
                    ' A value stored for the active method type and one stored for the wildcard
                    ' type -1 both match. The join can therefore return more than one row for the
                    ' same parameter.
                    sSql &= " AND (cpv.MethodType= " & csds.ChipWorkData.GetActiveJobCodeSnippetMethod.MethodType
                    sSql &= "      OR cpv.MethodType= -1)"
                End If
                sSql &= " WHERE cp.CodeSnippetID = " & csds.CodeSnippetID
                ' Longest names come first because the array and sizeof replacements below are
                ' plain text matches without word boundaries. For example, with parameters A[] and
                ' BA[], replacing "A[0]" first would also hit inside "BA[0]"; handling BA first
                ' avoids that.
                sSql &= " ORDER BY LENGTH(cp.Name) DESC"
                Dim sourceTable As DataTable = mDB.GetDataTable(sSql)
                For Each dbRow As DataRow In sourceTable.Rows
                    Dim name As String = dbRow("Name").ToString
                    Dim value As String
                    ' Vorher pruefen, ob Parameter als Konstanten im CodeAra gebracht werden kann
                    If csds.CsPinConnects.ContainsKey(name) Then
                        ' An identifier that is both a pin name and a code parameter would be
                        ' ambiguous after replacement, so the whole substitution stops with a
                        ' pre-compiler error.
                        MsgBox(String.Format("The identifier '{0}' is used as pin name and as code parameter!", name))
                        csds.SetCompilerError(BxCsCompilerErrors.PreCompilerError)
                        Exit Sub
                    End If

                    ' A NULL, empty or "default" stored value (compared in any letter case) falls
                    ' back to the parameter's DefaultValue. For example, a stored "Default" uses
                    ' DefaultValue.
                    If IsDBNull(dbRow("Value")) OrElse dbRow("Value").ToString = "" OrElse dbRow("Value").ToString.ToLower = "default" Then
                        value = dbRow("DefaultValue").ToString
                    Else
                        value = dbRow("Value").ToString
                    End If

                    ' Bei Skripten eine Spezialbehandlung DESWEGEN??????
                    ' Parameter 'ReadInvalidBlockMarkup = 1' zwingend setzen,
                    ' da Skript bei der KEY-Eingabe anhand der Fehlermeldungen IAP-Signatur 
                    ' feststellt, ob ein Baustein Invalid ist...
                    If SpecialCompilerSettings = BxSpecialCompilerSettings.UseReadInvalidBlockInformation AndAlso name = "ReadInvalidBlockMarkup" Then
                        value = "1"
                    End If

                    ' User-Werte verwenden, wenn sie vorhanden sind
                    If dbRow("UserOption") Then
                        ' Every method of the active memory is searched. Exit For leaves only the
                        ' inner loop, so a match in a later method overrides an earlier one and
                        ' the last match wins. A user value also overrides the forced
                        ' ReadInvalidBlockMarkup value set just above.
                        For Each method As BxCodeSnippetMethod In csds.ChipWorkData.GetActivChipMemory.ChipCodeSnippetMethods
                            For Each parameter As BxChipMethodParameterUserSpecific In method.UserOptionMethodParameters
                                If parameter.ParameterName = name Then
                                    value = parameter.UserValue.ToString
                                    Exit For
                                End If
                            Next
                        Next
                    End If

                    ' Typen mit eckigen Klammern: name[] verwendet im Script Indeces
                    If name.EndsWith("[]") Then
                        ' Array values are a comma separated list in the same value field, so a
                        ' default or user value is split the same way.
                        Dim elementValues() As String = value.Split(","c)
                        ' The trailing "[]" is cut off so the bare name can be used in the index
                        ' and sizeof patterns.
                        name = name.Substring(0, Len(name) - 2)
                        ' Only the exact one-element value "-" takes this branch; "-,-" would
                        ' count as two elements.
                        If elementValues.GetUpperBound(0) = 0 AndAlso elementValues(0) = "-" Then
                            ' Array-Parameter mit unbestaetigtem Wert
                            ' Array-Size auf "0" setzen, damit weder Zuweisungen noch Abfragen der Size kompilieren
                            cs.Code = Replace(cs.Code, String.Format("sizeof({0})", name), "0", , , vbTextCompare)

                        Else

                            ' Example: value "3,7,9" for "Pins[]" replaces Pins[0] with 3, Pins[1]
                            ' with 7, Pins[2] with 9 and sizeof(Pins) with 3. References with a
                            ' higher index than the list has stay in the code unchanged.
                            For i = 0 To elementValues.GetUpperBound(0)
                                ' vbTextCompare makes the match ignore letter case, unlike the
                                ' whole-word regex used for scalar parameters.
                                cs.Code = Replace(cs.Code, String.Format("{0}[{1}]", name, i), elementValues(i), , , vbTextCompare)
                            Next

                            cs.Code = Replace(cs.Code, String.Format("sizeof({0})", name), (elementValues.GetUpperBound(0) + 1).ToString, , , vbTextCompare)
                        End If
                    Else
                        ' Scalar parameters are replaced only as whole words and with matching
                        ' letter case, so a name inside a longer identifier is left alone.
                        cs.Code = Regex.Replace(cs.Code, String.Format("\b{0}\b", name), value, RegexOptions.Multiline)
                    End If
                Next
                Dim Voltages As BxProgrammerVoltages
                ' A verify job uses the voltage level held in VerifyRunning; every other job uses
                ' nominal levels. Both use the standard pin connect mode and the BX48 device
                ' model.
                If csds.ChipWorkData.JobType = BxProgrammerJob.VerifyChip Then
                    Voltages = New BxProgrammerVoltages(csds.ChipWorkData, csds.ChipWorkData.VerifyRunning, BxPinConnectMode.Standard, csds.ChipWorkData.ProgrammerHardwareVersion, BxDeviceModel.BX48)
                Else
                    Voltages = New BxProgrammerVoltages(csds.ChipWorkData, BxVerifyVoltages.Nominal, BxPinConnectMode.Standard, csds.ChipWorkData.ProgrammerHardwareVersion, BxDeviceModel.BX48)
                End If
                ' Each supply token gets its value multiplied by 1000, with any comma turned into
                ' a dot so the number reads the same whatever culture ToString uses. For example,
                ' 4.5 becomes 4500, and a fractional product keeps a dot as decimal point.
                cs.Code = Regex.Replace(cs.Code, "\bV1_\b", (Voltages.V1 * 1000).ToString.Replace(",", "."), RegexOptions.Multiline)
                cs.Code = Regex.Replace(cs.Code, "\bV2_\b", (Voltages.V2 * 1000).ToString.Replace(",", "."), RegexOptions.Multiline)
                cs.Code = Regex.Replace(cs.Code, "\bVPP_\b", (Voltages.VPP * 1000).ToString.Replace(",", "."), RegexOptions.Multiline)
                cs.Code = Regex.Replace(cs.Code, "\bVHH_\b", (Voltages.VHH * 1000).ToString.Replace(",", "."), RegexOptions.Multiline)
                cs.Code = Regex.Replace(cs.Code, "\bVCC_\b", (Voltages.VCC * 1000).ToString.Replace(",", "."), RegexOptions.Multiline)
                cs.Code = Regex.Replace(cs.Code, "\bVCCIO_\b", (Voltages.VCCIO * 1000).ToString.Replace(",", "."), RegexOptions.Multiline)
                ' IMAX_ is not scaled; CInt rounds it to the nearest integer, with halves going to
                ' the even number.
                cs.Code = Regex.Replace(cs.Code, "\bIMAX_\b", CInt(Voltages.Imax).ToString, RegexOptions.Multiline)
                ' Hier die Suche nach den Konstanten:
                For Each enumValue As BxCsParameter In [Enum].GetValues(GetType(BxCsParameter))
                    Dim value As String
                    ' Fuer jede Konstante den passenden Wert einsetzen
                    Select Case enumValue
                        ' Read, verify and program jobs, including the option variants, use the
                        ' used range from the memory settings. Every other job uses the full
                        ' memory from its first to its last word.
                        Case BxCsParameter.StartAddress
                            Select Case csds.ChipWorkData.JobType
                                Case BxProgrammerJob.ReadChip, BxProgrammerJob.VerifyChip, BxProgrammerJob.ProgramChip, BxProgrammerJob.ProgramAfterVerify, _
                                    BxProgrammerJob.ReadChipOptions, BxProgrammerJob.VerifyChipOptions
                                    value = csds.ChipWorkData.GetActivChipMemorySettings.ChipMemoryFirstUsedWordAddress.ToString
                                Case Else
                                    value = csds.ChipWorkData.GetActivChipMemory.ChipMemoryFirstWordAddress.ToString
                            End Select

                        Case BxCsParameter.EndAddress
                            Select Case csds.ChipWorkData.JobType
                                Case BxProgrammerJob.ReadChip, BxProgrammerJob.VerifyChip, BxProgrammerJob.ProgramChip, BxProgrammerJob.ProgramAfterVerify, _
                                    BxProgrammerJob.ReadChipOptions, BxProgrammerJob.VerifyChipOptions
                                    value = csds.ChipWorkData.GetActivChipMemorySettings.ChipMemoryLastUsedWordAddress.ToString
                                Case Else
                                    value = csds.ChipWorkData.GetActivChipMemory.ChipMemoryLastWordAddress.ToString
                            End Select

                        ' This is the exclusive end of the same range; for example, a last address
                        ' of 2047 gives 2048.
                        Case BxCsParameter.EndAddressPlus1
                            Select Case csds.ChipWorkData.JobType
                                Case BxProgrammerJob.ReadChip, BxProgrammerJob.VerifyChip, BxProgrammerJob.ProgramChip, BxProgrammerJob.ProgramAfterVerify, _
                                    BxProgrammerJob.ReadChipOptions, BxProgrammerJob.VerifyChipOptions
                                    value = (csds.ChipWorkData.GetActivChipMemorySettings.ChipMemoryLastUsedWordAddress + 1).ToString
                                Case Else
                                    value = (csds.ChipWorkData.GetActivChipMemory.ChipMemoryLastWordAddress + 1).ToString
                            End Select

                        ' Rows are pages. The start block times WordsPerBlock divided by
                        ' WordsPerPage is truncated by Int; for example, start block 2, 4096 words
                        ' per block and 512 words per page give row 16.
                        Case BxCsParameter.StartRow
                            ' Berechnen der ersten Zeile, die vom User programmiert, verifiziert oder gelesen werden soll
                            ' Seiten, die zu einem Block gehören, der nicht ins UserSegment faellt, bleiben dabei unbeachtet.
                            value = Int(csds.ChipWorkData.ChipWorkDataSettings.UserAreaStartBlock * csds.ChipWorkData.GetActivChipMemory.WordsPerBlock / csds.ChipWorkData.GetActivChipMemory.WordsPerPage).ToString

                        Case BxCsParameter.InvalidBlockMarkupPosition
                            ' Position des Wortes, das die Informationen zur Invalid-Markierung beinhaltet
                            ' ( = erstes Wort, das ausgewertet werden kann)
                            ' Zurzeit nur zum Einschreiben der Informationen
                            ' 0 falls nicht festgelegt => Könnte aber noch bei den Xilinx-Bausteinen verwendet werden (before design buffer oder so...)
                            If csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Count > 0 Then
                                ' All positions are computed from block 0 only. Its start plus
                                ' WordsPerPage minus SpareWordsPerPage is the first spare word of
                                ' the first page; for example, start 0, 528 words per page and 16
                                ' spare words give 512.
                                Select Case csds.ChipWorkData.GetActivChipMemory.InvalidBlockMarkupPosition
                                    Case BxInvalidBlockMarkupPosition.FirstPageFirstSpareByte
                                        ' Erstes SpareBytes abwärts z.B. AT91F040
                                        value = (csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Item(0).StartAddress + _
                                        csds.ChipWorkData.GetActivChipMemory.WordsPerPage - _
                                        csds.ChipWorkData.GetActivChipMemory.SpareWordsPerPage).ToString

                                    ' Five words past the first spare word, which is the sixth
                                    ' spare word; with the numbers above this is 517.
                                    Case BxInvalidBlockMarkupPosition.FirstPageSixthSpareByte
                                        ' das 6. Spare_Bytes Addresssen aufwärts z.B. AT89C51CC03
                                        value = (csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Item(0).StartAddress + _
                                        csds.ChipWorkData.GetActivChipMemory.WordsPerPage - _
                                        csds.ChipWorkData.GetActivChipMemory.SpareWordsPerPage + 5).ToString

                                    ' Counted back from the end of block 0: EndAddress minus
                                    ' SpareWordsPerPage plus 1 is the first spare word of that
                                    ' block's last page. For example, end 1023 with 16 spare words
                                    ' gives 1008.
                                    Case BxInvalidBlockMarkupPosition.LastPageFirstSpareByte
                                        ' das 1. Spare_Bytes Addresssen abwärts z.B. AT90CAN128 und T88xxx-Bausteine
                                        value = (csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Item(0).EndAddress - _
                                        csds.ChipWorkData.GetActivChipMemory.SpareWordsPerPage + 1).ToString
                                    Case Else
                                        ' 0 falls nicht festgelegt => Koennte aber noch bei den Xilinx-Bausteinen verwendet werden (before design buffer oder so...)
                                        value = "0"
                                End Select
                            Else
                                ' A memory without any blocks gets position 0.
                                value = "0"
                            End If

                        ' This is the last row, inclusive: (start block + block count) times pages
                        ' per block, minus 1, with Int applied after the subtraction. For example,
                        ' start block 2 and count 2 with 8 pages per block give 4*8-1 = 31.
                        Case BxCsParameter.EndRow
                            ' letzte  zu programmierende,  zu verifizierende  oder zu lesende Zeile,
                            ' Seiten, die zu einem Block gehören, der nicht ins UserSegment faellt, bleiben dabei unbeachtet.
                            value = Int((csds.ChipWorkData.ChipWorkDataSettings.UserAreaStartBlock + csds.ChipWorkData.ChipWorkDataSettings.UserAreaNumberOfBlocks) * csds.ChipWorkData.GetActivChipMemory.WordsPerBlock / csds.ChipWorkData.GetActivChipMemory.WordsPerPage - 1).ToString

                        ' Normally this is the exclusive end of the user area. With
                        ' UseReadInvalidBlockInformation it covers all blocks of the chip instead,
                        ' so invalid-block markers can be read on every row; for example, 64
                        ' blocks of 8 pages give 512.
                        Case BxCsParameter.EndRowPlus1
                            If SpecialCompilerSettings = BxSpecialCompilerSettings.UseReadInvalidBlockInformation Then
                                ' all rows on this chip
                                value = (Int(csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Count * csds.ChipWorkData.GetActivChipMemory.WordsPerBlock / csds.ChipWorkData.GetActivChipMemory.WordsPerPage)).ToString
                            Else
                                ' Same formula as EndRow without the minus 1; the example above
                                ' gives 32.
                                value = (Int((csds.ChipWorkData.ChipWorkDataSettings.UserAreaStartBlock + csds.ChipWorkData.ChipWorkDataSettings.UserAreaNumberOfBlocks) * csds.ChipWorkData.GetActivChipMemory.WordsPerBlock / csds.ChipWorkData.GetActivChipMemory.WordsPerPage)).ToString
                            End If

                        Case BxCsParameter.WaitTimeAfterPowerUp
                            ' The unit suffix "ms" is appended to the number, so the token
                            ' becomes, for example, 10ms.
                            value = csds.ChipWorkData.ChipData.WaitTimeAfterPowerUp.ToString & "ms"

                        Case BxCsParameter.BitsPerWord
                            value = csds.ChipWorkData.GetActivChipMemory.BitsPerAddress.ToString

                        Case BxCsParameter.WordsPerPage
                            value = csds.ChipWorkData.GetActivChipMemory.WordsPerPage.ToString

                        Case BxCsParameter.WordsPerBlock
                            value = csds.ChipWorkData.GetActivChipMemory.WordsPerBlock.ToString

                        Case BxCsParameter.PagesPerBlock
                            ' Math.Max keeps a WordsPerPage of zero from dividing by zero, and
                            ' CInt rounds the quotient. For example, 4096/512 gives 8.
                            value = CInt(csds.ChipWorkData.GetActivChipMemory.WordsPerBlock / Math.Max(1, csds.ChipWorkData.GetActivChipMemory.WordsPerPage)).ToString

                        Case BxCsParameter.BlockStartAddress
                            ' Block arrays are indexed by BlockNumber, not by position in the
                            ' list, and sizeof gets the block count. With value empty, the shared
                            ' replacement after the Select then deletes any remaining bare
                            ' BlockStartAddress, including in an indexed reference that had no
                            ' matching block.
                            For Each block As BxBlock In csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks
                                cs.Code = Replace(cs.Code, String.Format("{0}[{1}]", enumValue.ToString, block.BlockNumber), block.StartAddress.ToString, , , vbTextCompare)
                            Next
                            cs.Code = Replace(cs.Code, String.Format("sizeof({0})", enumValue.ToString), csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Count.ToString, , , vbTextCompare)
                            value = ""

                        Case BxCsParameter.BlockEndAddress
                            For Each block As BxBlock In csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks
                                cs.Code = Replace(cs.Code, String.Format("{0}[{1}]", enumValue.ToString, block.BlockNumber), block.EndAddress.ToString, , , vbTextCompare)
                            Next
                            cs.Code = Replace(cs.Code, String.Format("sizeof({0})", enumValue.ToString), csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Count.ToString, , , vbTextCompare)
                            value = ""

                        ' The length counts both ends; for example, start 0 and end 4095 give
                        ' 4096.
                        Case BxCsParameter.BlockLength
                            For Each block As BxBlock In csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks
                                cs.Code = Replace(cs.Code, String.Format("{0}[{1}]", enumValue.ToString, block.BlockNumber), (block.EndAddress - block.StartAddress + 1).ToString, , , vbTextCompare)
                            Next
                            cs.Code = Replace(cs.Code, String.Format("sizeof({0})", enumValue.ToString), csds.ChipWorkData.GetActivChipMemory.BlockStructure.Blocks.Count.ToString, , , vbTextCompare)
                            value = ""

                        Case BxCsParameter.SignatureCount
                            value = csds.ChipWorkData.SelectedChipVariantData.SignatureCount.ToString

                        Case BxCsParameter.SignatureAddress
                            ' Indexes run from 0 to SignatureCount-1, and sizeof gets the count.
                            For lp = 0 To csds.ChipWorkData.SelectedChipVariantData.SignatureCount - 1
                                cs.Code = Replace(cs.Code, String.Format("{0}[{1}]", enumValue.ToString, lp), csds.ChipWorkData.SelectedChipVariantData.Signature(lp).Address.ToString, , , vbTextCompare)
                            Next
                            cs.Code = Replace(cs.Code, String.Format("sizeof({0})", enumValue.ToString), csds.ChipWorkData.SelectedChipVariantData.SignatureCount.ToString, , , vbTextCompare)
                            value = ""
                            ' Any SignatureAddress[ still left in the code means the snippet uses
                            ' an index past the count, which stops the substitution with a
                            ' pre-compiler error.
                            If cs.Code.IndexOf(enumValue.ToString & "[") > 0 Then
                                MsgBox(String.Format("Overflow at '{0}' parameter!", enumValue.ToString))
                                csds.SetCompilerError(BxCsCompilerErrors.PreCompilerError)
                                Exit Sub
                            End If

                        Case BxCsParameter.SignatureData
                            For lp = 0 To csds.ChipWorkData.SelectedChipVariantData.SignatureCount - 1
                                cs.Code = Replace(cs.Code, String.Format("{0}[{1}]", enumValue.ToString, lp), csds.ChipWorkData.SelectedChipVariantData.Signature(lp).Data.ToString, , , vbTextCompare)
                            Next
                            cs.Code = Replace(cs.Code, String.Format("sizeof({0})", enumValue.ToString), csds.ChipWorkData.SelectedChipVariantData.SignatureCount.ToString, , , vbTextCompare)
                            value = ""
                            ' Same overflow check as for SignatureAddress, applied to the data
                            ' array.
                            If cs.Code.IndexOf(enumValue.ToString & "[") > 0 Then
                                MsgBox(String.Format("Overflow at '{0}' parameter!", enumValue.ToString))
                                csds.SetCompilerError(BxCsCompilerErrors.PreCompilerError)
                                Exit Sub
                            End If

                        Case BxCsParameter.FirmwareVersion
                            ' The firmware version is inserted exactly as it is, without
                            ' formatting.
                            value = csds.ChipWorkData.ProgrammerFirmwareVersion

                        Case BxCsParameter.AdapterSRClockPin
                            value = csds.ChipWorkData.SelectedChipVariantData.AdapterShiftRegisterClockPin.ToString

                        Case BxCsParameter.AdapterSRDataPin
                            value = csds.ChipWorkData.SelectedChipVariantData.AdapterShiftRegisterDataPin.ToString

                        Case BxCsParameter.AdapterSRBits
                            value = csds.ChipWorkData.SelectedChipVariantData.AdapterAddressExtensionBits.ToString

                        Case BxCsParameter.AdapterSRStartAddressBit
                            value = csds.ChipWorkData.SelectedChipVariantData.AdapterAddressExtension.ToString

                        ' An enum member with no case here shows a message and is then replaced by
                        ' an empty string, so its name disappears from the code.
                        Case Else
                            MsgBox(String.Format("Der MethodParameter {0} muss noch in der 'InsertMethodParameters' eingepflegt werden!", enumValue))
                            value = ""
                    End Select
                    ' Whole-word replacement of the member name with matching letter case. For the
                    ' array members value is empty, which removes the leftover bare names.
                    cs.Code = Regex.Replace(cs.Code, String.Format("\b{0}\b", enumValue), value, RegexOptions.Multiline)
                Next
                For Each enumValue As BxCsConstants In [Enum].GetValues(GetType(BxCsConstants))
                    ' Each BxCsConstants member name is replaced as a whole word by
                    ' Number.BxValPlus of the member's value converted to Byte. CByte requires
                    ' that value to fit in a Byte.
                    cs.Code = Regex.Replace(cs.Code, String.Format("\b{0}\b", enumValue.ToString), Number.BxValPlus(CByte(enumValue)).ToString, RegexOptions.Multiline)
                Next
            End If
        End Sub

    End Class
End Namespace
