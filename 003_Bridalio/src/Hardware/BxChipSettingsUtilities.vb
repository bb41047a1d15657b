' Builds readable summaries of the chip option settings that differ from their defaults, as one
' text or as an array of lines. The public entry points join one line from the chip work data
' settings (the split option) with the lines GetNonStandardChipMemorySettings produces for every
' chip memory. Each private helper decides what counts as non-standard by building a fresh default
' object for the same chip variant or memory and comparing field by field. The defaults therefore
' come from those constructors, not from stored values. Every entry ends with a newline, and the
' array variants rely on that when splitting.
Namespace Hardware

    Public Class BxChipSettingsUtilities

        Public Shared Function GetNonStandardOptionsString(ByVal Settings As BxChipOptionSettings, ByVal ForCodeSnippetProgrammer As Boolean) As String
            ' A null settings object yields Nothing, not the no-options text.
            If (Settings Is Nothing) Then Return Nothing

            Dim TextResult As String = GetNonStandardChipDataSettings(Settings.ChipWorkDataSettings)

            For Each ChipMemoryItem As BxChipMemory In Settings.ChipMemories
                ' Each memory's lines are appended in collection order after the split-option
                ' line.
                TextResult = TextResult & GetNonStandardChipMemorySettings(ChipMemoryItem, Settings.ChipWorkDataSettings.ChipVariantID, ForCodeSnippetProgrammer)
            Next

            ' An empty result means no helper found a difference. The localized fallback makes the
            ' result non-empty for any non-null settings.
            If String.IsNullOrEmpty(TextResult) Then
                TextResult = Bridalio.Localizer.StringProvider.Strings.Chip.Options.NoSpecialOptionsUsed
            End If

            Return TextResult
        End Function

        Public Shared Function GetNonStandardOptionsStringArray(ByVal Settings As BxChipOptionSettings, ByVal ForCodeSnippetProgrammer As Boolean) As String()
            If (Settings Is Nothing) Then Return Nothing
            ' Trim removes the newline that ends the last entry, so the split leaves no trailing
            ' empty element. With the fallback text the array has a single element.
            Return Split(GetNonStandardOptionsString(Settings, ForCodeSnippetProgrammer).Trim(), Environment.NewLine)
        End Function

        ''' <summary>
        ''' Unlike the settings overload, this one reads the memories from the work data's chip
        ''' data, does not trim and never substitutes the fallback text.
        ''' </summary>
        Public Shared Function GetNonStandardOptionsStringArray(ByVal ChipWorkData As BxChipWorkData, ByVal ForCodeSnippetProgrammer As Boolean) As String()
            If (ChipWorkData Is Nothing) Then Return Nothing

            Dim TextResult As String = GetNonStandardChipDataSettings(ChipWorkData.ChipWorkDataSettings)

            For Each ChipMemoryItem As BxChipMemory In ChipWorkData.ChipData.ChipMemories
                TextResult = TextResult & GetNonStandardChipMemorySettings(ChipMemoryItem, ChipWorkData.ChipWorkDataSettings.ChipVariantID, ForCodeSnippetProgrammer)
            Next

            ' Because each entry ends with a newline, the array ends with an empty element. When
            ' nothing differs, Split of an empty string returns one empty element.
            Return Split(TextResult, Environment.NewLine)
        End Function

        Private Shared Function GetNonStandardChipDataSettings(ByVal ChipWorkDataSettings As BxChipWorkDataSettings) As String

            If (ChipWorkDataSettings Is Nothing) Then Return Nothing

            Dim TextResult As New System.Text.StringBuilder

            ' Reference object holding the default values for this chip variant. The -1 and
            ' empty-string arguments are passed as they stand, and only SplitOption is compared
            ' against it.
            Dim Standard As New BxChipWorkDataSettings(ChipWorkDataSettings.ChipVariantID, -1, "")

            ' not in each case:
            If ChipWorkDataSettings.SplitOption <> Standard.SplitOption Then

                Dim Text As String = Bridalio.Localizer.StringProvider.WithColon(Bridalio.Localizer.StringProvider.Strings.Chip.Options.Split.SplitOptions)

                ' A split option outside the listed cases still writes the label, just without a
                ' description after it.
                Select Case ChipWorkDataSettings.SplitOption
                    Case BxSplitOptions.All
                        Text = Text & Bridalio.Localizer.StringProvider.Strings.Chip.Options.Split.AllBytes0123
                    Case BxSplitOptions.Even
                        Text = Text & Bridalio.Localizer.StringProvider.Strings.Chip.Options.Split.Even024
                    Case BxSplitOptions.Odd
                        Text = Text & Bridalio.Localizer.StringProvider.Strings.Chip.Options.Split.Odd135
                    Case BxSplitOptions.FirstFromFour
                        Text = Text & Bridalio.Localizer.StringProvider.Strings.Chip.Options.Split.FirstOfFour048
                    Case BxSplitOptions.SecondFromFour
                        Text = Text & Bridalio.Localizer.StringProvider.Strings.Chip.Options.Split.SecondOfFour159
                    Case BxSplitOptions.ThirdFromFour
                        Text = Text & Bridalio.Localizer.StringProvider.Strings.Chip.Options.Split.ThirdOfFour2610
                    Case BxSplitOptions.FourthFromFour
                        Text = Text & Bridalio.Localizer.StringProvider.Strings.Chip.Options.Split.FourthOfFour3711
                End Select

                ' AppendLine ends the entry, so the memory lines that follow start on their own
                ' line.
                TextResult.AppendLine(Text)
            End If

            Return TextResult.ToString
        End Function

        Private Shared Function GetNonStandardChipMemorySettings(ByVal ChipMemory As BxChipMemory, ByVal ChipVariantID As Integer, ByVal ForCodeSnippetProgrammer As Boolean) As String

            If (ChipMemory Is Nothing) Then Return Nothing

            Dim TextResult As New System.Text.StringBuilder

            Dim StandardWorkDataSettings As New BxChipWorkDataSettings(ChipVariantID, -1, "")

            ' Default memory for the same chip and memory IDs. Its UserSettings supply the
            ' addresses and sector protection that an unchanged memory would have.
            Dim StandardChipMemory As New BxChipMemory(ChipMemory.ChipID, ChipMemory.ChipMemoryID, False)

            ' The buffer offset counts only when a specific buffer area is enabled. A changed
            ' address with the flag off is not reported.
            If (ChipMemory.UserSettings.UseSpecificBufferArea AndAlso ChipMemory.UserSettings.BufferFirstUsedWordAddress <> StandardChipMemory.UserSettings.BufferFirstUsedWordAddress) Then
                TextResult.Append(Bridalio.Localizer.StringProvider.WithColon(Bridalio.Localizer.StringProvider.Strings.Chip.Options.Offset.BufferOffsetAddress))
                TextResult.AppendLine(GetHexDecNumberText(ChipMemory.UserSettings.BufferFirstUsedWordAddress))
            End If

            ' The first and last chip addresses are reported independently, each only if it
            ' differs from the default whole-memory bound.
            If (ChipMemory.UserSettings.UseSpecificChipMemoryArea) Then
                If (ChipMemory.UserSettings.ChipMemoryFirstUsedWordAddress <> StandardChipMemory.UserSettings.ChipMemoryFirstUsedWordAddress) Then
                    TextResult.Append(Bridalio.Localizer.StringProvider.Strings.Chip.Options.Offset.ChipOffset & " ")
                    TextResult.Append(Bridalio.Localizer.StringProvider.WithColon(Bridalio.Localizer.StringProvider.Strings.Chip.Options.Offset.SpecificAddress))
                    TextResult.AppendLine(GetHexDecNumberText(ChipMemory.UserSettings.ChipMemoryFirstUsedWordAddress))
                End If

                If (ChipMemory.UserSettings.ChipMemoryLastUsedWordAddress <> StandardChipMemory.UserSettings.ChipMemoryLastUsedWordAddress) Then
                    TextResult.Append(Bridalio.Localizer.StringProvider.WithColon(Bridalio.Localizer.StringProvider.Strings.Chip.Options.Offset.LastUsedChipAddress))
                    TextResult.AppendLine(GetHexDecNumberText(ChipMemory.UserSettings.ChipMemoryLastUsedWordAddress))
                End If

            End If

            ' Sector protection is reported once: at the first differing block the whole user
            ' array is listed and the loop exits. The loop bound comes from the user array, and
            ' the reference array is read at the same positions.
            For BlockIndex As Integer = 0 To ChipMemory.UserSettings.SectorProtection.GetUpperBound(0)
                If (ChipMemory.UserSettings.SectorProtection(BlockIndex) <> StandardChipMemory.UserSettings.SectorProtection(BlockIndex)) Then
                    TextResult.AppendLine(Bridalio.Localizer.StringProvider.WithColon(Bridalio.Localizer.StringProvider.Strings.Chip.Methods.Verify.SectorProtection) & [Shared].Number.GetTextListingFromArray(ChipMemory.UserSettings.SectorProtection))
                    Exit For
                End If
            Next

            ' The flag chooses between code-snippet methods and ordinary chip memory methods. Both
            ' branches format parameters in the same way.
            If (ForCodeSnippetProgrammer) Then

                For Each CodeSnippetMethod As BxCodeSnippetMethod In ChipMemory.ChipCodeSnippetMethods
                    For Each UserOptionParam In CodeSnippetMethod.UserOptionMethodParameters
                        Dim Value = UserOptionParam.UserValue
                        If Value <> UserOptionParam.DefaultValue Then
                            Dim ValueText As String
                            ' Parameter numbers below 512 are shown as the name and a hexadecimal
                            ' value with an h suffix. Numbers of 512 and above get the memory name
                            ' as a prefix and a decimal value.
                            If (UserOptionParam.ParameterNumber < 512) Then
                                ValueText = UserOptionParam.ParameterName & ": " & Hex(UserOptionParam.UserValue.ToString) & "h"
                            Else
                                Dim ParamName As String = UserOptionParam.ParameterName
                                ' Only the text after the first @ is kept, so a name such as
                                ' Cfg@Fuse is shown as Fuse.
                                If (ParamName.IndexOf("@") > -1) Then
                                    ParamName = ParamName.Substring(ParamName.IndexOf("@") + 1)
                                End If
                                ValueText = ChipMemory.Name & " " & ParamName & ": " & Value.ToString
                            End If
                            ' Contains searches the whole text built so far, so a parameter shared
                            ' by several methods is listed once. A line that is a substring of an
                            ' earlier line is also skipped.
                            If Not TextResult.ToString.Contains(ValueText) Then
                                TextResult.AppendLine(ValueText)
                            End If
                        End If
                    Next
                Next

            Else

                ' Same formatting and duplicate check as the code-snippet branch, over the
                ' memory's ordinary methods.
                For Each ChipMethod As BxMethod In ChipMemory.ChipMemoryMethods
                    For Each UserOptionParam In ChipMethod.UserOptionMethodParameters
                        Dim Value = UserOptionParam.UserValue
                        If Value <> UserOptionParam.DefaultValue Then
                            Dim ValueText As String
                            If (UserOptionParam.ParameterNumber < 512) Then
                                ValueText = UserOptionParam.ParameterName & ": " & Hex(UserOptionParam.UserValue.ToString) & "h"
                            Else
                                Dim ParamName As String = UserOptionParam.ParameterName
                                If (ParamName.IndexOf("@") > -1) Then
                                    ParamName = ParamName.Substring(ParamName.IndexOf("@") + 1)
                                End If
                                ValueText = ChipMemory.Name & " " & ParamName & ": " & Value.ToString
                            End If
                            If Not TextResult.ToString.Contains(ValueText) Then
                                TextResult.AppendLine(ValueText)
                            End If
                        End If
                    Next
                Next

            End If

            Return TextResult.ToString
        End Function

        Private Shared Function GetHexDecNumberText(ByVal Number As Int64) As String
            ' Gives the hex form, then the decimal form. For 4096 the second half reads 4096
            ' followed by the localized decimal abbreviation. The first half is the ConvertToHex
            ' text followed by the hex abbreviation.
            Return Bridalio.Shared.Formating.ConvertToHex(Number, 1, False) & " " & Bridalio.Localizer.StringProvider.Strings.Numbers.Base.HexadecimalNumberAbbreviation & " / " & Number.ToString & " " & Bridalio.Localizer.StringProvider.Strings.Numbers.Base.DecimalNumberAbbreviation
        End Function

    End Class

End Namespace
