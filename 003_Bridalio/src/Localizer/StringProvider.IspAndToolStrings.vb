Namespace Localizer
Partial Public Class StringProvider
    Partial Public Class Strings
        Partial Public Class Windows

            Partial Public Class Startpage
                ''' <summary>
                ''' Every property below is a Shared, read-only getter that returns the text stored
                ''' under one fixed number. The number decides which text the user sees, not the
                ''' property name. Renumbering an entry silently shows a different text.
                ''' </summary>
                Public Shared ReadOnly Property WeDontLeaveYouAlone() As String
                    Get
                        ' Each read calls GetStringByID again and this getter keeps no copy. A
                        ' caller that stores the returned string keeps that value, while a later
                        ' read does a new lookup.
                        Return StringProvider.GetStringByID(998, False)
                    End Get
                End Property
                ''' <summary>
                ''' StayUpToDate takes 999, right after the 998 of the getter above. No getter in
                ''' this file uses 1000 to 1018, so the next number upward is StopwatchTitle at
                ''' 1019.
                ''' </summary>
                Public Shared ReadOnly Property StayUpToDate() As String
                    Get
                        ' Every call in this file passes False as the second argument, and none
                        ' passes True. Whatever that flag selects, all of these texts take the
                        ' same branch of the lookup.
                        Return StringProvider.GetStringByID(999, False)
                    End Get
                End Property
            End Class

            ''' <summary>
            ''' These classes sit inside a class named Windows. Inside Strings, an unqualified
            ''' Windows.Forms binds to that class instead of the Windows Forms namespace, so code
            ''' there must write Global.System.Windows.Forms.
            ''' </summary>
            Public Class Output
                ''' <summary>
                ''' Output has no window or state of its own, only Shared getters. New Output()
                ''' still compiles, because the class is public and has a default constructor, but
                ''' the instance adds nothing beyond what the Shared members already give.
                ''' </summary>
                Public Shared ReadOnly Property OutputTitle() As String
                    Get
                        ' Numbers within one class are not consecutive: 800, 882 and 1087 here. An
                        ' entry's number cannot be worked out from its neighbours, so each
                        ' property names its own.
                        Return StringProvider.GetStringByID(800, False)
                    End Get
                End Property
                ''' <summary>
                ''' Callers bind to this exact spelling. Visual Basic ignores letter case but not
                ''' letters, so any other spelling fails to compile. Its entry, 882, sits just below
                ''' SourceEditor.Options' 884 and Settings' 885, which are texts of two other
                ''' classes.
                ''' </summary>
                Public Shared ReadOnly Property DoAutomaticallyOpenTheOuputWindow() As String
                    Get
                        Return StringProvider.GetStringByID(882, False)
                    End Get
                End Property
                ''' <summary>
                ''' 1087 is two above MnemonicsInfo's loading text at 1085. 1086 has no getter in
                ''' this file, so the two loading texts are not an adjacent pair.
                ''' </summary>
                Public Shared ReadOnly Property LoadingOutputControl() As String
                    Get
                        Return StringProvider.GetStringByID(1087, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' MnemonicsInfo holds two texts far apart: a title at 781 and a loading text at 1085.
            ''' Output above shows the same split, with its title low at 800 and its loading text
            ''' high at 1087.
            ''' </summary>
            Public Class MnemonicsInfo
                Public Shared ReadOnly Property MnemonicsTitle() As String
                    Get
                        Return StringProvider.GetStringByID(781, False)
                    End Get
                End Property
                Public Shared ReadOnly Property LoadingMnemonicsWindow() As String
                    Get
                        Return StringProvider.GetStringByID(1085, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' The single caption here, 1377, sits inside the compiler numbers: CCompiler uses 1375
            ''' below it and 1378 above it.
            ''' </summary>
            Public Class Omf51Viewer
                Public Shared ReadOnly Property Omf51ViewerTitle() As String
                    Get
                        Return StringProvider.GetStringByID(1377, False)
                    End Get
                End Property
            End Class
        End Class

        ''' <summary>
        ''' Help sits beside Windows, not inside it, so it is reached as Strings.Help. Inside
        ''' Strings, an unqualified Help names this class before any imported namespace is searched,
        ''' so the Windows Forms Help class must be written in full there.
        ''' </summary>
        Public Class Help
            ''' <summary>
            ''' Contents (771) and OpenDocumentation (795) are 24 apart. ISPFlip at 776 and
            ''' MnemonicsTitle at 781 fall between them, so Help's entries are interleaved with
            ''' those of other classes.
            ''' </summary>
            Public Shared ReadOnly Property Contents() As String
                Get
                    Return StringProvider.GetStringByID(771, False)
                End Get
            End Property
            Public Shared ReadOnly Property OpenDocumentation() As String
                Get
                    Return StringProvider.GetStringByID(795, False)
                End Get
            End Property
            ''' <summary>
            ''' The text is returned as stored. Nothing here fills in the part the name marks with
            ''' X, so any substitution is up to the caller.
            ''' </summary>
            Public Shared ReadOnly Property ManualXNotFound() As String
                Get
                    Return StringProvider.GetStringByID(1092, False)
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Texts for in-system programming: top-level captions, plus the SecurityLevel, Options and
        ''' Messages groups nested below.
        ''' </summary>
        Public Class ISP
            ''' <summary>
            ''' ISPFlip (776) is the lowest number in ISP. With its nested classes, ISP reaches up
            ''' to 1520, so this one group spans 744 entries of the table.
            ''' </summary>
            Public Shared ReadOnly Property ISPFlip() As String
                Get
                    Return StringProvider.GetStringByID(776, False)
                End Get
            End Property
            ''' <summary>
            ''' 936 falls between SourceEditor.Options.WordWrap at 934 and SourceEditorTitle at 941.
            ''' No getter in this file uses 935 or 937 to 940.
            ''' </summary>
            Public Shared ReadOnly Property AtmelFlip() As String
                Get
                    Return StringProvider.GetStringByID(936, False)
                End Get
            End Property
            ''' <summary>
            ''' This name is also matched letter for letter by callers. Its entry, 969, is one above
            ''' Web.InternetConnectionRequired at 968, a text of an unrelated class.
            ''' </summary>
            Public Shared ReadOnly Property PossibleBaudFerequencies() As String
                Get
                    Return StringProvider.GetStringByID(969, False)
                End Get
            End Property
            ''' <summary>
            ''' The top-level ISP captions keep ascending numbers in declaration order: 776, 936,
            ''' 969, 1073, 1074, 1116, 1272, 1400, 1401, 1403, 1446, 1447. A new caption placed by
            ''' number keeps that order.
            ''' </summary>
            Public Shared ReadOnly Property SendAssemblerOutputToMicrocontroller() As String
                Get
                    Return StringProvider.GetStringByID(1073, False)
                End Get
            End Property
            ''' <summary>
            ''' This message is declared directly in ISP, not in ISP.Messages. It is reached as
            ''' ISP.ISPisUnavailableMessage, and writing ISP.Messages.ISPisUnavailableMessage does
            ''' not compile.
            ''' </summary>
            Public Shared ReadOnly Property ISPisUnavailableMessage() As String
                Get
                    Return StringProvider.GetStringByID(1074, False)
                End Get
            End Property
            ''' <summary>
            ''' Only the wording of a question comes back. Which answer is taken, and whether
            ''' anything is assembled, is up to the code that shows it. 1116 sits just below
            ''' SourceEditor's tooltip pair at 1117 and 1118.
            ''' </summary>
            Public Shared ReadOnly Property ShouldIAssembleTheSystemBeforeIspProgramming() As String
                Get
                    Return StringProvider.GetStringByID(1116, False)
                End Get
            End Property
            ''' <summary>
            ''' 1272 is one above Products.ISPBoard at 1271, yet the two live in different classes.
            ''' Adjacent numbers say nothing about which class holds a text.
            ''' </summary>
            Public Shared ReadOnly Property SetSettingsForBridalioISPBoardUseage() As String
                Get
                    Return StringProvider.GetStringByID(1272, False)
                End Get
            End Property
            ''' <summary>
            ''' This run uses 1400, 1401 and 1403 and leaves out 1402. 1404 belongs to
            ''' ISP.Options.JTAG, so the numbers around here are split over two classes.
            ''' </summary>
            Public Shared ReadOnly Property CypressBridge() As String
                Get
                    Return StringProvider.GetStringByID(1400, False)
                End Get
            End Property
            ''' <summary>
            ''' This build-before-programming text at 1401 is its own entry, apart from the question
            ''' at 1116. The two are edited independently in the table.
            ''' </summary>
            Public Shared ReadOnly Property BuildBeforeTransmittingAnewFirmware() As String
                Get
                    Return StringProvider.GetStringByID(1401, False)
                End Get
            End Property
            Public Shared ReadOnly Property SilabsBrigde() As String
                Get
                    Return StringProvider.GetStringByID(1403, False)
                End Get
            End Property
            ''' <summary>
            ''' ChooseTarget (1446) and the next caption (1447) follow ProgUpdater's 1443 to 1445.
            ''' The 1440s thus hold texts of four classes: CLinker at 1441, CCompiler at 1442,
            ''' ProgUpdater at 1443 to 1445 and ISP at 1446 to 1447.
            ''' </summary>
            Public Shared ReadOnly Property ChooseTarget() As String
                Get
                    Return StringProvider.GetStringByID(1446, False)
                End Get
            End Property
            ''' <summary>
            ''' 1447 is the highest top-level ISP number. ISP.Messages continues further up, from
            ''' 1498.
            ''' </summary>
            Public Shared ReadOnly Property ProgrammEEpromInsteadOfRam() As String
                Get
                    Return StringProvider.GetStringByID(1447, False)
                End Get
            End Property
            ''' <summary>
            ''' Three levels, 0 to 2, each with a caption and a description. Captions 911 to 913 and
            ''' descriptions 989 to 991 run in the same order, so level n uses 911 + n and 989 + n
            ''' (level 2: 913 and 991).
            ''' </summary>
            Public Class SecurityLevel
                ''' <summary>
                ''' The lead-in caption at 907 is four below the first level caption at 911, with
                ''' ISP.Options.Program at 909 between them. Running the 911 + n rule backwards
                ''' would make 907 level -4, which is no level, so this text stays outside the rule.
                ''' </summary>
                Public Shared ReadOnly Property SetSecurityLevelAfterProgrammingTo() As String
                    Get
                        Return StringProvider.GetStringByID(907, False)
                    End Get
                End Property
                ''' <summary>
                ''' Each description is 78 above its caption (989 - 911 = 78, 990 - 912 = 78). Only
                ''' n from 0 to 2 lands on level texts: n = 3 would give 914,
                ''' Settings.SettingsTitle, and 992, Web.ServiceEmailBody.
                ''' </summary>
                Public Shared ReadOnly Property SecurityLevel0() As String
                    Get
                        Return StringProvider.GetStringByID(911, False)
                    End Get
                End Property
                Public Shared ReadOnly Property SecurityLevel1() As String
                    Get
                        Return StringProvider.GetStringByID(912, False)
                    End Get
                End Property
                ''' <summary>
                ''' Level 2 is the highest level with a getter, and nothing in this class covers a
                ''' level 3.
                ''' </summary>
                Public Shared ReadOnly Property SecurityLevel2() As String
                    Get
                        Return StringProvider.GetStringByID(913, False)
                    End Get
                End Property
                ''' <summary>
                ''' 958 is separate from both runs above, so it does not follow the n-based pattern.
                ''' </summary>
                Public Shared ReadOnly Property DescriptionOfSecurityLevel() As String
                    Get
                        Return StringProvider.GetStringByID(958, False)
                    End Get
                End Property
                Public Shared ReadOnly Property SecurityLevel0Description() As String
                    Get
                        Return StringProvider.GetStringByID(989, False)
                    End Get
                End Property
                Public Shared ReadOnly Property SecurityLevel1Description() As String
                    Get
                        Return StringProvider.GetStringByID(990, False)
                    End Get
                End Property
                ''' <summary>
                ''' 991 is followed directly by Web's 992 and 993. A fourth description placed at
                ''' 992 by the 989 + n rule would hit Web.ServiceEmailBody instead.
                ''' </summary>
                Public Shared ReadOnly Property SecurityLevel2Description() As String
                    Get
                        Return StringProvider.GetStringByID(991, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' This class has the same simple name as SourceEditor.Options. Code that can see both
            ''' must qualify which one it means, or the reference is ambiguous.
            ''' </summary>
            Public Class Options
                ''' <summary>
                ''' ISP.Options mostly uses 893 to 919, with gaps. 899, 902, 908 and 910 have no
                ''' getter in this file, 907 and 911 to 913 belong to SecurityLevel, and 914 belongs
                ''' to Settings.
                ''' </summary>
                Public Shared ReadOnly Property AutoISP() As String
                    Get
                        Return StringProvider.GetStringByID(893, False)
                    End Get
                End Property
                ''' <summary>
                ''' Nothing here reads or stores a wire level. The getter returns only the caption
                ''' for this polarity option, and the setting it labels lives elsewhere.
                ''' </summary>
                Public Shared ReadOnly Property PsenWireIsLowActive() As String
                    Get
                        Return StringProvider.GetStringByID(894, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ResetWireIsHighActive() As String
                    Get
                        Return StringProvider.GetStringByID(895, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AutorunProgramAfterProgramming() As String
                    Get
                        Return StringProvider.GetStringByID(896, False)
                    End Get
                End Property
                ''' <summary>
                ''' Only the caption comes back. Setting any bit is done by whatever code acts on
                ''' the option this text labels.
                ''' </summary>
                Public Shared ReadOnly Property SetBootloaderJumpBit() As String
                    Get
                        Return StringProvider.GetStringByID(897, False)
                    End Get
                End Property
                Public Shared ReadOnly Property MicrocontrollerAndConection() As String
                    Get
                        Return StringProvider.GetStringByID(898, False)
                    End Get
                End Property
                Public Shared ReadOnly Property EmptyTest() As String
                    Get
                        Return StringProvider.GetStringByID(900, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ActionsWhenISPStarts() As String
                    Get
                        Return StringProvider.GetStringByID(901, False)
                    End Get
                End Property
                ''' <summary>
                ''' Baud (903) and the top-level PossibleBaudFerequencies (969) are separate entries
                ''' in different classes. They are reached as ISP.Options.Baud and
                ''' ISP.PossibleBaudFerequencies.
                ''' </summary>
                Public Shared ReadOnly Property Baud() As String
                    Get
                        Return StringProvider.GetStringByID(903, False)
                    End Get
                End Property
                ''' <summary>
                ''' 904 to 906 run in order for the interface, controller and port captions. 907
                ''' belongs to SecurityLevel, so this adjacent run stops at 906.
                ''' </summary>
                Public Shared ReadOnly Property UsedInterfaceFromPcToController() As String
                    Get
                        Return StringProvider.GetStringByID(904, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ConnectedMicrocontrollerColon() As String
                    Get
                        Return StringProvider.GetStringByID(905, False)
                    End Get
                End Property
                Public Shared ReadOnly Property Port() As String
                    Get
                        Return StringProvider.GetStringByID(906, False)
                    End Get
                End Property
                ''' <summary>
                ''' Program is a common name. Inside ISP.Options, an unqualified Program means this
                ''' String property, so code placed here that means a type named Program must
                ''' qualify it.
                ''' </summary>
                Public Shared ReadOnly Property Program() As String
                    Get
                        Return StringProvider.GetStringByID(909, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ShowIspDialogForQuickSettings() As String
                    Get
                        Return StringProvider.GetStringByID(915, False)
                    End Get
                End Property
                ''' <summary>
                ''' UniversalSerialBus (916) and V24Interface (917) are two separate captions. Both
                ''' come back regardless of which interface is in use, since no getter here looks at
                ''' any setting.
                ''' </summary>
                Public Shared ReadOnly Property UniversalSerialBus() As String
                    Get
                        Return StringProvider.GetStringByID(916, False)
                    End Get
                End Property
                Public Shared ReadOnly Property V24Interface() As String
                    Get
                        Return StringProvider.GetStringByID(917, False)
                    End Get
                End Property
                Public Shared ReadOnly Property Validate() As String
                    Get
                        Return StringProvider.GetStringByID(918, False)
                    End Get
                End Property
                ''' <summary>
                ''' X2 takes 919, the top of the 915 to 919 run. 920 has no getter in this file, and
                ''' 921 starts SourceEditor.Options' captions.
                ''' </summary>
                Public Shared ReadOnly Property X2() As String
                    Get
                        Return StringProvider.GetStringByID(919, False)
                    End Get
                End Property
                ''' <summary>
                ''' The last three Options captions leave the 893 to 919 block: 1098 here, 1313 and
                ''' 1404. Each has neighbours from other classes; for example, 1404 follows ISP's
                ''' 1403.
                ''' </summary>
                Public Shared ReadOnly Property OneClickISP() As String
                    Get
                        Return StringProvider.GetStringByID(1098, False)
                    End Get
                End Property
                Public Shared ReadOnly Property PulseResetPin() As String
                    Get
                        Return StringProvider.GetStringByID(1313, False)
                    End Get
                End Property
                ''' <summary>
                ''' JTAG is the highest ISP.Options number. Because name matching ignores case,
                ''' callers writing Jtag bind to it as well.
                ''' </summary>
                Public Shared ReadOnly Property JTAG() As String
                    Get
                        Return StringProvider.GetStringByID(1404, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' Inside ISP, an unqualified Messages binds to this class, not to Strings.Messages
            ''' further down. They are different types with different entries.
            ''' </summary>
            Public Class Messages
                ''' <summary>
                ''' 1498 is the first number above Disassembler's 1486 that this file uses. No
                ''' getter here covers 1487 to 1497.
                ''' </summary>
                Public Shared ReadOnly Property ProgrammingFailed() As String
                    Get
                        Return StringProvider.GetStringByID(1498, False)
                    End Get
                End Property
                ''' <summary>
                ''' CantConnectToDevice (1499) and ItseemsthatnosuitableISPDeviceisconnected (1518)
                ''' are separate entries on connection trouble. Each caller picks one, and editing
                ''' one leaves the other as it is.
                ''' </summary>
                Public Shared ReadOnly Property CantConnectToDevice() As String
                    Get
                        Return StringProvider.GetStringByID(1499, False)
                    End Get
                End Property
                ''' <summary>
                ''' This group uses 1498 to 1520 but skips 1504, 1516 and 1519. Being unused in this
                ''' file does not show those numbers are free in the table, so check the table
                ''' before taking one.
                ''' </summary>
                Public Shared ReadOnly Property UnableToDeterminCountOfDevices() As String
                    Get
                        Return StringProvider.GetStringByID(1500, False)
                    End Get
                End Property
                Public Shared ReadOnly Property NoCompatibleDevicesConnected() As String
                    Get
                        Return StringProvider.GetStringByID(1501, False)
                    End Get
                End Property
                Public Shared ReadOnly Property PleaseConnectJustOneDevice() As String
                    Get
                        Return StringProvider.GetStringByID(1502, False)
                    End Get
                End Property
                ''' <summary>
                ''' Only the question text comes back. The getter changes no programming setting, so
                ''' whatever a reply disables is done by the code that asks it.
                ''' </summary>
                Public Shared ReadOnly Property DoYouWantToDisableEEPromProgrammingAfterSuccessfulProgramming() As String
                    Get
                        Return StringProvider.GetStringByID(1503, False)
                    End Get
                End Property
                Public Shared ReadOnly Property FirmwareIsSuccessesfullyWrittenToEEProm() As String
                    Get
                        Return StringProvider.GetStringByID(1505, False)
                    End Get
                End Property
                ''' <summary>
                ''' ProgrammingFailed (1498) and ProgrammingOfFirmwareFailed (1506) are separate
                ''' entries. Each caller picks one, and changing one text leaves the other as it is.
                ''' </summary>
                Public Shared ReadOnly Property ProgrammingOfFirmwareFailed() As String
                    Get
                        Return StringProvider.GetStringByID(1506, False)
                    End Get
                End Property
                ''' <summary>
                ''' From here, 1507 to 1515 are used without a gap. ISP.Messages' first missing
                ''' number above 1505 is 1516.
                ''' </summary>
                Public Shared ReadOnly Property ThereIsNoUSBDeviceOfCypressConnected() As String
                    Get
                        Return StringProvider.GetStringByID(1507, False)
                    End Get
                End Property
                ''' <summary>
                ''' The text is returned as stored. Nothing here checks whether hex output is
                ''' actually switched on.
                ''' </summary>
                Public Shared ReadOnly Property TheIntelHexOutputIsntEnabled() As String
                    Get
                        Return StringProvider.GetStringByID(1508, False)
                    End Get
                End Property
                ''' <summary>
                ''' The getter looks at no file or extension. The check that leads to showing this
                ''' text belongs to its caller.
                ''' </summary>
                Public Shared ReadOnly Property TheFileExtentionOfIntelHexIsntHex() As String
                    Get
                        Return StringProvider.GetStringByID(1509, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ThereIsNoActiveSystemPresent() As String
                    Get
                        Return StringProvider.GetStringByID(1510, False)
                    End Get
                End Property
                ''' <summary>
                ''' The property takes no arguments and returns the text as stored. Any reason shown
                ''' after it must be appended by the caller.
                ''' </summary>
                Public Shared ReadOnly Property UnableToProgramTheFirmwareBecause() As String
                    Get
                        Return StringProvider.GetStringByID(1511, False)
                    End Get
                End Property
                ''' <summary>
                ''' None of the output-folder texts at 1512, 1513 and 1515 touches the file system.
                ''' Each only returns its wording.
                ''' </summary>
                Public Shared ReadOnly Property TheOutputDirectoryDoesntExist() As String
                    Get
                        Return StringProvider.GetStringByID(1512, False)
                    End Get
                End Property

                Public Shared ReadOnly Property TheOutputDirectoryDoesntContainAHexFile() As String
                    Get
                        Return StringProvider.GetStringByID(1513, False)
                    End Get
                End Property
                ''' <summary>
                ''' 1514 sits between the two hex-file texts at 1513 and 1515. The file-related
                ''' entries therefore do not form an unbroken block.
                ''' </summary>
                Public Shared ReadOnly Property FirmwareOfMCUWillBeProgrammed() As String
                    Get
                        Return StringProvider.GetStringByID(1514, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ThereAreMoreThenOneHexfilesInOutputFolder() As String
                    Get
                        Return StringProvider.GetStringByID(1515, False)
                    End Get
                End Property
                ''' <summary>
                ''' 1517 follows the unused 1516. Name matching ignores case, so
                ''' ProgammingOfIspDeviceAborted in a caller binds here too, but the letters must
                ''' match exactly.
                ''' </summary>
                Public Shared ReadOnly Property ProgammingofISPDeviceaborted() As String
                    Get
                        Return StringProvider.GetStringByID(1517, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ItseemsthatnosuitableISPDeviceisconnected() As String
                    Get
                        Return StringProvider.GetStringByID(1518, False)
                    End Get
                End Property
                ''' <summary>
                ''' 1520 follows the unused 1519 and is the highest number in ISP and all its nested
                ''' classes.
                ''' </summary>
                Public Shared ReadOnly Property ProgrammingOfISPDeviceStarted() As String
                    Get
                        Return StringProvider.GetStringByID(1520, False)
                    End Get
                End Property
            End Class
        End Class

        ''' <summary>
        ''' This class shares its name with System.Diagnostics.Stopwatch. Inside Strings, or where
        ''' this class is imported, an unqualified Stopwatch means this text holder. Timing code
        ''' there must spell out System.Diagnostics.Stopwatch.
        ''' </summary>
        Public Class Stopwatch
            ''' <summary>
            ''' Stopwatch's action captions are 816, 833, 835 and 841, and they are not adjacent:
            ''' 834 has no getter in this file. Its remaining texts jump to 1019, 1057, 1123 and
            ''' 1124.
            ''' </summary>
            Public Shared ReadOnly Property ResetStopwatch() As String
                Get
                    Return StringProvider.GetStringByID(816, False)
                End Get
            End Property
            Public Shared ReadOnly Property StartStopwatch() As String
                Get
                    Return StringProvider.GetStringByID(833, False)
                End Get
            End Property
            ''' <summary>
            ''' Start (833) and stop (835) are separate entries two apart. No getter here starts or
            ''' stops any timing.
            ''' </summary>
            Public Shared ReadOnly Property StopStopwatch() As String
                Get
                    Return StringProvider.GetStringByID(835, False)
                End Get
            End Property
            ''' <summary>
            ''' The µ is a legal identifier character in Visual Basic. Source files that reference
            ''' this property must be saved in an encoding that keeps it, or the name no longer
            ''' matches.
            ''' </summary>
            Public Shared ReadOnly Property ToogleMachineCyclesµS() As String
                Get
                    Return StringProvider.GetStringByID(841, False)
                End Get
            End Property
            ''' <summary>
            ''' StopwatchTitle (1019) is one below url.ProgForum at 1020. This class's next number,
            ''' 1057, is 38 higher.
            ''' </summary>
            Public Shared ReadOnly Property StopwatchTitle() As String
                Get
                    Return StringProvider.GetStringByID(1019, False)
                End Get
            End Property
            Public Shared ReadOnly Property StopwatchDisplay() As String
                Get
                    Return StringProvider.GetStringByID(1057, False)
                End Get
            End Property
            ''' <summary>
            ''' Like the other X names, the text comes back exactly as stored. Putting the cycle
            ''' count or time into it is done by the caller.
            ''' </summary>
            Public Shared ReadOnly Property CyclesX() As String
                Get
                    Return StringProvider.GetStringByID(1123, False)
                End Get
            End Property
            ''' <summary>
            ''' DeltaTX (1124) directly follows CyclesX (1123) and is directly followed by
            ''' SourceEditor.Options.TabulatorSize at 1125.
            ''' </summary>
            Public Shared ReadOnly Property DeltaTX() As String
                Get
                    Return StringProvider.GetStringByID(1124, False)
                End Get
            End Property
        End Class

        ''' <summary>
        ''' This class has the same name as the root namespace. Inside Strings, that name resolves
        ''' to this class first, so reaching types under the root namespace from here needs Global.
        ''' qualification.
        ''' </summary>
        Public Class Bridalio
            ''' <summary>
            ''' Contact details are table entries like any other text. Changing them means changing
            ''' the entry under 1834 or 1835, not this getter.
            ''' </summary>
            Public Shared ReadOnly Property ServiceMail() As String
                Get
                    Return StringProvider.GetStringByID(1834, False)
                End Get
            End Property
            ''' <summary>
            ''' 1834 and 1835 are among the highest numbers here. Web's ServiceEmailBody (992) and
            ''' ServiceSubject (993) are separate entries in another class, and the phone text comes
            ''' back without any format check.
            ''' </summary>
            Public Shared ReadOnly Property ServicePhoneNumber() As String
                Get
                    Return StringProvider.GetStringByID(1835, False)
                End Get
            End Property

            ''' <summary>
            ''' Employees has a single getter, which returns entry 670. That is the second-lowest
            ''' number in this file, after Items.GroupItems at 533.
            ''' </summary>
            Public Class Employees
                Public Shared ReadOnly Property JanVeltavan() As String
                    Get
                        Return StringProvider.GetStringByID(670, False)
                    End Get
                End Property
            End Class

            ''' <summary>
            ''' Visual Basic names are case-insensitive. Another member named Url in the same
            ''' containing class would clash with this class.
            ''' </summary>
            Public Class url
                ''' <summary>
                ''' The returned text is handed over unchecked. Nothing here confirms it is a usable
                ''' address before a caller opens it.
                ''' </summary>
                Public Shared ReadOnly Property ProgForum() As String
                    Get
                        ' ProgForum (1020) and ProgShopGerman (1021) are an adjacent pair, wedged
                        ' between StopwatchTitle (1019) and nothing up to 1057.
                        Return StringProvider.GetStringByID(1020, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ProgShopGerman() As String
                    Get
                        Return StringProvider.GetStringByID(1021, False)
                    End Get
                End Property
                ''' <summary>
                ''' This third url entry, 1156, is four above Web.UniformResourceLocator at 1152.
                ''' That is a separate entry in another class, and neither is checked here.
                ''' </summary>
                Public Shared ReadOnly Property BridalioStartside() As String
                    Get
                        Return StringProvider.GetStringByID(1156, False)
                    End Get
                End Property
            End Class

            Public Class Products
                ''' <summary>
                ''' Products holds one getter at 1271, one below ISP's caption at 1272. Nothing in
                ''' the numbering links the two classes.
                ''' </summary>
                Public Shared ReadOnly Property ISPBoard() As String
                    Get
                        Return StringProvider.GetStringByID(1271, False)
                    End Get
                End Property
            End Class
        End Class

        ''' <summary>
        ''' Startup texts. 943 and 944 are two separate splash entries, and choosing between them is
        ''' up to the caller.
        ''' </summary>
        Public Class Startup
            ''' <summary>
            ''' AutomaticallyLoadStartPage (926) sits inside SourceEditor.Options' 921 to 934 run,
            ''' between ShowLineNumbers (925) and TabsVisible (927).
            ''' </summary>
            Public Shared ReadOnly Property AutomaticallyLoadStartPage() As String
                Get
                    Return StringProvider.GetStringByID(926, False)
                End Get
            End Property
            Public Shared ReadOnly Property SplashScreenText() As String
                Get
                    Return StringProvider.GetStringByID(943, False)
                End Get
            End Property
            Public Shared ReadOnly Property SplashScreenTextCommunity() As String
                Get
                    Return StringProvider.GetStringByID(944, False)
                End Get
            End Property
            ''' <summary>
            ''' Returned as stored. Whatever the X in the name stands for is filled in by the
            ''' caller.
            ''' </summary>
            Public Shared ReadOnly Property XCompletlyLoaded() As String
                Get
                    Return StringProvider.GetStringByID(1102, False)
                End Get
            End Property
            ''' <summary>
            ''' This getter only returns text. In code it has no tie to the SecurityLevel class,
            ''' whose entries lie at 907 to 991.
            ''' </summary>
            Public Shared ReadOnly Property SecurityWelcomeText() As String
                Get
                    Return StringProvider.GetStringByID(1134, False)
                End Get
            End Property
            ''' <summary>
            ''' This error text is fetched through the same GetStringByID call as every other text
            ''' here. Showing it therefore depends on that lookup working at the moment of the
            ''' error.
            ''' </summary>
            Public Shared ReadOnly Property ErrorWhileInitializing() As String
                Get
                    Return StringProvider.GetStringByID(1294, False)
                End Get
            End Property
        End Class

        ''' <summary>
        ''' SourceEditorTitle is the only direct member. The option captions sit in the nested
        ''' Options class, which has the same simple name as ISP.Options.
        ''' </summary>
        Public Class SourceEditor
            ''' <summary>
            ''' SourceEditorTitle (941) lies above most option numbers, 884 to 934, and below the
            ''' later ones, 1117 to 1392.
            ''' </summary>
            Public Shared ReadOnly Property SourceEditorTitle() As String
                Get
                    Return StringProvider.GetStringByID(941, False)
                End Get
            End Property
            Public Class Options
                ''' <summary>
                ''' ConvertTabsToWhitespace (884) is the lowest number in this class and sits apart
                ''' from the block starting at 921. The numbers 885 to 920 belong to other classes
                ''' or have no getter in this file.
                ''' </summary>
                Public Shared ReadOnly Property ConvertTabsToWhitespace() As String
                    Get
                        Return StringProvider.GetStringByID(884, False)
                    End Get
                End Property
                ''' <summary>
                ''' The block uses 921, 922, 924, 925, 927, 933 and 934. 923 has no getter here, and
                ''' 926 belongs to Startup.
                ''' </summary>
                Public Shared ReadOnly Property MarkCurrentLine() As String
                    Get
                        Return StringProvider.GetStringByID(921, False)
                    End Get
                End Property
                Public Shared ReadOnly Property MarkLineModifications() As String
                    Get
                        Return StringProvider.GetStringByID(922, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ShowContentDividers() As String
                    Get
                        Return StringProvider.GetStringByID(924, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ShowLineNumbers() As String
                    Get
                        Return StringProvider.GetStringByID(925, False)
                    End Get
                End Property
                Public Shared ReadOnly Property TabsVisible() As String
                    Get
                        Return StringProvider.GetStringByID(927, False)
                    End Get
                End Property
                ''' <summary>
                ''' WhitespaceVisible (933) follows TabsVisible (927) after a gap: no getter in this
                ''' file uses 928 to 932.
                ''' </summary>
                Public Shared ReadOnly Property WhitespaceVisible() As String
                    Get
                        Return StringProvider.GetStringByID(933, False)
                    End Get
                End Property
                Public Shared ReadOnly Property WordWrap() As String
                    Get
                        Return StringProvider.GetStringByID(934, False)
                    End Get
                End Property
                ''' <summary>
                ''' SourceEditorTooltip (1117) and SourceEditorTooltipConstant (1118) are separate
                ''' entries. Which one appears is the caller's choice.
                ''' </summary>
                Public Shared ReadOnly Property SourceEditorTooltip() As String
                    Get
                        Return StringProvider.GetStringByID(1117, False)
                    End Get
                End Property
                Public Shared ReadOnly Property SourceEditorTooltipConstant() As String
                    Get
                        Return StringProvider.GetStringByID(1118, False)
                    End Get
                End Property
                ''' <summary>
                ''' This is only a caption at 1125. It holds no tab size, and the value it labels is
                ''' stored and applied elsewhere.
                ''' </summary>
                Public Shared ReadOnly Property TabulatorSize() As String
                    Get
                        Return StringProvider.GetStringByID(1125, False)
                    End Get
                End Property
                ''' <summary>
                ''' 1137 to 1140 are consecutive. No getter in this file uses 1141 to 1145, and
                ''' Operator resumes at 1146.
                ''' </summary>
                Public Shared ReadOnly Property AutoCorrectCase() As String
                    Get
                        Return StringProvider.GetStringByID(1137, False)
                    End Get
                End Property
                Public Shared ReadOnly Property BackcolorHeadline() As String
                    Get
                        Return StringProvider.GetStringByID(1138, False)
                    End Get
                End Property
                Public Shared ReadOnly Property Comment() As String
                    Get
                        Return StringProvider.GetStringByID(1139, False)
                    End Get
                End Property
                Public Shared ReadOnly Property CommentDelimiter() As String
                    Get
                        Return StringProvider.GetStringByID(1140, False)
                    End Get
                End Property
                ''' <summary>
                ''' Operator is a Visual Basic keyword, so the declaration must keep the brackets.
                ''' Callers may write .Operator after a qualifier without them.
                ''' </summary>
                Public Shared ReadOnly Property [Operator]() As String
                    Get
                        Return StringProvider.GetStringByID(1146, False)
                    End Get
                End Property
                ''' <summary>
                ''' KeywordAssembler (1147) and KeywordBasic (1148) follow Operator (1146) without a
                ''' gap.
                ''' </summary>
                Public Shared ReadOnly Property KeywordAssembler() As String
                    Get
                        Return StringProvider.GetStringByID(1147, False)
                    End Get
                End Property
                Public Shared ReadOnly Property KeywordBasic() As String
                    Get
                        Return StringProvider.GetStringByID(1148, False)
                    End Get
                End Property
                ''' <summary>
                ''' LineNumberBase (1391) and ColumnNumberBase (1392) are separate from
                ''' ShowLineNumbers (925) and from Statusbar's LineX and ColumnX. They sit right
                ''' after CCompiler's 1388 to 1390.
                ''' </summary>
                Public Shared ReadOnly Property LineNumberBase() As String
                    Get
                        Return StringProvider.GetStringByID(1391, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ColumnNumberBase() As String
                    Get
                        Return StringProvider.GetStringByID(1392, False)
                    End Get
                End Property
            End Class
        End Class

        ''' <summary>
        ''' Column, line and offset captions for the status bar. The getters return the plain texts,
        ''' and any value shown with them is added by the caller.
        ''' </summary>
        Public Class Statusbar
            ''' <summary>
            ''' 945 to 947 are consecutive and directly above Startup's splash texts at 943 and 944.
            ''' The order column, line, offset follows the numbers.
            ''' </summary>
            Public Shared ReadOnly Property ColumnX() As String
                Get
                    Return StringProvider.GetStringByID(945, False)
                End Get
            End Property
            Public Shared ReadOnly Property LineX() As String
                Get
                    Return StringProvider.GetStringByID(946, False)
                End Get
            End Property
            Public Shared ReadOnly Property OffsetX() As String
                Get
                    Return StringProvider.GetStringByID(947, False)
                End Get
            End Property
        End Class

        ''' <summary>
        ''' 533 and 956 lie far apart. Class membership does not follow number ranges anywhere in
        ''' this file.
        ''' </summary>
        Public Class Items
            ''' <summary>
            ''' GroupItems at 533 is the lowest number used anywhere in this file.
            ''' </summary>
            Public Shared ReadOnly Property GroupItems() As String
                Get
                    Return StringProvider.GetStringByID(533, False)
                End Get
            End Property
            ''' <summary>
            ''' ClearAllItems (956) is two below SecurityLevel.DescriptionOfSecurityLevel at 958.
            ''' </summary>
            Public Shared ReadOnly Property ClearAllItems() As String
                Get
                    Return StringProvider.GetStringByID(956, False)
                End Get
            End Property
        End Class

        ''' <summary>
        ''' 1152 and 1286 are also table entries. Their getters, like all others here, do not look
        ''' at the network.
        ''' </summary>
        Public Class Web
            ''' <summary>
            ''' 968 and 1286 are separate entries. A caller that wants the failure wording must read
            ''' InternetConnectionFailed, not this one.
            ''' </summary>
            Public Shared ReadOnly Property InternetConnectionRequired() As String
                Get
                    Return StringProvider.GetStringByID(968, False)
                End Get
            End Property
            ''' <summary>
            ''' ServiceEmailBody (992) and ServiceSubject (993) are an adjacent pair. The service
            ''' address itself is a different entry, ServiceMail at 1834.
            ''' </summary>
            Public Shared ReadOnly Property ServiceEmailBody() As String
                Get
                    Return StringProvider.GetStringByID(992, False)
                End Get
            End Property
            Public Shared ReadOnly Property ServiceSubject() As String
                Get
                    Return StringProvider.GetStringByID(993, False)
                End Get
            End Property
            ''' <summary>
            ''' This text at 1152 is returned as stored, just as the url class's entries are. It is
            ''' a separate entry from all of them.
            ''' </summary>
            Public Shared ReadOnly Property UniformResourceLocator() As String
                Get
                    Return StringProvider.GetStringByID(1152, False)
                End Get
            End Property
            Public Shared ReadOnly Property InternetConnectionFailed() As String
                Get
                    Return StringProvider.GetStringByID(1286, False)
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Setting uses 1917, well above the class's other numbers (885 to 914). A number need not
        ''' lie near those of its own class.
        ''' </summary>
        Public Class Settings
            ''' <summary>
            ''' This is only a caption. The getter holds no count. 885 is one above SourceEditor's
            ''' 884.
            ''' </summary>
            Public Shared ReadOnly Property CountOfRecentFilesAndProjects() As String
                Get
                    Return StringProvider.GetStringByID(885, False)
                End Get
            End Property
            ''' <summary>
            ''' GeneralSettings (892) is directly below ISP.Options.AutoISP at 893. No getter in
            ''' this file uses 886 to 891.
            ''' </summary>
            Public Shared ReadOnly Property GeneralSettings() As String
                Get
                    Return StringProvider.GetStringByID(892, False)
                End Get
            End Property
            Public Shared ReadOnly Property SettingsTitle() As String
                Get
                    Return StringProvider.GetStringByID(914, False)
                End Get
            End Property
            Public Shared ReadOnly Property Setting() As String
                Get
                    Return StringProvider.GetStringByID(1917, False)
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Numbers 1214 to 1230 are used in order except 1228, then the class jumps to 1443 to
        ''' 1445.
        ''' </summary>
        Public Class ProgUpdater
            ''' <summary>
            ''' The name is matched letter for letter by callers. ProgUpdater's properties are
            ''' declared in ascending number order, 1214 up to 1445.
            ''' </summary>
            Public Shared ReadOnly Property CompenentsSucessfullyInstalled() As String
                Get
                    Return StringProvider.GetStringByID(1214, False)
                End Get
            End Property
            Public Shared ReadOnly Property Install() As String
                Get
                    Return StringProvider.GetStringByID(1215, False)
                End Get
            End Property
            Public Shared ReadOnly Property AutomaticSoftwareUpdates() As String
                Get
                    Return StringProvider.GetStringByID(1216, False)
                End Get
            End Property
            Public Shared ReadOnly Property SearchForSoftwareUpdatesAtStartUp() As String
                Get
                    Return StringProvider.GetStringByID(1217, False)
                End Get
            End Property
            ''' <summary>
            ''' UpdatesAvailableStartUpdateTool (1218) and UpdatesAvailableManualUpdate (1444) start
            ''' with the same words but are different entries.
            ''' </summary>
            Public Shared ReadOnly Property UpdatesAvailableStartUpdateTool() As String
                Get
                    Return StringProvider.GetStringByID(1218, False)
                End Get
            End Property
            Public Shared ReadOnly Property AskForEnableAutomaticUpdates() As String
                Get
                    Return StringProvider.GetStringByID(1219, False)
                End Get
            End Property
            Public Shared ReadOnly Property TurnOtherBridalioSoftwareOff() As String
                Get
                    Return StringProvider.GetStringByID(1220, False)
                End Get
            End Property
            Public Shared ReadOnly Property AllComponentsUpToDate() As String
                Get
                    Return StringProvider.GetStringByID(1221, False)
                End Get
            End Property
            ''' <summary>
            ''' 1222 and 1223 are adjacent prompt texts. Neither getter starts a download or an
            ''' install.
            ''' </summary>
            Public Shared ReadOnly Property UpdatesFoundClickToDownload() As String
                Get
                    Return StringProvider.GetStringByID(1222, False)
                End Get
            End Property
            Public Shared ReadOnly Property UpdatesDownloadedClickToInstall() As String
                Get
                    Return StringProvider.GetStringByID(1223, False)
                End Get
            End Property
            Public Shared ReadOnly Property DownloadIsRunning() As String
                Get
                    Return StringProvider.GetStringByID(1224, False)
                End Get
            End Property
            ''' <summary>
            ''' Component, Installed and OnlineAvailable run 1225 to 1227 without a gap, just before
            ''' the unused 1228.
            ''' </summary>
            Public Shared ReadOnly Property Component() As String
                Get
                    Return StringProvider.GetStringByID(1225, False)
                End Get
            End Property
            Public Shared ReadOnly Property Installed() As String
                Get
                    Return StringProvider.GetStringByID(1226, False)
                End Get
            End Property
            Public Shared ReadOnly Property OnlineAvailable() As String
                Get
                    Return StringProvider.GetStringByID(1227, False)
                End Get
            End Property
            ''' <summary>
            ''' Download takes 1229 right after OnlineAvailable at 1227. 1228 is used by no property
            ''' in this file.
            ''' </summary>
            Public Shared ReadOnly Property Download() As String
                Get
                    Return StringProvider.GetStringByID(1229, False)
                End Get
            End Property
            ''' <summary>
            ''' UpToDate (1230) and AllComponentsUpToDate (1221) are separate entries, and changing
            ''' one does not change the other.
            ''' </summary>
            Public Shared ReadOnly Property UpToDate() As String
                Get
                    Return StringProvider.GetStringByID(1230, False)
                End Get
            End Property

            ''' <summary>
            ''' LookforUpdates (1443) starts the class's second run. Name matching ignores case, so
            ''' callers writing LookForUpdates bind here too.
            ''' </summary>
            Public Shared ReadOnly Property LookforUpdates() As String
                Get
                    Return StringProvider.GetStringByID(1443, False)
                End Get
            End Property
            Public Shared ReadOnly Property UpdatesAvailableManualUpdate() As String
                Get
                    Return StringProvider.GetStringByID(1444, False)
                End Get
            End Property
            ''' <summary>
            ''' ServerIsNotReachable (1445) is a different entry from Web.InternetConnectionFailed
            ''' (1286). Each has its own wording.
            ''' </summary>
            Public Shared ReadOnly Property ServerIsNotReachable() As String
                Get
                    Return StringProvider.GetStringByID(1445, False)
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Compiler texts, mostly 1372 to 1463, with Build far off at 1772.
        ''' </summary>
        Public Class CCompiler
            ''' <summary>
            ''' The property name is a single letter and is used as it stands. The text returned is
            ''' whatever entry 1372 holds.
            ''' </summary>
            Public Shared ReadOnly Property C() As String
                Get
                    Return StringProvider.GetStringByID(1372, False)
                End Get
            End Property
            ''' <summary>
            ''' BuildSystemNew (1375) and Build (1772) are separate entries of the same class.
            ''' </summary>
            Public Shared ReadOnly Property BuildSystemNew() As String
                Get
                    Return StringProvider.GetStringByID(1375, False)
                End Get
            End Property
            ''' <summary>
            ''' ASTView (1378) is one above Windows.Omf51Viewer's title at 1377, a text of another
            ''' class.
            ''' </summary>
            Public Shared ReadOnly Property ASTView() As String
                Get
                    Return StringProvider.GetStringByID(1378, False)
                End Get
            End Property
            ''' <summary>
            ''' 1388 to 1390 are consecutive. 1391 and 1392 continue in SourceEditor.Options, not
            ''' here.
            ''' </summary>
            Public Shared ReadOnly Property IncludeDirectories() As String
                Get
                    Return StringProvider.GetStringByID(1388, False)
                End Get
            End Property
            Public Shared ReadOnly Property CreatePreprocessorOutput() As String
                Get
                    Return StringProvider.GetStringByID(1389, False)
                End Get
            End Property
            Public Shared ReadOnly Property AllowBackgroundCompiling() As String
                Get
                    Return StringProvider.GetStringByID(1390, False)
                End Get
            End Property
            ''' <summary>
            ''' ApplicationType (1409) is followed by Executeable (1410) and Library (1411). The
            ''' getters share only adjacent numbers and hold no chosen type.
            ''' </summary>
            Public Shared ReadOnly Property ApplicationType() As String
                Get
                    Return StringProvider.GetStringByID(1409, False)
                End Get
            End Property
            Public Shared ReadOnly Property Executeable() As String
                Get
                    Return StringProvider.GetStringByID(1410, False)
                End Get
            End Property
            ''' <summary>
            ''' Library is a common word. Inside CCompiler, an unqualified Library means this String
            ''' property.
            ''' </summary>
            Public Shared ReadOnly Property Library() As String
                Get
                    Return StringProvider.GetStringByID(1411, False)
                End Get
            End Property
            ''' <summary>
            ''' DoNotShowWarnings (1437) and BuildUnit (1438) sit between CLinker's 1436 and 1441,
            ''' so compiler and linker texts alternate in this range.
            ''' </summary>
            Public Shared ReadOnly Property DoNotShowWarnings() As String
                Get
                    Return StringProvider.GetStringByID(1437, False)
                End Get
            End Property
            Public Shared ReadOnly Property BuildUnit() As String
                Get
                    Return StringProvider.GetStringByID(1438, False)
                End Get
            End Property
            Public Shared ReadOnly Property CreateDumpOfAllUsedDefines() As String
                Get
                    Return StringProvider.GetStringByID(1442, False)
                End Get
            End Property
            ''' <summary>
            ''' ShowProfilingInfo (1451) stands alone. No getter in this file uses 1448 to 1450 or
            ''' 1452 to 1458.
            ''' </summary>
            Public Shared ReadOnly Property ShowProfilingInfo() As String
                Get
                    Return StringProvider.GetStringByID(1451, False)
                End Get
            End Property
            Public Shared ReadOnly Property DumpParerTreeview() As String
                Get
                    Return StringProvider.GetStringByID(1459, False)
                End Get
            End Property
            ''' <summary>
            ''' Inside CCompiler, an unqualified Compiler means this property. 1461, between 1460
            ''' and 1462, has no getter in this file.
            ''' </summary>
            Public Shared ReadOnly Property Compiler() As String
                Get
                    Return StringProvider.GetStringByID(1460, False)
                End Get
            End Property
            Public Shared ReadOnly Property Preprocessor() As String
                Get
                    Return StringProvider.GetStringByID(1462, False)
                End Get
            End Property
            Public Shared ReadOnly Property CreateDebugData() As String
                Get
                    Return StringProvider.GetStringByID(1463, False)
                End Get
            End Property
            ''' <summary>
            ''' Build (1772) is the highest CCompiler number, 309 above CreateDebugData's 1463.
            ''' </summary>
            Public Shared ReadOnly Property Build() As String
                Get
                    Return StringProvider.GetStringByID(1772, False)
                End Get
            End Property
        End Class
        ''' <summary>
        ''' The linker caption 1374 falls between compiler numbers 1372 and 1375. Splitting into
        ''' CCompiler and CLinker does not follow number ranges.
        ''' </summary>
        Public Class CLinker
            ''' <summary>
            ''' 1373, between C (1372) and this caption (1374), has no getter in this file.
            ''' </summary>
            Public Shared ReadOnly Property Linker() As String
                Get
                    Return StringProvider.GetStringByID(1374, False)
                End Get
            End Property
            ''' <summary>
            ''' CreateCallGraphFile (1435) and CompileOnly (1436) are adjacent. PreprocessOnly
            ''' follows five later, at 1441.
            ''' </summary>
            Public Shared ReadOnly Property CreateCallGraphFile() As String
                Get
                    Return StringProvider.GetStringByID(1435, False)
                End Get
            End Property
            Public Shared ReadOnly Property CompileOnly() As String
                Get
                    Return StringProvider.GetStringByID(1436, False)
                End Get
            End Property
            Public Shared ReadOnly Property PreprocessOnly() As String
                Get
                    Return StringProvider.GetStringByID(1441, False)
                End Get
            End Property
        End Class
        ''' <summary>
        ''' 1384 to 1387 are consecutive here, but the info text jumps to 1486. The order of
        ''' properties says nothing about the order of numbers.
        ''' </summary>
        Public Class Disassembler
            ''' <summary>
            ''' The text is returned as stored. Nothing here inspects any disassembler configuration
            ''' or path.
            ''' </summary>
            Public Shared ReadOnly Property DisassemblerConfigurationIsInvalid() As String
                Get
                    Return StringProvider.GetStringByID(1384, False)
                End Get
            End Property
            ''' <summary>
            ''' This is only a caption. The getter stores no path.
            ''' </summary>
            Public Shared ReadOnly Property PathToDisassembler() As String
                Get
                    Return StringProvider.GetStringByID(1385, False)
                End Get
            End Property
            Public Shared ReadOnly Property DisassemblerTitle() As String
                Get
                    Return StringProvider.GetStringByID(1386, False)
                End Get
            End Property
            Public Shared ReadOnly Property Disassemble() As String
                Get
                    Return StringProvider.GetStringByID(1387, False)
                End Get
            End Property
            Public Shared ReadOnly Property DisassemblerInfoText() As String
                Get
                    Return StringProvider.GetStringByID(1486, False)
                End Get
            End Property
        End Class
        ''' <summary>
        ''' This is Strings.Messages, a separate type from ISP.Messages. From outside Strings, write
        ''' Strings.Messages or Strings.ISP.Messages in full to pick one.
        ''' </summary>
        Public Class Messages
            ''' <summary>
            ''' MissingOutputFormatMessage (1394) is the lowest number in this class. 1393 has no
            ''' getter in this file.
            ''' </summary>
            Public Shared ReadOnly Property MissingOutputFormatMessage() As String
                Get
                    Return StringProvider.GetStringByID(1394, False)
                End Get
            End Property
            ''' <summary>
            ''' The getter deletes nothing. It only returns the wording, and the answer is handled
            ''' by whoever shows it.
            ''' </summary>
            Public Shared ReadOnly Property ConfirmDelete() As String
                Get
                    Return StringProvider.GetStringByID(1530, False)
                End Get
            End Property
            ''' <summary>
            ''' The getter opens no file or archive. It only returns text.
            ''' </summary>
            Public Shared ReadOnly Property ChoosenFileIsACompressedArchive() As String
                Get
                    Return StringProvider.GetStringByID(1540, False)
                End Get
            End Property
            ''' <summary>
            ''' IllegalEntry (1679) performs no validation. Deciding that an entry is illegal is
            ''' left to the caller.
            ''' </summary>
            Public Shared ReadOnly Property IllegalEntry() As String
                Get
                    Return StringProvider.GetStringByID(1679, False)
                End Get
            End Property
            ''' <summary>
            ''' Returned as stored. Which key actually aborts an action is decided by the code that
            ''' shows this text.
            ''' </summary>
            Public Shared ReadOnly Property EscapeToAbort() As String
                Get
                    Return StringProvider.GetStringByID(1785, False)
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Captions only. These getters capture nothing themselves.
        ''' </summary>
        Public Class Hook
            ''' <summary>
            ''' CaptureMouse (1533) and CaptureKeyboard (1534) lie between Messages' ConfirmDelete
            ''' (1530) and ChoosenFileIsACompressedArchive (1540).
            ''' </summary>
            Public Shared ReadOnly Property CaptureMouse() As String
                Get
                    Return StringProvider.GetStringByID(1533, False)
                End Get
            End Property
            Public Shared ReadOnly Property CaptureKeyboard() As String
                Get
                    Return StringProvider.GetStringByID(1534, False)
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Captions for actions on programs and windows. The getters perform none of those actions.
        ''' </summary>
        Public Class OS
            ''' <summary>
            ''' OS uses 1560 to 1562 in a row, then 1565, 1569 and 1580. Those later ones are
            ''' interleaved with Ghost's 1566 to 1587 run.
            ''' </summary>
            Public Shared ReadOnly Property ExecuteProgram() As String
                Get
                    Return StringProvider.GetStringByID(1560, False)
                End Get
            End Property
            Public Shared ReadOnly Property WindowTitle() As String
                Get
                    Return StringProvider.GetStringByID(1561, False)
                End Get
            End Property
            Public Shared ReadOnly Property WaitforWindow() As String
                Get
                    Return StringProvider.GetStringByID(1562, False)
                End Get
            End Property
            ''' <summary>
            ''' Inside OS, an unqualified MousePosition means this String property, not
            ''' Control.MousePosition. Code in OS that needs the pointer location must qualify it.
            ''' </summary>
            Public Shared ReadOnly Property MousePosition() As String
                Get
                    Return StringProvider.GetStringByID(1565, False)
                End Get
            End Property
            ''' <summary>
            ''' Mouse (1569) sits between Ghost's Runtimems (1568) and DescRuntime (1570).
            ''' </summary>
            Public Shared ReadOnly Property Mouse() As String
                Get
                    Return StringProvider.GetStringByID(1569, False)
                End Get
            End Property
            ''' <summary>
            ''' ActivateWindow (1580) sits between Ghost's 1579 and 1581, so an OS text splits the
            ''' Ghost run.
            ''' </summary>
            Public Shared ReadOnly Property ActivateWindow() As String
                Get
                    Return StringProvider.GetStringByID(1580, False)
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Recorder texts. Direct members, the nested Frames class and more direct members follow
        ''' one another, and each stays in the class it is declared in.
        ''' </summary>
        Public Class Ghost
            ''' <summary>
            ''' MouseClickCount (1566) directly follows OS.MousePosition (1565) in the table.
            ''' </summary>
            Public Shared ReadOnly Property MouseClickCount() As String
                Get
                    Return StringProvider.GetStringByID(1566, False)
                End Get
            End Property
            Public Shared ReadOnly Property MouseButton() As String
                Get
                    Return StringProvider.GetStringByID(1567, False)
                End Get
            End Property
            ''' <summary>
            ''' This caption measures nothing. The name is kept as spelled, since callers match it
            ''' letter for letter.
            ''' </summary>
            Public Shared ReadOnly Property Runtimems() As String
                Get
                    Return StringProvider.GetStringByID(1568, False)
                End Get
            End Property
            ''' <summary>
            ''' The Desc entries at 1570 to 1572 are separate from the captions at 1567 and 1568 and
            ''' from OS.MousePosition at 1565.
            ''' </summary>
            Public Shared ReadOnly Property DescRuntime() As String
                Get
                    Return StringProvider.GetStringByID(1570, False)
                End Get
            End Property
            Public Shared ReadOnly Property DescMouseButton() As String
                Get
                    Return StringProvider.GetStringByID(1571, False)
                End Get
            End Property
            Public Shared ReadOnly Property DescMousePosition() As String
                Get
                    Return StringProvider.GetStringByID(1572, False)
                End Get
            End Property
            ''' <summary>
            ''' Frame-kind captions: 1573 to 1575 for mouse events and 1590 to 1592 for window
            ''' changes. Their numbers are not contiguous.
            ''' </summary>
            Public Class Frames
                ''' <summary>
                ''' MouseMove (1573) directly follows Ghost.DescMousePosition (1572).
                ''' </summary>
                Public Shared ReadOnly Property MouseMove() As String
                    Get
                        Return StringProvider.GetStringByID(1573, False)
                    End Get
                End Property
                Public Shared ReadOnly Property MouseDown() As String
                    Get
                        Return StringProvider.GetStringByID(1574, False)
                    End Get
                End Property
                ''' <summary>
                ''' No getter in this file uses 1576 or 1577, the two numbers after MouseUp (1575).
                ''' </summary>
                Public Shared ReadOnly Property MouseUp() As String
                    Get
                        Return StringProvider.GetStringByID(1575, False)
                    End Get
                End Property
                ''' <summary>
                ''' No getter in this file uses 1588 or 1589, so MoveWindowTo starts a new run at
                ''' 1590.
                ''' </summary>
                Public Shared ReadOnly Property MoveWindowTo() As String
                    Get
                        Return StringProvider.GetStringByID(1590, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ResizeWindowTo() As String
                    Get
                        Return StringProvider.GetStringByID(1591, False)
                    End Get
                End Property
                ''' <summary>
                ''' ChangeWindowBounds (1592) is directly below Ghost.NagText (1593).
                ''' </summary>
                Public Shared ReadOnly Property ChangeWindowBounds() As String
                    Get
                        Return StringProvider.GetStringByID(1592, False)
                    End Get
                End Property

            End Class
            ''' <summary>
            ''' The properties from here on belong to Ghost again, not Frames, because Frames has
            ''' already ended above.
            ''' </summary>
            Public Shared ReadOnly Property PressXtostopRecording() As String
                Get
                    ' Like the other X names, these two texts at 1578 and 1579 come back exactly
                    ' as stored.
                    Return StringProvider.GetStringByID(1578, False)
                End Get
            End Property
            Public Shared ReadOnly Property PressXtorecordanewTake() As String
                Get
                    Return StringProvider.GetStringByID(1579, False)
                End Get
            End Property
            ''' <summary>
            ''' MoveResizeWindow (1581) directly follows OS.ActivateWindow (1580).
            ''' </summary>
            Public Shared ReadOnly Property MoveResizeWindow() As String
                Get
                    Return StringProvider.GetStringByID(1581, False)
                End Get
            End Property
            ''' <summary>
            ''' WhichWindow, ActiveWindow and WindowwithgivenTitle run 1582 to 1584 without a gap.
            ''' </summary>
            Public Shared ReadOnly Property WhichWindow() As String
                Get
                    Return StringProvider.GetStringByID(1582, False)
                End Get
            End Property
            Public Shared ReadOnly Property ActiveWindow() As String
                Get
                    Return StringProvider.GetStringByID(1583, False)
                End Get
            End Property
            Public Shared ReadOnly Property WindowwithgivenTitle() As String
                Get
                    Return StringProvider.GetStringByID(1584, False)
                End Get
            End Property
            ''' <summary>
            ''' PositionandSize, ChangePosition and ChangeSize run 1585 to 1587. Frames picks up
            ''' again at 1590.
            ''' </summary>
            Public Shared ReadOnly Property PositionandSize() As String
                Get
                    Return StringProvider.GetStringByID(1585, False)
                End Get
            End Property
            Public Shared ReadOnly Property ChangePosition() As String
                Get
                    Return StringProvider.GetStringByID(1586, False)
                End Get
            End Property
            Public Shared ReadOnly Property ChangeSize() As String
                Get
                    Return StringProvider.GetStringByID(1587, False)
                End Get
            End Property
            ''' <summary>
            ''' 1593 to 1599 are licence-related texts, with 1598 used by no property in this file.
            ''' These getters only return text and check no key or licence state.
            ''' </summary>
            Public Shared ReadOnly Property NagText() As String
                Get
                    Return StringProvider.GetStringByID(1593, False)
                End Get
            End Property
            Public Shared ReadOnly Property BuyGhostUser() As String
                Get
                    Return StringProvider.GetStringByID(1594, False)
                End Get
            End Property
            ''' <summary>
            ''' ContinueTest (1595) and ThisIsATestVersion (1596) are adjacent, separate entries.
            ''' </summary>
            Public Shared ReadOnly Property ContinueTest() As String
                Get
                    Return StringProvider.GetStringByID(1595, False)
                End Get
            End Property
            Public Shared ReadOnly Property ThisIsATestVersion() As String
                Get
                    Return StringProvider.GetStringByID(1596, False)
                End Get
            End Property
            ''' <summary>
            ''' Only the prompt text. Reading or checking an entered key is left to the caller.
            ''' </summary>
            Public Shared ReadOnly Property EnterProductKey() As String
                Get
                    Return StringProvider.GetStringByID(1597, False)
                End Get
            End Property
            Public Shared ReadOnly Property ThanksForSupportingGhostUser() As String
                Get
                    Return StringProvider.GetStringByID(1599, False)
                End Get
            End Property
        End Class
        Partial Public Class Chart
            ''' <summary>
            ''' Chart is declared Partial. Any other Partial Chart declaration in the same
            ''' containing class merges with this one into one type, and a property name may occur
            ''' only once across them.
            ''' </summary>
            Public Shared ReadOnly Property View2D() As String
                Get
                    ' View2D (1609) and View3D (1610) are adjacent. The getters switch no chart
                    ' view.
                    Return StringProvider.GetStringByID(1609, False)
                End Get
            End Property
            Public Shared ReadOnly Property View3D() As String
                Get
                    Return StringProvider.GetStringByID(1610, False)
                End Get
            End Property
        End Class
    End Class
End Class
End Namespace
