' Returns display text for option, importer, chip-database, colour, font, assembler,
' microcontroller and project-manager screens as read-only Shared String properties nested under
' StringProvider.Strings. Each getter passes one fixed numeric ID and the constant False to
' StringProvider.GetStringByID and returns that result unchanged. The getters hold no fields and
' share no state of their own. Any property can be read at any time without creating an instance
' or following a call order. The nested class path only groups the texts for callers; the integer
' literal alone decides which stored text comes back, so moving a property between classes keeps
' its text while changing its number changes it.
Option Explicit On
Option Strict On
Namespace Localizer

Partial Public Class StringProvider

    Partial Public Class Strings
        Partial Public Class Software
            Partial Public Class ProgStudio
                Partial Public Class Optionen
                    ''' <summary>
                    ''' The texts for build and run options use IDs 1328 to 1338 with no gaps, one
                    ''' per property in declaration order. Declaration order has no effect; a new
                    ''' entry placed between these properties still needs its own unused ID, not the
                    ''' next one in sequence.
                    ''' </summary>
                    Public Shared ReadOnly Property ShowOutputWindowWhenBuildStarts() As String
                        Get
                            ' Every getter in this file passes False as the second argument, and
                            ' its effect is decided inside GetStringByID. Changing it for one
                            ' property would make that text behave differently from all its
                            ' neighbours.
                            Return StringProvider.GetStringByID(1328, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' ID 1329 follows ShowOutputWindowWhenBuildStarts at 1328. Even texts that
                    ''' appear together on one screen are only linked by these literals, not by any
                    ''' shared lookup.
                    ''' </summary>
                    Public Shared ReadOnly Property ActionBeforeBuild() As String
                        Get
                            Return StringProvider.GetStringByID(1329, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' BuildAndRun maps to 1330. The getter only supplies the label; no build or
                    ''' run is started from here.
                    ''' </summary>
                    Public Shared ReadOnly Property BuildAndRun() As String
                        Get
                            Return StringProvider.GetStringByID(1330, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' ActionBeforeRunAndBrokenProject (1331) and ActionBeforeRunIfBuildFails
                    ''' (1332) are separate entries. A caller that swaps one property for the other
                    ''' gets a different stored string, even if the two texts look alike in one
                    ''' language.
                    ''' </summary>
                    Public Shared ReadOnly Property ActionBeforeRunAndBrokenProject() As String
                        Get
                            Return StringProvider.GetStringByID(1331, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property ActionBeforeRunIfBuildFails() As String
                        Get
                            Return StringProvider.GetStringByID(1332, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' BuildNew, DoNothing and PromtForBuild take 1333, 1334 and 1335, and
                    ''' RunOldVersion, DoNotRun and PromtForRun take 1336, 1337 and 1338. These are
                    ''' two runs of three IDs. Any step that puts them into a choice list and links
                    ''' a choice to a behaviour happens in the caller, not in these getters.
                    ''' </summary>
                    Public Shared ReadOnly Property BuildNew() As String
                        Get
                            Return StringProvider.GetStringByID(1333, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property DoNothing() As String
                        Get
                            Return StringProvider.GetStringByID(1334, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' The property name is used exactly as declared, and callers bind to that
                    ''' spelling. Renaming it breaks every reference, while the ID 1335 stays the
                    ''' same.
                    ''' </summary>
                    Public Shared ReadOnly Property PromtForBuild() As String
                        Get
                            Return StringProvider.GetStringByID(1335, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property RunOldVersion() As String
                        Get
                            Return StringProvider.GetStringByID(1336, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' DoNotRun (1337) and DoNothing (1334) are distinct IDs and may hold different
                    ''' wording. A caller must pick the one that matches the setting it shows.
                    ''' </summary>
                    Public Shared ReadOnly Property DoNotRun() As String
                        Get
                            Return StringProvider.GetStringByID(1337, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property PromtForRun() As String
                        Get
                            Return StringProvider.GetStringByID(1338, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' ID 1932 lies far outside the 1328 to 1338 block used by the rest of this
                    ''' class. Renumbering it to close the gap would make this getter fetch whatever
                    ''' entry sits at the new number.
                    ''' </summary>
                    Public Shared ReadOnly Property AddEquToGlobalLabelOutput() As String
                        Get
                            Return StringProvider.GetStringByID(1932, False)
                        End Get
                    End Property
                End Class
                ''' <summary>
                ''' Importer holds two texts with the consecutive IDs 1814 and 1815. It declares no
                ''' fields or constructor logic, so each read is a single call into GetStringByID.
                ''' </summary>
                Public Class Importer
                    ''' <summary>
                    ''' AddPs6SourceFiles maps to 1814. The returned value is the text only; it
                    ''' opens no file dialog and adds no files.
                    ''' </summary>
                    Public Shared ReadOnly Property AddPs6SourceFiles() As String
                        Get
                            Return StringProvider.GetStringByID(1814, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' ClearList maps to 1815. Reading it has no effect on any list.
                    ''' </summary>
                    Public Shared ReadOnly Property ClearList() As String
                        Get
                            Return StringProvider.GetStringByID(1815, False)
                        End Get
                    End Property
                End Class
            End Class
        End Class
        ''' <summary>
        ''' Database texts take IDs 343, 344 and 349 to 351 in two tight blocks.
        ''' Max8SequenceStepsError at 369 and UpdateChipDatabase at 1939 stand apart from those
        ''' blocks.
        ''' </summary>
        Public Class Database
            Public Shared ReadOnly Property ChipDatabaseError() As String
                Get
                    Return StringProvider.GetStringByID(343, False)
                End Get
            End Property
            ''' <summary>
            ''' ChipDatabaseErrorSettings (344) sits directly after ChipDatabaseError (343). Which
            ''' of the two a caller shows is decided by the caller.
            ''' </summary>
            Public Shared ReadOnly Property ChipDatabaseErrorSettings() As String
                Get
                    Return StringProvider.GetStringByID(344, False)
                End Get
            End Property
            ''' <summary>
            ''' The three DatabaseErrorMissing properties map in order to 349, 350 and 351.
            ''' Reordering the declarations is harmless, but swapping two literals swaps the
            ''' messages users see.
            ''' </summary>
            Public Shared ReadOnly Property DatabaseErrorMissingMethodData() As String
                Get
                    Return StringProvider.GetStringByID(349, False)
                End Get
            End Property
            Public Shared ReadOnly Property DatabaseErrorMissingPinConnectData() As String
                Get
                    Return StringProvider.GetStringByID(350, False)
                End Get
            End Property
            Public Shared ReadOnly Property DatabaseErrorMissingSomeWorkData() As String
                Get
                    Return StringProvider.GetStringByID(351, False)
                End Get
            End Property
            ''' <summary>
            ''' The getter returns message text for ID 369 only. The limit of eight named in the
            ''' property is not checked anywhere in this code.
            ''' </summary>
            Public Shared ReadOnly Property Max8SequenceStepsError() As String
                Get
                    Return StringProvider.GetStringByID(369, False)
                End Get
            End Property
            ''' <summary>
            ''' ID 1939 is read on demand like the others. Nothing here updates a database.
            ''' </summary>
            Public Shared ReadOnly Property UpdateChipDatabase() As String
                Get
                    Return StringProvider.GetStringByID(1939, False)
                End Get
            End Property
        End Class
        ''' <summary>
        ''' The colour names use IDs 493 to 512 but skip 495, 500 and 508, which are Fonts.Bold,
        ''' Fonts.Italic and Fonts.Underline. Colors and Fonts share one numeric range, so a new
        ''' entry in either class must not reuse an ID the other holds.
        ''' </summary>
        Public Class Colors
            Public Shared ReadOnly Property Black() As String
                Get
                    Return StringProvider.GetStringByID(493, False)
                End Get
            End Property
            Public Shared ReadOnly Property Blue() As String
                Get
                    Return StringProvider.GetStringByID(494, False)
                End Get
            End Property
            ''' <summary>
            ''' Cyan is 496 rather than 495 because 495 belongs to Fonts.Bold. Blue (494) and Cyan
            ''' are therefore not consecutive.
            ''' </summary>
            Public Shared ReadOnly Property Cyan() As String
                Get
                    Return StringProvider.GetStringByID(496, False)
                End Get
            End Property
            Public Shared ReadOnly Property DarkRed() As String
                Get
                    Return StringProvider.GetStringByID(497, False)
                End Get
            End Property
            ''' <summary>
            ''' Gray (498) and Green (499) follow DarkRed (497) in sequence. The block continues
            ''' until Italic interrupts it at 500.
            ''' </summary>
            Public Shared ReadOnly Property Gray() As String
                Get
                    Return StringProvider.GetStringByID(498, False)
                End Get
            End Property
            Public Shared ReadOnly Property Green() As String
                Get
                    Return StringProvider.GetStringByID(499, False)
                End Get
            End Property
            ''' <summary>
            ''' LightGray is 501; the skipped 500 is Fonts.Italic. Giving this getter 500 would make
            ''' it return the italic label.
            ''' </summary>
            Public Shared ReadOnly Property LightGray() As String
                Get
                    Return StringProvider.GetStringByID(501, False)
                End Get
            End Property
            Public Shared ReadOnly Property Magenta() As String
                Get
                    Return StringProvider.GetStringByID(502, False)
                End Get
            End Property
            Public Shared ReadOnly Property NavyBlue() As String
                Get
                    Return StringProvider.GetStringByID(503, False)
                End Get
            End Property
            Public Shared ReadOnly Property Olive() As String
                Get
                    Return StringProvider.GetStringByID(504, False)
                End Get
            End Property
            Public Shared ReadOnly Property Red() As String
                Get
                    Return StringProvider.GetStringByID(505, False)
                End Get
            End Property
            ''' <summary>
            ''' Standard (506) falls between the named colours Red (505) and Teal (507) in the ID
            ''' sequence. The getter gives it no special meaning.
            ''' </summary>
            Public Shared ReadOnly Property Standard() As String
                Get
                    Return StringProvider.GetStringByID(506, False)
                End Get
            End Property
            Public Shared ReadOnly Property Teal() As String
                Get
                    Return StringProvider.GetStringByID(507, False)
                End Get
            End Property
            ''' <summary>
            ''' Violet is 509 because 508 is Fonts.Underline. White (510), Yellow (511) and
            ''' YellowGreen (512) then end the shared run.
            ''' </summary>
            Public Shared ReadOnly Property Violet() As String
                Get
                    Return StringProvider.GetStringByID(509, False)
                End Get
            End Property
            Public Shared ReadOnly Property White() As String
                Get
                    Return StringProvider.GetStringByID(510, False)
                End Get
            End Property
            Public Shared ReadOnly Property Yellow() As String
                Get
                    Return StringProvider.GetStringByID(511, False)
                End Get
            End Property
            Public Shared ReadOnly Property YellowGreen() As String
                Get
                    Return StringProvider.GetStringByID(512, False)
                End Get
            End Property
            ''' <summary>
            ''' Transparent takes 1251, far from the 493 to 512 colour run. Its position among the
            ''' other colour getters does not imply a nearby ID.
            ''' </summary>
            Public Shared ReadOnly Property Transparent() As String
                Get
                    Return StringProvider.GetStringByID(1251, False)
                End Get
            End Property
        End Class
        ''' <summary>
        ''' The font texts mix three style names from the colour range (495, 500, 508) with
        ''' Strikeout at 836 and dialog labels at 1064, 1065, 1144 and 1210. Each literal must stay
        ''' with its property even though the values are scattered.
        ''' </summary>
        Public Class Fonts
            ''' <summary>
            ''' Bold is 495, the gap between Colors.Blue (494) and Colors.Cyan (496). Renumbering
            ''' either class without checking the other can make a colour and a style return the
            ''' same text.
            ''' </summary>
            Public Shared ReadOnly Property Bold() As String
                Get
                    Return StringProvider.GetStringByID(495, False)
                End Get
            End Property
            Public Shared ReadOnly Property Italic() As String
                Get
                    Return StringProvider.GetStringByID(500, False)
                End Get
            End Property
            Public Shared ReadOnly Property Underline() As String
                Get
                    Return StringProvider.GetStringByID(508, False)
                End Get
            End Property
            ''' <summary>
            ''' Strikeout is 836 while the other three style names sit inside the colour range. Any
            ''' code that builds a style list from these properties gets its order from the caller,
            ''' not from the IDs.
            ''' </summary>
            Public Shared ReadOnly Property Strikeout() As String
                Get
                    Return StringProvider.GetStringByID(836, False)
                End Get
            End Property
            ''' <summary>
            ''' FontSelection (1064) and FontSize (1065) are consecutive. They are plain labels; no
            ''' font is read or applied here.
            ''' </summary>
            Public Shared ReadOnly Property FontSelection() As String
                Get
                    Return StringProvider.GetStringByID(1064, False)
                End Get
            End Property
            Public Shared ReadOnly Property FontSize() As String
                Get
                    Return StringProvider.GetStringByID(1065, False)
                End Get
            End Property
            ''' <summary>
            ''' Font (1144) and FontWithMonospacedHint (1210) are separate entries. A caller wanting
            ''' the hinted variant must read the second property, because the first is never
            ''' combined with any hint here.
            ''' </summary>
            Public Shared ReadOnly Property Font() As String
                Get
                    Return StringProvider.GetStringByID(1144, False)
                End Get
            End Property
            Public Shared ReadOnly Property FontWithMonospacedHint() As String
                Get
                    Return StringProvider.GetStringByID(1210, False)
                End Get
            End Property
        End Class
        ''' <summary>
        ''' The assembler texts begin with 513 to 515 and then jump through 732, 733, 861, 876, 935,
        ''' 1041 and later blocks. The nested ErrorsWarningsMessages, Options and BuildMessages
        ''' classes hold further assembler texts with their own IDs.
        ''' </summary>
        Public Class Assembler
            ''' <summary>
            ''' AssemblerFinishMessage is 513 and AssemblerStartMessage is 515, with 514 between
            ''' them. The IDs do not follow the order in which the messages would be shown.
            ''' </summary>
            Public Shared ReadOnly Property AssemblerFinishMessage() As String
                Get
                    Return StringProvider.GetStringByID(513, False)
                End Get
            End Property
            Public Shared ReadOnly Property AssemblerInstallationInvalidInFactOfMissigPath() As String
                Get
                    Return StringProvider.GetStringByID(514, False)
                End Get
            End Property
            Public Shared ReadOnly Property AssemblerStartMessage() As String
                Get
                    Return StringProvider.GetStringByID(515, False)
                End Get
            End Property
            ''' <summary>
            ''' AssembleWholeProject (732) and AssembleActiveSystem (733) are an adjacent pair.
            ''' Choosing what gets assembled is left to the caller.
            ''' </summary>
            Public Shared ReadOnly Property AssembleWholeProject() As String
                Get
                    Return StringProvider.GetStringByID(732, False)
                End Get
            End Property
            Public Shared ReadOnly Property AssembleActiveSystem() As String
                Get
                    Return StringProvider.GetStringByID(733, False)
                End Get
            End Property
            Public Shared ReadOnly Property Building() As String
                Get
                    Return StringProvider.GetStringByID(861, False)
                End Get
            End Property
            Public Shared ReadOnly Property ActionBeforeAssemble() As String
                Get
                    Return StringProvider.GetStringByID(876, False)
                End Get
            End Property
            ''' <summary>
            ''' BuildingFormat (935) is returned exactly as stored, and the getter inserts no
            ''' values. Any substitution into the text is the caller's job and depends on what the
            ''' stored string contains.
            ''' </summary>
            Public Shared ReadOnly Property BuildingFormat() As String
                Get
                    Return StringProvider.GetStringByID(935, False)
                End Get
            End Property
            ''' <summary>
            ''' BuildFaildMessage is 1041. The property name is kept as declared because callers
            ''' reference that spelling.
            ''' </summary>
            Public Shared ReadOnly Property BuildFaildMessage() As String
                Get
                    Return StringProvider.GetStringByID(1041, False)
                End Get
            End Property
            Public Shared ReadOnly Property PreprocessorDirective() As String
                Get
                    Return StringProvider.GetStringByID(1142, False)
                End Get
            End Property
            Public Shared ReadOnly Property Label() As String
                Get
                    Return StringProvider.GetStringByID(1149, False)
                End Get
            End Property
            ''' <summary>
            ''' NOT_DEFINED (1304) and NOT_BITADDRESSABLE (1305) are consecutive.
            ''' SetOutputFileSizeToSizeOfProgramSegmentSize continues the run at 1306.
            ''' </summary>
            Public Shared ReadOnly Property NOT_DEFINED() As String
                Get
                    Return StringProvider.GetStringByID(1304, False)
                End Get
            End Property
            Public Shared ReadOnly Property NOT_BITADDRESSABLE() As String
                Get
                    Return StringProvider.GetStringByID(1305, False)
                End Get
            End Property
            Public Shared ReadOnly Property SetOutputFileSizeToSizeOfProgramSegmentSize() As String
                Get
                    Return StringProvider.GetStringByID(1306, False)
                End Get
            End Property
            ''' <summary>
            ''' Mem32K, Mem18K and Mem8K take the odd IDs 1474, 1476 and 1478, with 1475 and 1477
            ''' skipped between them. The getters return labels only; no memory size is computed
            ''' from the number in the name.
            ''' </summary>
            Public Shared ReadOnly Property Mem32K() As String
                Get
                    Return StringProvider.GetStringByID(1474, False)
                End Get
            End Property
            Public Shared ReadOnly Property Mem18K() As String
                Get
                    Return StringProvider.GetStringByID(1476, False)
                End Get
            End Property
            Public Shared ReadOnly Property Mem8K() As String
                Get
                    Return StringProvider.GetStringByID(1478, False)
                End Get
            End Property
            ''' <summary>
            ''' MissingMainFile (1519) and CreatePreprocessorOutputFile (1602) are independent
            ''' single entries. Nothing here checks for a main file or writes preprocessor output.
            ''' </summary>
            Public Shared ReadOnly Property MissingMainFile() As String
                Get
                    Return StringProvider.GetStringByID(1519, False)
                End Get
            End Property
            Public Shared ReadOnly Property CreatePreprocessorOutputFile() As String
                Get
                    Return StringProvider.GetStringByID(1602, False)
                End Get
            End Property
            ''' <summary>
            ''' Label_Plural is 1742 while Label is 1149. The plural form is a separate stored text
            ''' and is not derived from the singular.
            ''' </summary>
            Public Shared ReadOnly Property Label_Plural() As String
                Get
                    Return StringProvider.GetStringByID(1742, False)
                End Get
            End Property
            ''' <summary>
            ''' SupportMOVbitbit is 1904, next to ErrorsWarningsMessages.movbitbit at 1903. The two
            ''' adjacent IDs belong to different classes, so each must keep its own literal.
            ''' </summary>
            Public Shared ReadOnly Property SupportMOVbitbit() As String
                Get
                    Return StringProvider.GetStringByID(1904, False)
                End Get
            End Property
            ''' <summary>
            ''' The error and warning texts from AsmError000 to AsmError030 follow ID = 682 + n,
            ''' where n is the number in the name. For example, AsmError000 is 682, AsmError010 is
            ''' 692 and AsmError030 is 712. Slots 5, 11 and 23 carry descriptive names instead of
            ''' numbers. After 712 the rule stops: AsmError100, 101, 200 and 201 take 713 to 716,
            ''' and AsmError031 is 1273.
            ''' </summary>
            Public Class ErrorsWarningsMessages
                Public Shared ReadOnly Property AsmError000() As String
                    Get
                        Return StringProvider.GetStringByID(682, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError001() As String
                    Get
                        Return StringProvider.GetStringByID(683, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError002() As String
                    Get
                        Return StringProvider.GetStringByID(684, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError003() As String
                    Get
                        Return StringProvider.GetStringByID(685, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError004() As String
                    Get
                        Return StringProvider.GetStringByID(686, False)
                    End Get
                End Property
                ''' <summary>
                ''' CantResolveJumpTarget fills slot 5 of the sequence (682 + 5 = 687), between
                ''' AsmError004 at 686 and AsmError006 at 688. It keeps its number-based ID even
                ''' though its name changed.
                ''' </summary>
                Public Shared ReadOnly Property CantResolveJumpTarget() As String
                    Get
                        Return StringProvider.GetStringByID(687, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError006() As String
                    Get
                        Return StringProvider.GetStringByID(688, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError007() As String
                    Get
                        Return StringProvider.GetStringByID(689, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError008() As String
                    Get
                        Return StringProvider.GetStringByID(690, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError009() As String
                    Get
                        Return StringProvider.GetStringByID(691, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError010() As String
                    Get
                        Return StringProvider.GetStringByID(692, False)
                    End Get
                End Property
                ''' <summary>
                ''' OverwritingMemoryError is slot 11 (682 + 11 = 693). It sits between AsmError010
                ''' (692) and AsmError012 (694).
                ''' </summary>
                Public Shared ReadOnly Property OverwritingMemoryError() As String
                    Get
                        Return StringProvider.GetStringByID(693, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError012() As String
                    Get
                        Return StringProvider.GetStringByID(694, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError013() As String
                    Get
                        Return StringProvider.GetStringByID(695, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError014() As String
                    Get
                        Return StringProvider.GetStringByID(696, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError015() As String
                    Get
                        Return StringProvider.GetStringByID(697, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError016() As String
                    Get
                        Return StringProvider.GetStringByID(698, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError017() As String
                    Get
                        Return StringProvider.GetStringByID(699, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError018() As String
                    Get
                        Return StringProvider.GetStringByID(700, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError019() As String
                    Get
                        Return StringProvider.GetStringByID(701, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError020() As String
                    Get
                        Return StringProvider.GetStringByID(702, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError021() As String
                    Get
                        Return StringProvider.GetStringByID(703, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError022() As String
                    Get
                        Return StringProvider.GetStringByID(704, False)
                    End Get
                End Property
                ''' <summary>
                ''' CommunityMemoryWarning is slot 23 (682 + 23 = 705). The getter treats it the
                ''' same way as the error texts around it.
                ''' </summary>
                Public Shared ReadOnly Property CommunityMemoryWarning() As String
                    Get
                        Return StringProvider.GetStringByID(705, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError024() As String
                    Get
                        Return StringProvider.GetStringByID(706, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError025() As String
                    Get
                        Return StringProvider.GetStringByID(707, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError026() As String
                    Get
                        Return StringProvider.GetStringByID(708, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError027() As String
                    Get
                        Return StringProvider.GetStringByID(709, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError028() As String
                    Get
                        Return StringProvider.GetStringByID(710, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError029() As String
                    Get
                        Return StringProvider.GetStringByID(711, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError030() As String
                    Get
                        Return StringProvider.GetStringByID(712, False)
                    End Get
                End Property
                ''' <summary>
                ''' AsmError100 is 713, not 682 + 100. After AsmError030 the number in a name no
                ''' longer gives its ID.
                ''' </summary>
                Public Shared ReadOnly Property AsmError100() As String
                    Get
                        Return StringProvider.GetStringByID(713, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError101() As String
                    Get
                        Return StringProvider.GetStringByID(714, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError200() As String
                    Get
                        Return StringProvider.GetStringByID(715, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmError201() As String
                    Get
                        Return StringProvider.GetStringByID(716, False)
                    End Get
                End Property
                ''' <summary>
                ''' AsmErrorIOSecurityViolation, AsmErrorTooLongPath and AsmErrorUnableToWriteOutput
                ''' take 717, 718 and 719, which closes the contiguous 682 to 719 block. No file
                ''' handling happens in these getters.
                ''' </summary>
                Public Shared ReadOnly Property AsmErrorIOSecurityViolation() As String
                    Get
                        Return StringProvider.GetStringByID(717, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmErrorTooLongPath() As String
                    Get
                        Return StringProvider.GetStringByID(718, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AsmErrorUnableToWriteOutput() As String
                    Get
                        Return StringProvider.GetStringByID(719, False)
                    End Get
                End Property
                ''' <summary>
                ''' AsmError031 is 1273, while 682 + 31 = 713, which already belongs to AsmError100.
                ''' Applying the earlier rule here would return the wrong message.
                ''' </summary>
                Public Shared ReadOnly Property AsmError031() As String
                    Get
                        Return StringProvider.GetStringByID(1273, False)
                    End Get
                End Property
                ''' <summary>
                ''' unknownIdentiferX is 1675. Its text is returned as stored, and no identifier is
                ''' substituted by this getter.
                ''' </summary>
                Public Shared ReadOnly Property unknownIdentiferX() As String
                    Get
                        Return StringProvider.GetStringByID(1675, False)
                    End Get
                End Property
                ''' <summary>
                ''' movbitbit is 1903, one below Assembler.SupportMOVbitbit at 1904. Keep both
                ''' literals if either property moves.
                ''' </summary>
                Public Shared ReadOnly Property movbitbit() As String
                    Get
                        Return StringProvider.GetStringByID(1903, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' The output options use the consecutive IDs 886 to 889 for binary, global label,
            ''' Intel HEX and Motorola output. CreatedThePhysicalOutputFileInXSeconds stands apart
            ''' at 1050.
            ''' </summary>
            Public Class Options
                Public Shared ReadOnly Property CreateBinaryOutput() As String
                    Get
                        Return StringProvider.GetStringByID(886, False)
                    End Get
                End Property
                Public Shared ReadOnly Property CreateGlobalLabelOutput() As String
                    Get
                        Return StringProvider.GetStringByID(887, False)
                    End Get
                End Property
                Public Shared ReadOnly Property CreateIntelHexOutput() As String
                    Get
                        Return StringProvider.GetStringByID(888, False)
                    End Get
                End Property
                Public Shared ReadOnly Property CreateMotorolaOutput() As String
                    Get
                        Return StringProvider.GetStringByID(889, False)
                    End Get
                End Property
                ''' <summary>
                ''' The text for ID 1050 is returned raw. Any elapsed time that a caller shows is
                ''' inserted by the caller, not here.
                ''' </summary>
                Public Shared ReadOnly Property CreatedThePhysicalOutputFileInXSeconds() As String
                    Get
                        Return StringProvider.GetStringByID(1050, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' BuildMessages takes 517, 522 and 523, which interleave with the Microcontroller
            ''' segment names at 516, 518, 519 and 521. New IDs near this range must avoid both
            ''' classes.
            ''' </summary>
            Public Class BuildMessages
                Public Shared ReadOnly Property CodeGeneratorFinished() As String
                    Get
                        Return StringProvider.GetStringByID(517, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ParserFinished() As String
                    Get
                        Return StringProvider.GetStringByID(522, False)
                    End Get
                End Property
                Public Shared ReadOnly Property PreprocessorFinished() As String
                    Get
                        Return StringProvider.GetStringByID(523, False)
                    End Get
                End Property
            End Class
        End Class
        ''' <summary>
        ''' The microcontroller texts cover segment names (516 to 521), instruction groups (527 to
        ''' 536), clock and memory labels, and later speed formats at 1480 to 1485. The nested
        ''' Interrupts and Timer classes hold further groups.
        ''' </summary>
        Public Class Microcontroller
            Public Shared ReadOnly Property BitSegment() As String
                Get
                    Return StringProvider.GetStringByID(516, False)
                End Get
            End Property
            Public Shared ReadOnly Property DataSegment() As String
                Get
                    Return StringProvider.GetStringByID(518, False)
                End Get
            End Property
            ''' <summary>
            ''' ExternalSegement is 519. The declared spelling is the one callers bind to.
            ''' </summary>
            Public Shared ReadOnly Property ExternalSegement() As String
                Get
                    Return StringProvider.GetStringByID(519, False)
                End Get
            End Property
            Public Shared ReadOnly Property IDataSegment() As String
                Get
                    Return StringProvider.GetStringByID(521, False)
                End Get
            End Property
            ''' <summary>
            ''' The instruction-group labels take 527, 529, 531, 535 and 536, with Cycles at 530 and
            ''' Instruction at 534 between them. The group texts are not consecutive.
            ''' </summary>
            Public Shared ReadOnly Property ArithmeticInstructions() As String
                Get
                    Return StringProvider.GetStringByID(527, False)
                End Get
            End Property
            Public Shared ReadOnly Property BitManipulation() As String
                Get
                    Return StringProvider.GetStringByID(529, False)
                End Get
            End Property
            Public Shared ReadOnly Property Cycles() As String
                Get
                    Return StringProvider.GetStringByID(530, False)
                End Get
            End Property
            Public Shared ReadOnly Property DataTransfer() As String
                Get
                    Return StringProvider.GetStringByID(531, False)
                End Get
            End Property
            Public Shared ReadOnly Property Instruction() As String
                Get
                    Return StringProvider.GetStringByID(534, False)
                End Get
            End Property
            Public Shared ReadOnly Property LogicalInstructions() As String
                Get
                    Return StringProvider.GetStringByID(535, False)
                End Get
            End Property
            Public Shared ReadOnly Property ProgramBranching() As String
                Get
                    Return StringProvider.GetStringByID(536, False)
                End Get
            End Property
            Public Shared ReadOnly Property Counter() As String
                Get
                    Return StringProvider.GetStringByID(580, False)
                End Get
            End Property
            Public Shared ReadOnly Property Frequency() As String
                Get
                    Return StringProvider.GetStringByID(593, False)
                End Get
            End Property
            Public Shared ReadOnly Property FrequencyDivider() As String
                Get
                    Return StringProvider.GetStringByID(594, False)
                End Get
            End Property
            ''' <summary>
            ''' SizeOfMemory (613) and SizeCaption (614) are adjacent but separate. Neither getter
            ''' reads an actual memory size.
            ''' </summary>
            Public Shared ReadOnly Property SizeOfMemory() As String
                Get
                    Return StringProvider.GetStringByID(613, False)
                End Get
            End Property
            Public Shared ReadOnly Property SizeCaption() As String
                Get
                    Return StringProvider.GetStringByID(614, False)
                End Get
            End Property
            Public Shared ReadOnly Property UseableMemory() As String
                Get
                    Return StringProvider.GetStringByID(664, False)
                End Get
            End Property
            Public Shared ReadOnly Property IData() As String
                Get
                    Return StringProvider.GetStringByID(809, False)
                End Get
            End Property
            Public Shared ReadOnly Property ExternalRam() As String
                Get
                    Return StringProvider.GetStringByID(855, False)
                End Get
            End Property
            Public Shared ReadOnly Property Ram() As String
                Get
                    Return StringProvider.GetStringByID(1153, False)
                End Get
            End Property
            ''' <summary>
            ''' MemorySizeFormat (1480) continues just after Assembler.Mem8K (1478). The getter
            ''' fills in no size value.
            ''' </summary>
            Public Shared ReadOnly Property MemorySizeFormat() As String
                Get
                    Return StringProvider.GetStringByID(1480, False)
                End Get
            End Property
            Public Shared ReadOnly Property CodeSegmentSize() As String
                Get
                    Return StringProvider.GetStringByID(1481, False)
                End Get
            End Property
            Public Shared ReadOnly Property MicrocontrollerSpeed() As String
                Get
                    Return StringProvider.GetStringByID(1482, False)
                End Get
            End Property
            ''' <summary>
            ''' SpeedSummaryFormatMIPS, KIPS and IPS are three separate entries at 1483, 1484 and
            ''' 1485. Nothing here chooses between them by magnitude; a caller has to select one and
            ''' supply the number.
            ''' </summary>
            Public Shared ReadOnly Property SpeedSummaryFormatMIPS() As String
                Get
                    Return StringProvider.GetStringByID(1483, False)
                End Get
            End Property
            Public Shared ReadOnly Property SpeedSummaryFormatKIPS() As String
                Get
                    Return StringProvider.GetStringByID(1484, False)
                End Get
            End Property
            Public Shared ReadOnly Property SpeedSummaryFormatIPS() As String
                Get
                    Return StringProvider.GetStringByID(1485, False)
                End Get
            End Property
            ''' <summary>
            ''' MultipleControllersUsedMessage (1769) is returned as stored. Detecting multiple
            ''' controllers happens outside these getters.
            ''' </summary>
            Public Shared ReadOnly Property MultipleControllersUsedMessage() As String
                Get
                    Return StringProvider.GetStringByID(1769, False)
                End Get
            End Property
            ''' <summary>
            ''' The interrupt labels use 570 and 598, then the consecutive IDs 647 to 651 for the
            ''' five interrupt sources. Generator.SourceTemplates reuses this order five IDs higher.
            ''' </summary>
            Public Class Interrupts
                ''' <summary>
                ''' GlobalInterrupts here is 570, while Microcontroller.Timer.GlobalInterrupt is
                ''' 572. Callers that pick the wrong one get different stored text despite the
                ''' near-identical names.
                ''' </summary>
                Public Shared ReadOnly Property GlobalInterrupts() As String
                    Get
                        Return StringProvider.GetStringByID(570, False)
                    End Get
                End Property
                Public Shared ReadOnly Property SetToHigherPriority() As String
                    Get
                        Return StringProvider.GetStringByID(598, False)
                    End Get
                End Property
                ''' <summary>
                ''' ExternalInterrupt0 (647) and ExternalInterrupt1 (648) are consecutive. Each has
                ''' a matching handler text in SourceTemplates at 652 and 653.
                ''' </summary>
                Public Shared ReadOnly Property ExternalInterrupt0() As String
                    Get
                        Return StringProvider.GetStringByID(647, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ExternalInterrupt1() As String
                    Get
                        Return StringProvider.GetStringByID(648, False)
                    End Get
                End Property
                Public Shared ReadOnly Property SerialInterupt() As String
                    Get
                        Return StringProvider.GetStringByID(649, False)
                    End Get
                End Property
                Public Shared ReadOnly Property Timer0OverflowInterrupt() As String
                    Get
                        Return StringProvider.GetStringByID(650, False)
                    End Get
                End Property
                Public Shared ReadOnly Property Timer1OverflowInterrupt() As String
                    Get
                        Return StringProvider.GetStringByID(651, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' A second class named Timer exists under ProjectManager.Generator with IDs 1314 to
            ''' 1316. Code that sees both containers must qualify which Timer it means, or it will
            ''' bind to the wrong set of texts.
            ''' </summary>
            Public Class Timer
                Public Shared ReadOnly Property GlobalInterrupt() As String
                    Get
                        Return StringProvider.GetStringByID(572, False)
                    End Get
                End Property
                ''' <summary>
                ''' TimerCounter0 and TimerCounter1 are 634 and 635. ExtendedBySoftware (636) and
                ''' Gate (637) follow, and 638 is skipped before TimerMode at 639.
                ''' </summary>
                Public Shared ReadOnly Property TimerCounter0() As String
                    Get
                        Return StringProvider.GetStringByID(634, False)
                    End Get
                End Property
                Public Shared ReadOnly Property TimerCounter1() As String
                    Get
                        Return StringProvider.GetStringByID(635, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ExtendedBySoftware() As String
                    Get
                        Return StringProvider.GetStringByID(636, False)
                    End Get
                End Property
                Public Shared ReadOnly Property Gate() As String
                    Get
                        Return StringProvider.GetStringByID(637, False)
                    End Get
                End Property
                Public Shared ReadOnly Property TimerMode() As String
                    Get
                        Return StringProvider.GetStringByID(639, False)
                    End Get
                End Property
                ''' <summary>
                ''' TimerMode0, TimerMode1, TimerMode1Extended and TimerMode2 take 640 to 643. The
                ''' extended variant sits between mode 1 and mode 2, so counting up from TimerMode0
                ''' does not give the mode number.
                ''' </summary>
                Public Shared ReadOnly Property TimerMode0() As String
                    Get
                        Return StringProvider.GetStringByID(640, False)
                    End Get
                End Property
                Public Shared ReadOnly Property TimerMode1() As String
                    Get
                        Return StringProvider.GetStringByID(641, False)
                    End Get
                End Property
                Public Shared ReadOnly Property TimerMode1Extended() As String
                    Get
                        Return StringProvider.GetStringByID(642, False)
                    End Get
                End Property
                Public Shared ReadOnly Property TimerMode2() As String
                    Get
                        Return StringProvider.GetStringByID(643, False)
                    End Get
                End Property
                ''' <summary>
                ''' TimerPreload32BitExtention (644) and TimerPreloadTHTL (645) are labels only. No
                ''' timer reload value is calculated here.
                ''' </summary>
                Public Shared ReadOnly Property TimerPreload32BitExtention() As String
                    Get
                        Return StringProvider.GetStringByID(644, False)
                    End Get
                End Property
                Public Shared ReadOnly Property TimerPreloadTHTL() As String
                    Get
                        Return StringProvider.GetStringByID(645, False)
                    End Get
                End Property
                ''' <summary>
                ''' RealInterval (646) comes right before Interrupts.ExternalInterrupt0 at 647. The
                ''' timer and interrupt texts form one continuous numeric block split across two
                ''' classes.
                ''' </summary>
                Public Shared ReadOnly Property RealInterval() As String
                    Get
                        Return StringProvider.GetStringByID(646, False)
                    End Get
                End Property
            End Class
        End Class
        Partial Public Class ProjectManager
            ''' <summary>
            ''' ProjectManager is declared Partial, so other declarations may add members to this
            ''' same class. The lower-case doc, out and src properties take 591, 625 and 629.
            ''' </summary>
            Public Shared ReadOnly Property doc() As String
                Get
                    Return StringProvider.GetStringByID(591, False)
                End Get
            End Property
            Public Shared ReadOnly Property out() As String
                Get
                    Return StringProvider.GetStringByID(625, False)
                End Get
            End Property
            Public Shared ReadOnly Property src() As String
                Get
                    Return StringProvider.GetStringByID(629, False)
                End Get
            End Property
            ''' <summary>
            ''' This property is named System. Inside ProjectManager and its nested classes, a name
            ''' starting with System can bind to this member first, so references to the System
            ''' namespace there need the Global qualifier.
            ''' </summary>
            Public Shared ReadOnly Property System() As String
                Get
                    Return StringProvider.GetStringByID(630, False)
                End Get
            End Property
            ''' <summary>
            ''' Systems is 632 and System is 630. The plural is a separate stored entry and is not
            ''' built from the singular.
            ''' </summary>
            Public Shared ReadOnly Property Systems() As String
                Get
                    Return StringProvider.GetStringByID(632, False)
                End Get
            End Property
            ''' <summary>
            ''' Projectmanager (806) differs from its containing class ProjectManager only in letter
            ''' case. It is still a plain text getter.
            ''' </summary>
            Public Shared ReadOnly Property Projectmanager() As String
                Get
                    Return StringProvider.GetStringByID(806, False)
                End Get
            End Property
            Public Shared ReadOnly Property DefaultProjectFolder() As String
                Get
                    Return StringProvider.GetStringByID(1318, False)
                End Get
            End Property
            Public Shared ReadOnly Property ProjectType() As String
                Get
                    Return StringProvider.GetStringByID(1371, False)
                End Get
            End Property
            Public Shared ReadOnly Property SystemType() As String
                Get
                    Return StringProvider.GetStringByID(1373, False)
                End Get
            End Property
            Public Shared ReadOnly Property SystemSettings() As String
                Get
                    Return StringProvider.GetStringByID(1434, False)
                End Get
            End Property
            ''' <summary>
            ''' CyclicAutosaveOfProject (1740) and SaveIntervallInMinutes (1741) are an adjacent
            ''' pair. No interval is stored or enforced here.
            ''' </summary>
            Public Shared ReadOnly Property CyclicAutosaveOfProject() As String
                Get
                    Return StringProvider.GetStringByID(1740, False)
                End Get
            End Property
            Public Shared ReadOnly Property SaveIntervallInMinutes() As String
                Get
                    Return StringProvider.GetStringByID(1741, False)
                End Get
            End Property
            ''' <summary>
            ''' The generator texts take 563, 566, 581, 596 and 597. Its nested LCD, Delays,
            ''' SourceTemplates and Timer classes hold further groups whose IDs interleave with
            ''' Messages (556, 557, 590) and the Microcontroller range.
            ''' </summary>
            Public Class Generator
                Public Shared ReadOnly Property InitializeBridalioISPBoard() As String
                    Get
                        Return StringProvider.GetStringByID(563, False)
                    End Get
                End Property
                Public Shared ReadOnly Property SourceGenerator() As String
                    Get
                        Return StringProvider.GetStringByID(566, False)
                    End Get
                End Property
                Public Shared ReadOnly Property CreateCode() As String
                    Get
                        Return StringProvider.GetStringByID(581, False)
                    End Get
                End Property
                Public Shared ReadOnly Property GenerateCodeForBridalioISPBoard() As String
                    Get
                        Return StringProvider.GetStringByID(596, False)
                    End Get
                End Property
                ''' <summary>
                ''' GeneratorFrequencyDividerInfoText (597) sits just before
                ''' Microcontroller.Interrupts.SetToHigherPriority at 598. It is returned without
                ''' any frequency value inserted.
                ''' </summary>
                Public Shared ReadOnly Property GeneratorFrequencyDividerInfoText() As String
                    Get
                        Return StringProvider.GetStringByID(597, False)
                    End Get
                End Property
                ''' <summary>
                ''' The LCD generator texts take 537 to 540 for line addresses, 571 and 585 for
                ''' display and special characters, and 599 to 611 for the connection and timing
                ''' settings.
                ''' </summary>
                Public Class LCD
                    Public Shared ReadOnly Property AddressOfLcdLine1() As String
                        Get
                            Return StringProvider.GetStringByID(537, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property AddressOfLcdLine2() As String
                        Get
                            Return StringProvider.GetStringByID(538, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property AddressOfLcdLine3() As String
                        Get
                            Return StringProvider.GetStringByID(539, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property AddressOfLcdLine4() As String
                        Get
                            Return StringProvider.GetStringByID(540, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property LCDisplay() As String
                        Get
                            Return StringProvider.GetStringByID(571, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property DefineSpecialCharacters() As String
                        Get
                            Return StringProvider.GetStringByID(585, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property CountOfDisplayLines() As String
                        Get
                            Return StringProvider.GetStringByID(599, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' FourWire (600) and EightWire (601) are adjacent. Picking one as the
                    ''' connection mode is up to the caller.
                    ''' </summary>
                    Public Shared ReadOnly Property FourWire() As String
                        Get
                            Return StringProvider.GetStringByID(600, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property EightWire() As String
                        Get
                            Return StringProvider.GetStringByID(601, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property LineOffset() As String
                        Get
                            Return StringProvider.GetStringByID(602, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property Columns() As String
                        Get
                            Return StringProvider.GetStringByID(603, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property ConnectionConfiguration() As String
                        Get
                            Return StringProvider.GetStringByID(604, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property DataLines() As String
                        Get
                            Return StringProvider.GetStringByID(605, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' InitFactor (606) through Timing (611) continue without gaps. Each is a
                    ''' label, and no LCD timing is computed.
                    ''' </summary>
                    Public Shared ReadOnly Property InitFactor() As String
                        Get
                            Return StringProvider.GetStringByID(606, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property ReadWrite() As String
                        Get
                            Return StringProvider.GetStringByID(607, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property RegisterSelect() As String
                        Get
                            Return StringProvider.GetStringByID(608, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property SendDelay() As String
                        Get
                            Return StringProvider.GetStringByID(609, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property SpecialCharacters() As String
                        Get
                            Return StringProvider.GetStringByID(610, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property Timing() As String
                        Get
                            Return StringProvider.GetStringByID(611, False)
                        End Get
                    End Property
                End Class
                ''' <summary>
                ''' The delay texts take 541, 545, 559, 569 and 587 to 589. AddDelay and DeleteDelay
                ''' are not adjacent because 542 to 544 are skipped.
                ''' </summary>
                Public Class Delays
                    Public Shared ReadOnly Property AddDelay() As String
                        Get
                            Return StringProvider.GetStringByID(541, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property DeleteDelay() As String
                        Get
                            Return StringProvider.GetStringByID(545, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' OneMachineCycleEquals (559) is returned as stored. The cycle duration a
                    ''' screen shows next to it is worked out elsewhere.
                    ''' </summary>
                    Public Shared ReadOnly Property OneMachineCycleEquals() As String
                        Get
                            Return StringProvider.GetStringByID(559, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property DelaysCaption() As String
                        Get
                            Return StringProvider.GetStringByID(569, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property DelayInMs() As String
                        Get
                            Return StringProvider.GetStringByID(587, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property LabelOfDelay() As String
                        Get
                            Return StringProvider.GetStringByID(588, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property DelayMultAccumulator() As String
                        Get
                            Return StringProvider.GetStringByID(589, False)
                        End Get
                    End Property
                End Class
                ''' <summary>
                ''' The source template texts take 560, 561, 567, 573 and 586, then 652 to 656 for
                ''' interrupt handlers. The getters return each stored block exactly as kept and add
                ''' no code of their own.
                ''' </summary>
                Public Class SourceTemplates
                    Public Shared ReadOnly Property ProgramSkeletonForConstantsFile() As String
                        Get
                            Return StringProvider.GetStringByID(560, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property ProgramSkeletonForMainFile() As String
                        Get
                            Return StringProvider.GetStringByID(561, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' StartAddressOfCommunityVersion (567) is plain text. No address is chosen or
                    ''' checked by this getter.
                    ''' </summary>
                    Public Shared ReadOnly Property StartAddressOfCommunityVersion() As String
                        Get
                            Return StringProvider.GetStringByID(567, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property HeaderOfAssemblerFile() As String
                        Get
                            Return StringProvider.GetStringByID(573, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property DelayHeaderInGeneratedSourceCode() As String
                        Get
                            Return StringProvider.GetStringByID(586, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property TodoHandleExternalInterrupt0() As String
                        Get
                            Return StringProvider.GetStringByID(652, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property TodoHandleExternalInterrupt1() As String
                        Get
                            Return StringProvider.GetStringByID(653, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property TodoHandleSerialInterrupt() As String
                        Get
                            Return StringProvider.GetStringByID(654, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property TodoHandleTimer0Interrupt() As String
                        Get
                            Return StringProvider.GetStringByID(655, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property TodoHandleTimer1Interrupt() As String
                        Get
                            Return StringProvider.GetStringByID(656, False)
                        End Get
                    End Property
                End Class
                ''' <summary>
                ''' This Timer holds CycleFrequency, MinMaxIntervall and RealDelayAberrance at 1314
                ''' to 1316. It is a different class from Microcontroller.Timer and shares none of
                ''' its IDs.
                ''' </summary>
                Public Class Timer
                    Public Shared ReadOnly Property CycleFrequency() As String
                        Get
                            Return StringProvider.GetStringByID(1314, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property MinMaxIntervall() As String
                        Get
                            Return StringProvider.GetStringByID(1315, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property RealDelayAberrance() As String
                        Get
                            Return StringProvider.GetStringByID(1316, False)
                        End Get
                    End Property
                End Class
            End Class
            Partial Public Class Messages
                ''' <summary>
                ''' Messages is Partial, so other declarations may add members. Here it holds 556,
                ''' 557, 590, 663 and 952, and no message box is shown by these getters.
                ''' </summary>
                Public Shared ReadOnly Property ChooseYourMicrocontroller() As String
                    Get
                        Return StringProvider.GetStringByID(556, False)
                    End Get
                End Property
                Public Shared ReadOnly Property FailedToSaveProject() As String
                    Get
                        Return StringProvider.GetStringByID(557, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ConfirmDelete() As String
                    Get
                        Return StringProvider.GetStringByID(590, False)
                    End Get
                End Property
                ''' <summary>
                ''' UnableToLoadFileXItWillBeRemoved (663) is returned raw. Any file name is
                ''' supplied by the caller, and nothing is removed here.
                ''' </summary>
                Public Shared ReadOnly Property UnableToLoadFileXItWillBeRemoved() As String
                    Get
                        Return StringProvider.GetStringByID(663, False)
                    End Get
                End Property
                ''' <summary>
                ''' AskToSaveCurrentProject (952) only supplies the question text. Saving and
                ''' handling the answer are left to the caller.
                ''' </summary>
                Public Shared ReadOnly Property AskToSaveCurrentProject() As String
                    Get
                        Return StringProvider.GetStringByID(952, False)
                    End Get
                End Property
            End Class
        End Class
    End Class

End Class
End Namespace
