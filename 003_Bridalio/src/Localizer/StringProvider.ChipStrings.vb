Imports Bridalio.Localizer

Namespace Localizer
Partial Public Class StringProvider
    Partial Public Class Strings
        Partial Public Class Chip

            Partial Public Class Options

                Partial Public Class Nand
                    ''' <summary>
                    ''' Nand option labels. Each getter stores nothing and calls GetStringByID again
                    ''' on every read. The number is the only link to the text, so changing 1799 to
                    ''' another value shows a different entry with no compile error.
                    ''' </summary>
                    Public Shared ReadOnly Property CheckForMaxAllowedNumberOfInvalidBlocksInUserArea() As String
                        Get
                            ' Every getter in this file passes False as the second argument; the
                            ' shown code never passes any other value.
                            Return GetStringByID(1799, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' Entries 1799 and 1800 are separate texts that differ only in scope. Swapping
                    ''' the two numbers swaps the labels without any warning.
                    ''' </summary>
                    Public Shared ReadOnly Property CheckForMaxAllowedNumberOfInvalidBlocksInDevice() As String
                        Get
                            ' The body matches the getter above except for the literal 1800. A
                            ' getter copied from this one to add a new label must get a new
                            ' number, or it will return a text already used here.
                            Return GetStringByID(1800, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' Nand uses one number per property, in declaration order, from 1799 to 1805
                    ''' with no gaps. Each number is written by hand, so a label added after
                    ''' UseAllBlocks does not get 1806 unless someone types it.
                    ''' </summary>
                    Public Shared ReadOnly Property ECCHammingBySamsung() As String
                        Get
                            Return GetStringByID(1801, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property UserData() As String
                        Get
                            ' UserData is the fourth Nand property, and 1799 + 3 gives 1802. Other
                            ' classes in this file can declare a property with the same simple
                            ' name without a clash, because callers reach this one as
                            ' Options.Nand.UserData.
                            Return GetStringByID(1802, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' DontUseSpareArea, SkipIB and UseAllBlocks read 1803, 1804 and 1805, and each
                    ''' returns its text on its own. No code here groups the three into one setting
                    ''' or keeps them mutually exclusive. Any such grouping happens where the labels
                    ''' are shown.
                    ''' </summary>
                    Public Shared ReadOnly Property DontUseSpareArea() As String
                        Get
                            Return GetStringByID(1803, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property SkipIB() As String
                        Get
                            ' SkipIB keeps its name exactly as written. The getter adds nothing to
                            ' entry 1804: no prefix, suffix or formatting.
                            Return GetStringByID(1804, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' UseAllBlocks ends the Nand run at 1805. ISP starts at 1858, so no number
                    ''' from 1806 to 1857 appears anywhere in Options. That gap is not a reserved
                    ''' range that Nand can grow into, because 1818, 1840, 1856 and 1857 are used by
                    ''' other classes in this file.
                    ''' </summary>
                    Public Shared ReadOnly Property UseAllBlocks() As String
                        Get
                            Return GetStringByID(1805, False)
                        End Get
                    End Property

                End Class

                ''' <summary>
                ''' ISP option labels. Entries 1858 to 1867 form a run in member order, but the last
                ''' member uses 1938. Member order therefore does not follow the numbers, and the
                ''' next free number can't be read off the last property.
                ''' </summary>
                Public Class ISP
                    ''' <summary>
                    ''' ISPOptions takes 1858, the first of ten consecutive entries. The nine
                    ''' properties after it, up to AdditionallyDelayAfterResetActive, each count up
                    ''' by one, so the tenth is 1858 + 9 = 1867.
                    ''' </summary>
                    Public Shared ReadOnly Property ISPOptions() As String
                        Get
                            Return GetStringByID(1858, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property PowerTargetSystemByProgrammer() As String
                        Get
                            ' Entry 1859 directly follows Verify.VerifySectorProtectionFailed
                            ' (1857) and ISPOptions (1858). The numbers run across class
                            ' boundaries, so a number's neighbours say nothing about which class
                            ' owns it.
                            Return GetStringByID(1859, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property PowerSupplyVCC() As String
                        Get
                            ' PowerSupplyVCC is the third ISP property, and 1858 + 2 gives 1860.
                            Return GetStringByID(1860, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' The numbers alternate between voltage labels and wait labels:
                    ''' VoltageRiseTime (1861), WaitTimeAfterPowerUp (1862), VoltageFallTime (1863),
                    ''' WaitTimeAfterPowerDown (1864). Sorting these properties by name would break
                    ''' the link between member order and number, but not the texts, since each
                    ''' getter keeps its own literal.
                    ''' </summary>
                    Public Shared ReadOnly Property VoltageRiseTime() As String
                        Get
                            Return GetStringByID(1861, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property WaitTimeAfterPowerUp() As String
                        Get
                            ' Entry 1862 is the wait label that follows a power-up. Its power-down
                            ' counterpart is 1864, two numbers on, not one.
                            Return GetStringByID(1862, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property VoltageFallTime() As String
                        Get
                            ' VoltageFallTime (1863) sits between the two wait labels 1862 and
                            ' 1864. Its rise counterpart VoltageRiseTime is 1861, two below it.
                            Return GetStringByID(1863, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' WaitTimeAfterPowerDown (1864) and WaitTimeBeforePowerDown (1938) differ by
                    ''' one word in the name and by 1938 − 1864 = 74 in the number. Choosing between
                    ''' them by a name match or by an offset from each other can both pick the wrong
                    ''' entry.
                    ''' </summary>
                    Public Shared ReadOnly Property WaitTimeAfterPowerDown() As String
                        Get
                            Return GetStringByID(1864, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property KeepPowerEnabledAfterAccessDone() As String
                        Get
                            ' Entry 1865 is read fresh on each call. Code that caches the returned
                            ' string keeps whatever text it got at that moment.
                            Return GetStringByID(1865, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' CheckSupplyVoltageBeforeAccess reads 1866. The step texts
                    ''' ProcessJobDoingStringCheckISPSupplyVoltage (1869) and
                    ''' ProcessJobStringCheckISPSupplyVoltage (1870) are separate entries, so this
                    ''' label cannot stand in for either of them.
                    ''' </summary>
                    Public Shared ReadOnly Property CheckSupplyVoltageBeforeAccess() As String
                        Get
                            Return GetStringByID(1866, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property AdditionallyDelayAfterResetActive() As String
                        Get
                            ' Entry 1867 closes the consecutive ISP run. No getter in this file
                            ' uses 1868; the next number used is 1869, in ProcessJobDoingString.
                            Return GetStringByID(1867, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' Entry 1938 lies well outside this class's 1858–1867 run. The number, not the
                    ''' property's position in the class, decides which text appears.
                    ''' </summary>
                    Public Shared ReadOnly Property WaitTimeBeforePowerDown() As String
                        Get
                            Return GetStringByID(1938, False)
                        End Get
                    End Property
                End Class
            End Class

            ''' <summary>
            ''' Serial number labels and messages. All members are Shared ReadOnly, so callers read
            ''' them without an instance, e.g.
            ''' StringProvider.Strings.Chip.SerialNumbers.SerialNumber.
            ''' </summary>
            Class SerialNumbers
                Public Shared ReadOnly Property ChipAddressFirstSerialNumber() As String
                    Get
                        ' Entry 72 is the lowest number in SerialNumbers. Its neighbours 71 and 73
                        ' belong to Common.Chip and Browser.ChipBrowser, so numbers are not set
                        ' aside in blocks per class.
                        Return GetStringByID(72, False)
                    End Get
                End Property

                ''' <summary>
                ''' DontInsertSerialNumbers (95) and InsertSerialNumbers (116) have mirrored names,
                ''' but 116 − 95 = 21. Getting one from the other by a fixed offset would land on an
                ''' unrelated entry.
                ''' </summary>
                Public Shared ReadOnly Property DontInsertSerialNumbers() As String
                    Get
                        Return GetStringByID(95, False)
                    End Get
                End Property

                Public Shared ReadOnly Property IncrementBy() As String
                    Get
                        ' IncrementBy (115) and InsertSerialNumbers (116) are adjacent numbers
                        ' that are unrelated by name. This shows that consecutive numbers in this
                        ' class follow no naming pattern.
                        Return GetStringByID(115, False)
                    End Get
                End Property

                Public Shared ReadOnly Property InsertSerialNumbers() As String
                    Get
                        Return GetStringByID(116, False)
                    End Get
                End Property

                ''' <summary>
                ''' Entry 122 is the label for loading serial numbers from a file. The messages
                ''' about such a file, SerialNumberFileInvalid (424) and
                ''' SerialNumberFileNotEnoughEntries (425), are separate entries far from it.
                ''' </summary>
                Public Shared ReadOnly Property LoadSerialNumbersFromFile() As String
                    Get
                        Return GetStringByID(122, False)
                    End Get
                End Property

                Public Shared ReadOnly Property NextSerialNumber() As String
                    Get
                        ' NextSerialNumber (139) and SerialNumberStart (193) are separate entries
                        ' 54 apart. Neither is worked out from the other.
                        Return GetStringByID(139, False)
                    End Get
                End Property

                Public Shared ReadOnly Property NumberSerialNumberBytes() As String
                    Get
                        ' Entry 145 is only a label. No getter in this class returns a number,
                        ' length or count; each returns the text of its entry.
                        Return GetStringByID(145, False)
                    End Get
                End Property

                Public Shared ReadOnly Property SerialNumber() As String
                    Get
                        ' SerialNumber, SerialnumberFiles and SerialNumberStart take the
                        ' consecutive entries 191, 192 and 193.
                        Return GetStringByID(191, False)
                    End Get
                End Property

                ''' <summary>
                ''' SerialnumberFiles has a lowercase n. Visual Basic identifiers are not
                ''' case-sensitive, so a property called SerialNumberFiles could not be added beside
                ''' it in this class. Call sites may use either casing and still bind here.
                ''' </summary>
                Public Shared ReadOnly Property SerialnumberFiles() As String
                    Get
                        Return GetStringByID(192, False)
                    End Get
                End Property

                Public Shared ReadOnly Property SerialNumberStart() As String
                    Get
                        Return GetStringByID(193, False)
                    End Get
                End Property

                ''' <summary>
                ''' Entry 210 is the last of this class's low numbers. The next property jumps to
                ''' 423.
                ''' </summary>
                Public Shared ReadOnly Property UseSerialNumberGenerator() As String
                    Get
                        Return GetStringByID(210, False)
                    End Get
                End Property

                ''' <summary>
                ''' Entries 423 to 429 form one consecutive block in member order: the abbreviation,
                ''' two file messages, and the available and required singular/plural pairs.
                ''' </summary>
                Public Shared ReadOnly Property SerialNumberAbbreviation() As String
                    Get
                        Return GetStringByID(423, False)
                    End Get
                End Property

                Public Shared ReadOnly Property SerialNumberFileInvalid() As String
                    Get
                        ' SerialNumberFileInvalid (424) and SerialNumberFileNotEnoughEntries (425)
                        ' are two separate messages. These getters do not judge a file; they only
                        ' return the text for whichever case the caller has already decided.
                        Return GetStringByID(424, False)
                    End Get
                End Property

                Public Shared ReadOnly Property SerialNumberFileNotEnoughEntries() As String
                    Get
                        Return GetStringByID(425, False)
                    End Get
                End Property

                ''' <summary>
                ''' This getter always returns entry 426. Nothing here chooses between it and the
                ''' plural entry 427 by count, so that choice sits with the caller.
                ''' </summary>
                Public Shared ReadOnly Property SerialNumbersAvailable() As String
                    Get
                        Return GetStringByID(426, False)
                    End Get
                End Property

                ''' <summary>
                ''' Plural partner of entry 426. The two numbers are adjacent, but each must be
                ''' fetched by its own property.
                ''' </summary>
                Public Shared ReadOnly Property SerialNumbersAvailablePlural() As String
                    Get
                        Return GetStringByID(427, False)
                    End Get
                End Property

                ''' <summary>
                ''' Always entry 428. As with 426/427, the singular/plural choice against 429 is
                ''' made outside this class.
                ''' </summary>
                Public Shared ReadOnly Property SerialNumbersRequired() As String
                    Get
                        Return GetStringByID(428, False)
                    End Get
                End Property

                Public Shared ReadOnly Property SerialNumbersRequiredPlural() As String
                    Get
                        Return GetStringByID(429, False)
                    End Get
                End Property

                ''' <summary>
                ''' Entry 1258 is far from this class's other numbers (72 to 429). Grouping follows
                ''' the property names, not numeric ranges.
                ''' </summary>
                Public Shared ReadOnly Property SerialNumbersOptionally() As String
                    Get
                        Return GetStringByID(1258, False)
                    End Get
                End Property
            End Class

            ''' <summary>
            ''' Chip browser labels, entries 64, 73, 327 and 328.
            ''' </summary>
            Class Browser
                Public Shared ReadOnly Property BrowseChipList() As String
                    Get
                        ' BrowseChipList (64) and ChipBrowser (73) are separate entries, even
                        ' though both names refer to the browser. Entries 65 to 72 between them
                        ' belong to other classes or to no getter here.
                        Return GetStringByID(64, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ChipBrowser() As String
                    Get
                        Return GetStringByID(73, False)
                    End Get
                End Property

                Public Shared ReadOnly Property GroupChipsByTechnology() As String
                    Get
                        ' GroupChipsByTechnology (327) is not Details.Technology (292), and
                        ' GroupChipyByManufacturer (328) is not Details.Manufacturer (266). The
                        ' grouping labels and the detail labels are separate entries.
                        Return GetStringByID(327, False)
                    End Get
                End Property

                ''' <summary>
                ''' Callers use this property name exactly as spelled. Renaming it breaks every call
                ''' site even though entry 328 stays the same.
                ''' </summary>
                Public Shared ReadOnly Property GroupChipyByManufacturer() As String
                    Get
                        Return GetStringByID(328, False)
                    End Get
                End Property
            End Class

            ''' <summary>
            ''' Labels shared across chip screens. The numbers range from 71 to 1944, so no range
            ''' can be assumed for a new member.
            ''' </summary>
            Class Common
                ''' <summary>
                ''' Inside Common, the simple name Chip resolves to this property and hides the
                ''' enclosing Chip class. Code added in this class that means the class must qualify
                ''' it fully.
                ''' </summary>
                Public Shared ReadOnly Property Chip() As String
                    Get
                        Return GetStringByID(71, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ChipDatabaseDate() As String
                    Get
                        ' ChipDatabaseDate (74) sits between Browser.ChipBrowser (73) and
                        ' CheckEmpty.ChipEmpty (75). The numbers in Common interleave with those
                        ' of several other classes.
                        Return GetStringByID(74, False)
                    End Get
                End Property

                Public Shared ReadOnly Property FunctionIsNotSupportedByThisChip() As String
                    Get
                        Return GetStringByID(105, False)
                    End Get
                End Property


                Public Shared ReadOnly Property Last10UsedChips() As String
                    Get
                        ' The 10 is part of the identifier only. This getter limits and counts
                        ' nothing; it returns entry 119 unchanged.
                        Return GetStringByID(119, False)
                    End Get
                End Property

                ''' <summary>
                ''' The Nav entries 133 to 136 are consecutive and map one to one to the four Nav
                ''' properties below, in the same order.
                ''' </summary>
                Public Shared ReadOnly Property NavCopyChip() As String
                    Get
                        Return GetStringByID(133, False)
                    End Get
                End Property

                Public Shared ReadOnly Property NavProductionMode() As String
                    Get
                        Return GetStringByID(134, False)
                    End Get
                End Property

                Public Shared ReadOnly Property NavProgramChip() As String
                    Get
                        Return GetStringByID(135, False)
                    End Get
                End Property

                Public Shared ReadOnly Property NavReadChip() As String
                    Get
                        Return GetStringByID(136, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ProgExpressExitOptions() As String
                    Get
                        ' The three ProgExpress properties use 159, 160 and 278. The third is not
                        ' next to the first two, so the group cannot be treated as one consecutive
                        ' range.
                        Return GetStringByID(159, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ProgExpressLoading() As String
                    Get
                        Return GetStringByID(160, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ChipRemoveAndInsertNext() As String
                    Get
                        ' Entry 234 sits between Protect.ChipProtectionDone (233) and
                        ' SignatureIdentify.ChipSignatureDoesntFit (235). Numbers 231 to 238 are
                        ' spread over five classes.
                        Return GetStringByID(234, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ChooseChip() As String
                    Get
                        ' ChooseChip, ChooseDestinationChip and ChooseSourceChip are the
                        ' consecutive entries 243, 244 and 245.
                        Return GetStringByID(243, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ChooseDestinationChip() As String
                    Get
                        Return GetStringByID(244, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ChooseSourceChip() As String
                    Get
                        Return GetStringByID(245, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DestinationChip() As String
                    Get
                        ' DestinationChip (247) and SourceChip (288) pair by name but are 288 −
                        ' 247 = 41 apart. They are also separate from the Choose prompts at 244
                        ' and 245.
                        Return GetStringByID(247, False)
                    End Get
                End Property

                Public Shared ReadOnly Property InvalidInput() As String
                    Get
                        ' Entry 259 directly precedes the Label run that starts at LabelBusy
                        ' (260).
                        Return GetStringByID(259, False)
                    End Get
                End Property

                Public Shared ReadOnly Property LabelBusy() As String
                    Get
                        ' The Label entries run 260 to 263 in declaration order: Busy, Copies,
                        ' Fail, Pass.
                        Return GetStringByID(260, False)
                    End Get
                End Property

                Public Shared ReadOnly Property LabelCopies() As String
                    Get
                        Return GetStringByID(261, False)
                    End Get
                End Property

                ''' <summary>
                ''' LabelFail and LabelPass are adjacent entries 262 and 263. Swapping the numbers
                ''' would show pass for fail with no compile error.
                ''' </summary>
                Public Shared ReadOnly Property LabelFail() As String
                    Get
                        Return GetStringByID(262, False)
                    End Get
                End Property

                Public Shared ReadOnly Property LabelPass() As String
                    Get
                        Return GetStringByID(263, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ProgExpressProjectFile() As String
                    Get
                        ' ProgExpressProjectFile is 278, not 161. The two ProgExpress entries
                        ' above it are 159 and 160, so the offset between them and this one is
                        ' 118, not 1.
                        Return GetStringByID(278, False)
                    End Get
                End Property

                Public Shared ReadOnly Property SourceChip() As String
                    Get
                        Return GetStringByID(288, False)
                    End Get
                End Property

                Public Shared ReadOnly Property Address() As String
                    Get
                        ' Entry 305 is a general Address label. Program.ProgrammingErrorAtAddress
                        ' (421) is a separate message, and code cannot build one from the other.
                        Return GetStringByID(305, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ChipData() As String
                    Get
                        ' Common.ChipData (309) and Details.ChipVariant (310) are adjacent numbers
                        ' in different classes.
                        Return GetStringByID(309, False)
                    End Get
                End Property

                Public Shared ReadOnly Property Pins() As String
                    Get
                        ' Entry 334 follows Verify.NumberOfDifferences (333). This is one more
                        ' sign that neighbouring numbers say nothing about class membership.
                        Return GetStringByID(334, False)
                    End Get
                End Property

                Public Shared ReadOnly Property SpecialChipPlacing() As String
                    Get
                        ' SpecialChipPlacing (337) and ChipPositionSpecial (1746) have similar
                        ' names but numbers far apart. Picking by name alone can return the wrong
                        ' text.
                        Return GetStringByID(337, False)
                    End Get
                End Property

                Public Shared ReadOnly Property Used() As String
                    Get
                        ' Entry 338 is the last of the low Common labels after Pins and
                        ' SpecialChipPlacing. The next Common number is 370.
                        Return GetStringByID(338, False)
                    End Get
                End Property

                Public Shared ReadOnly Property PleaseChooseAChipVariantFromTheList() As String
                    Get
                        ' Entry 370 is a prompt of its own. It is separate from ChooseChip (243)
                        ' and from Details.ChipVariant (310).
                        Return GetStringByID(370, False)
                    End Get
                End Property

                ''' <summary>
                ''' NumberOfCopies (1402) and LabelCopies (261) are different entries. Replacing one
                ''' with the other changes the shown text.
                ''' </summary>
                Public Shared ReadOnly Property NumberOfCopies() As String
                    Get
                        Return GetStringByID(1402, False)
                    End Get
                End Property

                Public Shared ReadOnly Property OvercurrentError() As String
                    Get
                        ' OvercurrentError (1472) directly follows
                        ' ProcessJobString.ProcessJobStringPinConnectTest (1471). The two are
                        ' unrelated texts.
                        Return GetStringByID(1472, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ChipPositionSpecial() As String
                    Get
                        ' ChipPositionSpecial takes 1746. The numbers 1743 to 1747 run across four
                        ' classes: the two ProcessJob classes, ProgrammerJobDoingString and
                        ' Common.
                        Return GetStringByID(1746, False)
                    End Get
                End Property

                ''' <summary>
                ''' Entry 1747 directly follows 1746, used by ChipPositionSpecial. The two are
                ''' separate texts and must each keep their own number.
                ''' </summary>
                Public Shared ReadOnly Property MsgWarningChipPositionSpecial() As String
                    Get
                        Return GetStringByID(1747, False)
                    End Get
                End Property

                Public Shared ReadOnly Property CalculateChipChecksums() As String
                    Get
                        ' CalculateChipChecksums (1753) directly follows
                        ' ProgrammerJobDoingStringPinConnectTest (1752), again an unrelated
                        ' neighbour.
                        Return GetStringByID(1753, False)
                    End Get
                End Property

                Public Shared ReadOnly Property CopySets() As String
                    Get
                        ' CopySets (1773), LabelCopies (261) and NumberOfCopies (1402) are three
                        ' separate entries. Swapping any one for another changes the shown text.
                        Return GetStringByID(1773, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DataRange() As String
                    Get
                        ' Entry 1818 falls in the 1806 to 1857 gap between Options.Nand and
                        ' Options.ISP, yet it belongs to Common.
                        Return GetStringByID(1818, False)
                    End Get
                End Property

                Public Shared ReadOnly Property MsgWarningAutodetection() As String
                    Get
                        ' Entry 1944 is the highest number in this file.
                        ' SignatureIdentify.ChipAutoIdentifyWarning (1928) is a separate warning
                        ' text.
                        Return GetStringByID(1944, False)
                    End Get
                End Property
            End Class

            ''' <summary>
            ''' Adapter labels, entries 80, 107 and 1185.
            ''' </summary>
            Class Adapter
                Public Shared ReadOnly Property ChipRequiresFollowingAdapterColon() As String
                    Get
                        ' The getter appends nothing to entry 80. Any trailing colon has to be
                        ' part of the stored text or be added by the caller.
                        Return GetStringByID(80, False)
                    End Get
                End Property

                Public Shared ReadOnly Property GoToBridalioAdapterPage() As String
                    Get
                        ' Entry 107 comes back as plain text. The getter builds no link or
                        ' address, so making it act as one is up to whatever control shows it.
                        Return GetStringByID(107, False)
                    End Get
                End Property

                Public Shared ReadOnly Property AdapterHint() As String
                    Get
                        ' AdapterHint (1185) is far from the two other Adapter entries, 80 and
                        ' 107.
                        Return GetStringByID(1185, False)
                    End Get
                End Property

            End Class

            ''' <summary>
            ''' Chip detail labels, entries 266, 292 and 310.
            ''' </summary>
            Class Details
                Public Shared ReadOnly Property Manufacturer() As String
                    Get
                        Return GetStringByID(266, False)
                    End Get
                End Property

                Public Shared ReadOnly Property Technology() As String
                    Get
                        ' Details.Technology (292) sits right before Methods.UnknownFunction
                        ' (293), which is another unrelated neighbour across classes.
                        Return GetStringByID(292, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ChipVariant() As String
                    Get
                        ' ChipVariant (310) is the label, and
                        ' Common.PleaseChooseAChipVariantFromTheList (370) is the prompt. Both are
                        ' needed if a screen shows the label and asks for a choice.
                        Return GetStringByID(310, False)
                    End Get
                End Property
            End Class

            Partial Class Methods
                ''' <summary>
                ''' Entry 293 is returned for this name only. ChipDoesntSupportMethod (345) and
                ''' Common.FunctionIsNotSupportedByThisChip (105) are different entries.
                ''' </summary>
                Public Shared ReadOnly Property UnknownFunction() As String
                    Get
                        Return GetStringByID(293, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ChipDoesntSupportMethod() As String
                    Get
                        ' ChipDoesntSupportMethod (345) directly precedes Erase_.ChipEraseError
                        ' (346).
                        Return GetStringByID(345, False)
                    End Get
                End Property

                ''' <summary>
                ''' Labels and messages for signature and auto-identify steps. The numbers run from
                ''' 54 to 1928 and are not in one block.
                ''' </summary>
                Public Class SignatureIdentify
                    Public Shared ReadOnly Property ChipAutoIdentify() As String
                        Get
                            ' Entry 54 is the lowest number in this file. SignatureIdentify uses
                            ' it for ChipAutoIdentify, while ChipAutoIdentifySelect (308) and
                            ' ChipAutoIdentifyWarning (1928) are far away.
                            Return GetStringByID(54, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property CantAutoIdentifyChip() As String
                        Get
                            ' CantAutoIdentifyChip (227), Verify.ChipDataEqual (228), then
                            ' ChipIdsExpected (229) and ChipIdsRead (230). The run alternates
                            ' between this class and Verify.
                            Return GetStringByID(227, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ChipIdsExpected() As String
                        Get
                            Return GetStringByID(229, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ChipIdsRead() As String
                        Get
                            ' ChipIdsExpected (229) and ChipIdsRead (230) are separate texts.
                            ' Showing both needs two reads.
                            Return GetStringByID(230, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ChipSignatureDoesntFit() As String
                        Get
                            Return GetStringByID(235, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' Entry 236 is a different text from 235 above. The suffix of this property
                    ''' name, not a flag, is what selects the variant.
                    ''' </summary>
                    Public Shared ReadOnly Property ChipSignatureDoesntFitCancelRetryIgnore() As String
                        Get
                            Return GetStringByID(236, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ChipSignatureFits() As String
                        Get
                            ' ChipSignatureFits (237) closes the run 235 to 237.
                            ' Verify.VerifyChipSignature (214) is a different entry for the verify
                            ' step.
                            Return GetStringByID(237, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property AutoDetectChoice() As String
                        Get
                            ' AutoDetectChoice (306) and ChipAutoIdentifySelect (308) skip 307. No
                            ' getter in this file uses 307.
                            Return GetStringByID(306, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ChipAutoIdentifySelect() As String
                        Get
                            Return GetStringByID(308, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ExpectedData() As String
                        Get
                            ' SignatureIdentify.ExpectedData (317) and Verify.DiffExpectedData
                            ' (353) are separate entries. Using one in place of the other changes
                            ' the text.
                            Return GetStringByID(317, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' ExpectedRead (360) and ExpectedData (317) are separate entries despite the
                    ''' similar names.
                    ''' </summary>
                    Public Shared ReadOnly Property ExpectedRead() As String
                        Get
                            Return GetStringByID(360, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ChipAutoIdentifyWarning() As String
                        Get
                            ' Entry 1928 belongs to the auto-identify steps.
                            ' Common.MsgWarningAutodetection (1944) is a separate warning.
                            Return GetStringByID(1928, False)
                        End Get
                    End Property
                End Class

                ''' <summary>
                ''' Check-empty labels. ChipEmpty (75) and ChipIsEmpty (231) are distinct entries,
                ''' so replacing one property with the other changes the text.
                ''' </summary>
                Public Class CheckEmpty
                    Public Shared ReadOnly Property CheckChipEmpty() As String
                        Get
                            ' CheckChipEmpty (70) is the label. The step texts for the same action
                            ' are ProcessJobDoingStringCheckChipIsEmpty (373),
                            ' ProcessJobStringCheckChipIsEmpty (389) and
                            ' ProgrammerJobDoingStringCheckChipIsEmpty (405).
                            Return GetStringByID(70, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ChipEmpty() As String
                        Get
                            Return GetStringByID(75, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ChipIsEmpty() As String
                        Get
                            ' ChipIsEmpty (231) and ChipIsntEmpty (232) are adjacent. No getter
                            ' here takes a flag, so choosing between them is up to the caller.
                            Return GetStringByID(231, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ChipIsntEmpty() As String
                        Get
                            Return GetStringByID(232, False)
                        End Get
                    End Property
                End Class

                ''' <summary>
                ''' Verify labels and messages, the largest group here. The Diff jump entries 313 to
                ''' 316 are consecutive, in the order Back, First, Last, Next.
                ''' </summary>
                Public Class Verify
                    Public Shared ReadOnly Property MultiPassVerification() As String
                        Get
                            ' MultiPassVerification (131) sits well below Verify's main run, which
                            ' starts at 213.
                            Return GetStringByID(131, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property VerifyChipData() As String
                        Get
                            ' VerifyChipData through VerifyNominal are the consecutive entries 213
                            ' to 218, in declaration order.
                            Return GetStringByID(213, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property VerifyChipSignature() As String
                        Get
                            Return GetStringByID(214, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property VerifyChipWithEditor() As String
                        Get
                            Return GetStringByID(215, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property VerifyMaximal() As String
                        Get
                            ' Maximal (216), Minimal (217) and Nominal (218) count up in the same
                            ' order as the alphabetical names.
                            Return GetStringByID(216, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property VerifyMinimal() As String
                        Get
                            Return GetStringByID(217, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property VerifyNominal() As String
                        Get
                            Return GetStringByID(218, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ChipDataEqual() As String
                        Get
                            ' ChipDataEqual (228) is a result message kept apart from the verify
                            ' labels 213 to 218.
                            Return GetStringByID(228, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' Headers 1 and 2 are entries 248 and 249. The digit in the name does not give
                    ''' the number.
                    ''' </summary>
                    Public Shared ReadOnly Property DiffControlHeader1FileCompare() As String
                        Get
                            Return GetStringByID(248, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property DiffControlHeader2FileCompare() As String
                        Get
                            Return GetStringByID(249, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property VerifyFailCancelRetryIgnore() As String
                        Get
                            ' VerifyFailCancelRetryIgnore (295), VerifyFailed (296) and
                            ' VerifyFailedVisualizationTool (297) are consecutive. As with the
                            ' signature pair 235/236, the name suffix, not a flag, picks the
                            ' variant.
                            Return GetStringByID(295, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property VerifyFailed() As String
                        Get
                            Return GetStringByID(296, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property VerifyFailedVisualizationTool() As String
                        Get
                            Return GetStringByID(297, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property DiffJumpBack() As String
                        Get
                            Return GetStringByID(313, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property DiffJumpFirst() As String
                        Get
                            Return GetStringByID(314, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property DiffJumpLast() As String
                        Get
                            Return GetStringByID(315, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property DiffJumpNext() As String
                        Get
                            Return GetStringByID(316, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property NumberOfDifferences() As String
                        Get
                            ' NumberOfDifferences (333) is a label only. The getter returns no
                            ' count.
                            Return GetStringByID(333, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property VisualizationToolHeader() As String
                        Get
                            ' VisualizationToolHeader (339) and VerifyFailedVisualizationTool
                            ' (297) are separate entries.
                            Return GetStringByID(339, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property DiffExpectedData() As String
                        Get
                            ' DiffExpectedData (353) and DiffReadData (358) bracket the DiffFound
                            ' run 354 to 357.
                            Return GetStringByID(353, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' DiffFound and DiffFound1 to DiffFound3 are consecutive entries 354 to 357.
                    ''' The suffix is not an offset: DiffFound1 is 355, not 354.
                    ''' </summary>
                    Public Shared ReadOnly Property DiffFound() As String
                        Get
                            Return GetStringByID(354, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property DiffFound1() As String
                        Get
                            Return GetStringByID(355, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property DiffFound2() As String
                        Get
                            Return GetStringByID(356, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property DiffFound3() As String
                        Get
                            Return GetStringByID(357, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property DiffReadData() As String
                        Get
                            ' DiffReadData (358) and SignatureIdentify.ExpectedRead (360) are not
                            ' adjacent; 359 lies between them.
                            Return GetStringByID(358, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property VerifyChipOptionsFailed() As String
                        Get
                            ' VerifyChipOptionsFailed (1856) and VerifySectorProtectionFailed
                            ' (1857) directly precede ISP.ISPOptions (1858).
                            Return GetStringByID(1856, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property VerifySectorProtectionFailed() As String
                        Get
                            Return GetStringByID(1857, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' Entry 1889 sits apart from 1856 and 1857 above. The number must be kept as
                    ''' written when members are reordered.
                    ''' </summary>
                    Public Shared ReadOnly Property SectorProtection() As String
                        Get
                            Return GetStringByID(1889, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property VerificationErrorMissingVoltageSetting() As String
                        Get
                            ' Entry 1921 is the highest number in Verify.
                            Return GetStringByID(1921, False)
                        End Get
                    End Property
                End Class

                ''' <summary>
                ''' Protect labels. Entry 1759 pairs by name with Unprotect.UnprotectionError
                ''' (1760), but each is fetched on its own.
                ''' </summary>
                Public Class Protect
                    Public Shared ReadOnly Property ProtectChip() As String
                        Get
                            ' ProtectChip (166) and Unprotect.UnprotectChip (209) are 43 apart.
                            ' SetProtectionBits (195) and Unprotect.RemoveProtectionBits (172) are
                            ' 23 apart, so no single offset links Protect to Unprotect.
                            Return GetStringByID(166, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property SetProtectionBits() As String
                        Get
                            Return GetStringByID(195, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ChipProtectionDone() As String
                        Get
                            ' ChipProtectionDone (233) and Unprotect.ChipUnprotectionDone (238)
                            ' are 5 apart.
                            Return GetStringByID(233, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProtectionError() As String
                        Get
                            Return GetStringByID(1759, False)
                        End Get
                    End Property
                End Class

                ''' <summary>
                ''' Erase is a reserved word in Visual Basic, so this class name ends in an
                ''' underscore. Without it, the name would need brackets at every use.
                ''' </summary>
                Public Class Erase_
                    Public Shared ReadOnly Property EraseChip() As String
                        Get
                            ' EraseChip (98) and ChipEraseError (346) are far apart. Callers reach
                            ' both through Methods.Erase_ because of the trailing underscore.
                            Return GetStringByID(98, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ChipEraseError() As String
                        Get
                            Return GetStringByID(346, False)
                        End Get
                    End Property
                End Class

                ''' <summary>
                ''' Programming labels and error messages. ProgrammingErrorAtAddress and
                ''' ProgrammingErrorAtPage are adjacent entries 421 and 422.
                ''' </summary>
                Public Class Program
                    Public Shared ReadOnly Property ProgramChip() As String
                        Get
                            ' ProgramChip (161) and ProgramChipData (162) are adjacent.
                            ' Common.NavProgramChip (135) is a separate entry.
                            Return GetStringByID(161, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgramChipData() As String
                        Get
                            Return GetStringByID(162, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property CompletePageProgrammingRequired() As String
                        Get
                            ' Entry 348 is separate from the address and page error messages at
                            ' 421 and 422.
                            Return GetStringByID(348, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgrammingErrorAtAddress() As String
                        Get
                            Return GetStringByID(421, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgrammingErrorAtPage() As String
                        Get
                            Return GetStringByID(422, False)
                        End Get
                    End Property
                End Class

                ''' <summary>
                ''' Single read label, entry 168.
                ''' </summary>
                Public Class Read
                    Public Shared ReadOnly Property ReadChip() As String
                        Get
                            ' ReadChip (168) is separate from Common.NavReadChip (136) and
                            ' ProgrammerJobDoingStringReadChip (412).
                            Return GetStringByID(168, False)
                        End Get
                    End Property
                End Class

                ''' <summary>
                ''' Unprotect labels. Entries 172, 209, 238 and 1760 mirror the Protect class by
                ''' name only, not by a fixed numeric offset.
                ''' </summary>
                Public Class Unprotect
                    Public Shared ReadOnly Property RemoveProtectionBits() As String
                        Get
                            ' RemoveProtectionBits (172) is the label. The step texts are
                            ' ProcessJobDoingStringRemoveProtectionBits (379) and
                            ' ProcessJobStringRemoveProtectionBits (395).
                            Return GetStringByID(172, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property UnprotectChip() As String
                        Get
                            Return GetStringByID(209, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ChipUnprotectionDone() As String
                        Get
                            Return GetStringByID(238, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property UnprotectionError() As String
                        Get
                            ' UnprotectionError (1760) directly follows Protect.ProtectionError
                            ' (1759).
                            Return GetStringByID(1760, False)
                        End Get
                    End Property
                End Class

                ''' <summary>
                ''' Step texts, member for member parallel to ProcessJobString. For the first
                ''' sixteen members, the ProcessJobString entry is this entry plus 16 (372 → 388,
                ''' 387 → 403). The later pairs break that rule: 1466/1471, 1743/1744, 1869/1870 and
                ''' 1886/1885. Look up each number rather than computing it from its partner.
                ''' </summary>
                Public Class ProcessJobDoingString
                    Public Shared ReadOnly Property ProcessJobDoingStringAskForDestinationChipAtChipCopy() As String
                        Get
                            ' This is the first offset-16 pair: 372 here and 372 + 16 = 388 in
                            ' ProcessJobString.
                            Return GetStringByID(372, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobDoingStringCheckChipIsEmpty() As String
                        Get
                            Return GetStringByID(373, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobDoingStringEraseChip() As String
                        Get
                            Return GetStringByID(374, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobDoingStringLoadFileIntoBuffer() As String
                        Get
                            Return GetStringByID(375, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' None (376) and Unknown (383) are separate entries. Callers must not treat
                    ''' one as a fallback for the other through this class.
                    ''' </summary>
                    Public Shared ReadOnly Property ProcessJobDoingStringNone() As String
                        Get
                            Return GetStringByID(376, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobDoingStringProgramChipDataWithBuffer() As String
                        Get
                            Return GetStringByID(377, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobDoingStringReadChipDataIntoBuffer() As String
                        Get
                            Return GetStringByID(378, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobDoingStringRemoveProtectionBits() As String
                        Get
                            Return GetStringByID(379, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobDoingStringSaveBufferToFile() As String
                        Get
                            Return GetStringByID(380, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobDoingStringSetProtectionBits() As String
                        Get
                            Return GetStringByID(381, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobDoingStringShowBufferInHexEditor() As String
                        Get
                            Return GetStringByID(382, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobDoingStringUnknown() As String
                        Get
                            Return GetStringByID(383, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobDoingStringVerifyDestinationChipDataWithBuffer() As String
                        Get
                            Return GetStringByID(384, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobDoingStringVerifyDestinationChipSignature() As String
                        Get
                            Return GetStringByID(385, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobDoingStringVerifySourceChipDataWithBuffer() As String
                        Get
                            Return GetStringByID(386, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobDoingStringVerifySourceChipSignature() As String
                        Get
                            ' Entry 387 is the last of the offset-16 run: 387 + 16 = 403,
                            ' ProcessJobStringVerifySourceChipSignature.
                            Return GetStringByID(387, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' Entry 1466 is paired with 1471 in ProcessJobString, a gap of 5 instead of
                    ''' the 16 used by the earlier pairs.
                    ''' </summary>
                    Public Shared ReadOnly Property ProcessJobDoingStringPinConnectTest() As String
                        Get
                            Return GetStringByID(1466, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' Entry 1743 is paired with 1744 in ProcessJobString, a gap of 1.
                    ''' </summary>
                    Public Shared ReadOnly Property ProcessJobDoingStringProgramConfigData() As String
                        Get
                            Return GetStringByID(1743, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobDoingStringCheckISPSupplyVoltage() As String
                        Get
                            ' Entry 1869 pairs with 1870, a gap of 1. Neither is
                            ' ISP.CheckSupplyVoltageBeforeAccess (1866).
                            Return GetStringByID(1869, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' Entry 1886 is one above its ProcessJobString partner 1885. That is the
                    ''' reverse of the 1869/1870 pair just before it.
                    ''' </summary>
                    Public Shared ReadOnly Property ProcessJobDoingStringVerifyChipOptions() As String
                        Get
                            Return GetStringByID(1886, False)
                        End Get
                    End Property
                End Class

                ''' <summary>
                ''' Counterpart of ProcessJobDoingString, paired by the suffix after the class
                ''' prefix. See that class for how the two sets of numbers relate.
                ''' </summary>
                Public Class ProcessJobString
                    Public Shared ReadOnly Property ProcessJobStringAskForDestinationChipAtChipCopy() As String
                        Get
                            ' Entry 388 = 372 + 16, partner of
                            ' ProcessJobDoingStringAskForDestinationChipAtChipCopy.
                            Return GetStringByID(388, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobStringCheckChipIsEmpty() As String
                        Get
                            Return GetStringByID(389, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobStringEraseChip() As String
                        Get
                            Return GetStringByID(390, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobStringLoadFileIntoBuffer() As String
                        Get
                            Return GetStringByID(391, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' Entry 392 is this class's None text.
                    ''' ProcessJobDoingString.ProcessJobDoingStringNone is 376, and the two are not
                    ''' interchangeable.
                    ''' </summary>
                    Public Shared ReadOnly Property ProcessJobStringNone() As String
                        Get
                            Return GetStringByID(392, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobStringProgramChipDataWithBuffer() As String
                        Get
                            Return GetStringByID(393, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobStringReadChipDataIntoBuffer() As String
                        Get
                            Return GetStringByID(394, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobStringRemoveProtectionBits() As String
                        Get
                            Return GetStringByID(395, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobStringSaveBufferToFile() As String
                        Get
                            Return GetStringByID(396, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobStringSetProtectionBits() As String
                        Get
                            Return GetStringByID(397, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobStringShowBufferInHexEditor() As String
                        Get
                            Return GetStringByID(398, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobStringUnknown() As String
                        Get
                            ' Entry 399 = 383 + 16, partner of ProcessJobDoingStringUnknown. It is
                            ' not ProcessJobStringNone (392).
                            Return GetStringByID(399, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobStringVerifyDestinationChipDataWithBuffer() As String
                        Get
                            Return GetStringByID(400, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobStringVerifyDestinationChipSignature() As String
                        Get
                            Return GetStringByID(401, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobStringVerifySourceChipDataWithBuffer() As String
                        Get
                            Return GetStringByID(402, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobStringVerifySourceChipSignature() As String
                        Get
                            Return GetStringByID(403, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobStringPinConnectTest() As String
                        Get
                            ' Entry 1471 = 1466 + 5, partner of
                            ' ProcessJobDoingStringPinConnectTest.
                            ' ProgrammerJobDoingStringPinConnectTest (1752) is a third, separate
                            ' entry.
                            Return GetStringByID(1471, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobStringProgramConfigData() As String
                        Get
                            ' Entry 1744 = 1743 + 1, partner of
                            ' ProcessJobDoingStringProgramConfigData.
                            Return GetStringByID(1744, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProcessJobStringCheckISPSupplyVoltage() As String
                        Get
                            ' Entry 1870 = 1869 + 1, partner of
                            ' ProcessJobDoingStringCheckISPSupplyVoltage.
                            Return GetStringByID(1870, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' Entry 1885 is one below its partner 1886. This is the only pair here where
                    ''' the ProcessJobString number is the lower one.
                    ''' </summary>
                    Public Shared ReadOnly Property ProcessJobStringVerifyChipOptions() As String
                        Get
                            Return GetStringByID(1885, False)
                        End Get
                    End Property
                End Class

                Partial Public Class ProgrammerJobDoingString
                    ''' <summary>
                    ''' Programmer step texts. Entries 405 to 419 run in member order, while the
                    ''' last four members use 1745, 1752, 1756 and 1840.
                    ''' </summary>
                    Public Shared ReadOnly Property ProgrammerJobDoingStringCheckChipIsEmpty() As String
                        Get
                            ' None of these step texts shares a number with the ProcessJob sets.
                            ' For example, CheckChipIsEmpty is 405 here, 373 in
                            ' ProcessJobDoingString and 389 in ProcessJobString.
                            Return GetStringByID(405, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgrammerJobDoingStringCheckChipIsInserted() As String
                        Get
                            Return GetStringByID(406, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgrammerJobDoingStringEraseChip() As String
                        Get
                            Return GetStringByID(407, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgrammerJobDoingStringGetChipWorkDataByAutoDetect() As String
                        Get
                            Return GetStringByID(408, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgrammerJobDoingStringNone() As String
                        Get
                            ' None (409) and Unknown (414) are separate entries. Like the
                            ' ProcessJob None/Unknown pairs, neither stands in for the other.
                            Return GetStringByID(409, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgrammerJobDoingStringProgramChip() As String
                        Get
                            Return GetStringByID(410, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgrammerJobDoingStringProtectChip() As String
                        Get
                            Return GetStringByID(411, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgrammerJobDoingStringReadChip() As String
                        Get
                            Return GetStringByID(412, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' Callers use this property name exactly as spelled. Renaming it breaks every
                    ''' call site even though entry 413 stays the same.
                    ''' </summary>
                    Public Shared ReadOnly Property ProgrammerJobDoingStringReadSignatur() As String
                        Get
                            Return GetStringByID(413, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgrammerJobDoingStringUnknown() As String
                        Get
                            Return GetStringByID(414, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgrammerJobDoingStringUnprotectChip() As String
                        Get
                            Return GetStringByID(415, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgrammerJobDoingStringVerifyChip() As String
                        Get
                            Return GetStringByID(416, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgrammerJobDoingStringWaitForChipInserted() As String
                        Get
                            ' WaitForChipInserted (417) and WaitForChipRemoved (418) are adjacent
                            ' and separate. Swapping the numbers would swap the two prompts with
                            ' no compile error.
                            Return GetStringByID(417, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgrammerJobDoingStringWaitForChipRemoved() As String
                        Get
                            Return GetStringByID(418, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgrammerJobDoingStringWaitForProductionControlStartButton() As String
                        Get
                            ' Entry 419 ends the consecutive run. 420 is not used in this file,
                            ' and 421 belongs to Program.ProgrammingErrorAtAddress.
                            Return GetStringByID(419, False)
                        End Get
                    End Property

                    ''' <summary>
                    ''' Entry 1745 directly follows 1743 and 1744, used by the two ProcessJob
                    ''' classes. Those are separate texts, so none of the three numbers can replace
                    ''' another.
                    ''' </summary>
                    Public Shared ReadOnly Property ProgrammerJobDoingStringProgramConfig() As String
                        Get
                            Return GetStringByID(1745, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgrammerJobDoingStringPinConnectTest() As String
                        Get
                            ' Entry 1752 is separate from the ProcessJob pin-connect texts 1466
                            ' and 1471.
                            Return GetStringByID(1752, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgrammerJobDoingStringWaitingForReconnect() As String
                        Get
                            ' Entry 1756 has no counterpart in the ProcessJob classes.
                            Return GetStringByID(1756, False)
                        End Get
                    End Property

                    Public Shared ReadOnly Property ProgrammerJobDoingStringUpdatingFirmware() As String
                        Get
                            ' Entry 1840 is the highest number in this class. It falls in the gap
                            ' between Options.Nand and Options.ISP.
                            Return GetStringByID(1840, False)
                        End Get
                    End Property

                End Class
            End Class

        End Class
    End Class
End Class
End Namespace
