Namespace Localizer
Partial Public Class StringProvider

    Partial Public Class Strings

        Partial Public Class Files

            ''' <summary>
            ''' Each getter here passes the literal False to GetStringByID, and only the numeric ID
            ''' differs. The ID alone decides which text comes back. Renaming a property leaves its
            ''' text unchanged, while changing the number switches it to another entry. No two
            ''' properties in these classes share an ID, and IDs are not grouped by class. For
            ''' example, 1182 is Files.Messages.ChecksumError and 1184 is Numbers.Format.Bars.
            ''' Before giving a new property a number, check every class here, not just its
            ''' neighbours.
            ''' </summary>
            Public Shared ReadOnly Property SaveProjectChanges() As String
                Get
                    ' Nothing is cached in this file: every read of a property calls GetStringByID
                    ' again. A caller that stores the returned string keeps whatever the lookup
                    ' gave at that moment and sees no later change. These getters hold no state of
                    ' their own, so behaviour for an unknown ID, a missing entry or a call from
                    ' another thread comes only from GetStringByID.
                    Return GetStringByID(282, False)
                End Get
            End Property

            ''' <summary>
            ''' File is 318, and 319 is not used by any property here. FileName (1933), FileType
            ''' (1819) and FileSize (1228) are separate entries, so changing the single word
            ''' returned here changes none of them.
            ''' </summary>
            Public Shared ReadOnly Property File() As String
                Get
                    Return GetStringByID(318, False)
                End Get
            End Property

            ''' <summary>
            ''' LoadAdditionally (331) and LoadWithOffset (332) are consecutive IDs. LoadFile (1911)
            ''' and FileOffset (1833) are far from this pair and are separate entries, so the load
            ''' and offset wording is kept in step by hand across four IDs.
            ''' </summary>
            Public Shared ReadOnly Property LoadAdditionally() As String
                Get
                    Return GetStringByID(331, False)
                End Get
            End Property

            Public Shared ReadOnly Property LoadWithOffset() As String
                Get
                    Return GetStringByID(332, False)
                End Get
            End Property

            ''' <summary>
            ''' 340 to 342 are three consecutive can't-find texts declared in Files, not in
            ''' Files.Messages, where the other not-found messages sit. A search limited to
            ''' Files.Messages misses these three.
            ''' </summary>
            Public Shared ReadOnly Property CantFindBcfDirectory() As String
                Get
                    Return GetStringByID(340, False)
                End Get
            End Property

            ''' <summary>
            ''' Although the name mentions firmware, this entry is 341 in Files. Programmer.Firmware
            ''' holds its own texts at 151, 254, 320 to 326, 361 and 362, so a change to firmware
            ''' wording has to look in both classes.
            ''' </summary>
            Public Shared ReadOnly Property CantFindFirmware() As String
                Get
                    Return GetStringByID(341, False)
                End Get
            End Property

            ''' <summary>
            ''' CantFindSerialNumberFileError ends the run 340 to 342. No property here uses 343 to
            ''' 346, and 347 is Programmer.ChipOrProgrammerNoResponseError, so the run can grow by
            ''' at most four IDs before it meets another class.
            ''' </summary>
            Public Shared ReadOnly Property CantFindSerialNumberFileError() As String
                Get
                    Return GetStringByID(342, False)
                End Get
            End Property

            ''' <summary>
            ''' 359 sits between this class's run 340 to 342 and Programmer.Firmware's 361. The
            ''' folder failures UnableToCreateFolder (576) and IOErrorCantFindFolderX (1277) are
            ''' separate Files.Messages entries, so this prompt does not share their wording.
            ''' </summary>
            Public Shared ReadOnly Property DirectoryDoesntExistsCreate() As String
                Get
                    Return GetStringByID(359, False)
                End Get
            End Property

            ''' <summary>
            ''' PleaseEnterAFullPath (371) is declared in Files, while the nearby path prompts
            ''' PleaseChooseAValidPathAndFile (271) and TheEnteredPathDoesNotExits (660) are in
            ''' Files.Messages. Moving a property between the two classes changes the name callers
            ''' use, not the ID it reads.
            ''' </summary>
            Public Shared ReadOnly Property PleaseEnterAFullPath() As String
                Get
                    Return GetStringByID(371, False)
                End Get
            End Property

            ''' <summary>
            ''' NewFolder (551) is a label. UnableToCreateFolder (576) and FolderXAlreadyExistsError
            ''' (1276) are folder-related messages under their own IDs, so renaming this label
            ''' leaves those texts as they were.
            ''' </summary>
            Public Shared ReadOnly Property NewFolder() As String
                Get
                    Return GetStringByID(551, False)
                End Get
            End Property

            ''' <summary>
            ''' 615 is a single entry outside the four not-found IDs listed on
            ''' Files.Messages.FileNotFound. Updating the not-found wording there does not touch
            ''' this text.
            ''' </summary>
            Public Shared ReadOnly Property UnableToLocateFileXDoYouWantToLocateItByHand() As String
                Get
                    Return GetStringByID(615, False)
                End Get
            End Property

            ''' <summary>
            ''' CloseFile (740) and CloseOther (741) are consecutive. No property here uses 742 to
            ''' 749, and 750 begins the display toggles in Numbers.Base.
            ''' </summary>
            Public Shared ReadOnly Property CloseFile() As String
                Get
                    Return GetStringByID(740, False)
                End Get
            End Property

            Public Shared ReadOnly Property CloseOther() As String
                Get
                    Return GetStringByID(741, False)
                End Get
            End Property

            Public Shared ReadOnly Property RecentFiles() As String
                Get
                    Return GetStringByID(810, False)
                End Get
            End Property

            Public Shared ReadOnly Property RecentProjects() As String
                Get
                    Return GetStringByID(811, False)
                End Get
            End Property

            ''' <summary>
            ''' SaveAll (818) and SaveAs (819) are adjacent, and no property here uses 812 to 817
            ''' between them and RecentProjects (811).
            ''' </summary>
            Public Shared ReadOnly Property SaveAll() As String
                Get
                    Return GetStringByID(818, False)
                End Get
            End Property

            ''' <summary>
            ''' SaveAs (819) directly follows SaveAll. The save failures FailedToSaveFile (525) and
            ''' UnableToSave_FileExceedsAddressRange (1930) are in Files.Messages under their own
            ''' IDs, so relabelling these menu texts leaves the error texts unchanged.
            ''' </summary>
            Public Shared ReadOnly Property SaveAs() As String
                Get
                    Return GetStringByID(819, False)
                End Get
            End Property

            ''' <summary>
            ''' SaveModifications (1113), SaveProjectChanges (282) and SaveAll (818) are three
            ''' independent entries. Rewording one prompt leaves the others unchanged.
            ''' </summary>
            Public Shared ReadOnly Property SaveModifications() As String
                Get
                    Return GetStringByID(1113, False)
                End Get
            End Property

            ''' <summary>
            ''' Path (1172) and FileLastChange (1173) directly follow
            ''' Files.Messages.PleaseSpecifyAFile (1171). Three neighbouring IDs are therefore split
            ''' across two classes, and the class does not tell you where the next free number is.
            ''' </summary>
            Public Shared ReadOnly Property Path() As String
                Get
                    Return GetStringByID(1172, False)
                End Get
            End Property

            Public Shared ReadOnly Property FileLastChange() As String
                Get
                    Return GetStringByID(1173, False)
                End Get
            End Property

            ''' <summary>
            ''' FileSize (1228) is a label distinct from Files.Messages.MsgWarningFileSize (130).
            ''' Changing the unit or wording of one leaves the other as it was.
            ''' </summary>
            Public Shared ReadOnly Property FileSize() As String
                Get
                    Return GetStringByID(1228, False)
                End Get
            End Property

            ''' <summary>
            ''' WorkingDirectory (1298) and WorkingDirectoryUsed (1299) are a pair of IDs. The Used
            ''' text is its own stored entry, not this one with words appended in code, so both need
            ''' editing to keep them consistent.
            ''' </summary>
            Public Shared ReadOnly Property WorkingDirectory() As String
                Get
                    Return GetStringByID(1298, False)
                End Get
            End Property

            Public Shared ReadOnly Property WorkingDirectoryUsed() As String
                Get
                    Return GetStringByID(1299, False)
                End Get
            End Property

            ''' <summary>
            ''' DateModified (1307) and FileLastChange (1173) are two separate entries that can each
            ''' be edited alone. Their wording stays consistent only if both are changed together.
            ''' </summary>
            Public Shared ReadOnly Property DateModified() As String
                Get
                    Return GetStringByID(1307, False)
                End Get
            End Property

            ''' <summary>
            ''' OpenInExplorer (1317) is independent of OpenWith (1395). Three IDs further on, 1320
            ''' is Numbers.Format.WordLength, another case of close numbers falling in different
            ''' classes.
            ''' </summary>
            Public Shared ReadOnly Property OpenInExplorer() As String
                Get
                    Return GetStringByID(1317, False)
                End Get
            End Property

            ''' <summary>
            ''' The recent-list counters use 1339 and 1340, apart from RecentFiles (810) and
            ''' RecentProjects (811). Renaming the lists means updating four entries.
            ''' </summary>
            Public Shared ReadOnly Property ElementsInRecentFiles() As String
                Get
                    Return GetStringByID(1339, False)
                End Get
            End Property

            Public Shared ReadOnly Property ElementsInRecentProjects() As String
                Get
                    Return GetStringByID(1340, False)
                End Get
            End Property

            Public Shared ReadOnly Property OpenWith() As String
                Get
                    Return GetStringByID(1395, False)
                End Get
            End Property

            ''' <summary>
            ''' OpenWith (1395) and OpenWithWithoutDots (1396) are two stored entries, not one text
            ''' trimmed in code. Both have to be kept in step by hand.
            ''' </summary>
            Public Shared ReadOnly Property OpenWithWithoutDots() As String
                Get
                    Return GetStringByID(1396, False)
                End Get
            End Property

            ''' <summary>
            ''' FileType (1819) and FileProperties (1821) leave 1820 unused by any property here.
            ''' 1822 to 1826 belong to Numbers.Checksum, so this stretch of IDs mixes two classes.
            ''' </summary>
            Public Shared ReadOnly Property FileType() As String
                Get
                    Return GetStringByID(1819, False)
                End Get
            End Property

            Public Shared ReadOnly Property FileProperties() As String
                Get
                    Return GetStringByID(1821, False)
                End Get
            End Property

            ''' <summary>
            ''' AnalyzeFile (1828) follows the checksum run that ends at 1826, and no property here
            ''' uses 1827.
            ''' </summary>
            Public Shared ReadOnly Property AnalyzeFile() As String
                Get
                    Return GetStringByID(1828, False)
                End Get
            End Property

            ''' <summary>
            ''' MultiFileMode (1832) and FileOffset (1833) are consecutive. FileOffset does not
            ''' share its entry with LoadWithOffset (332), so two offset texts exist and drift apart
            ''' unless both are edited.
            ''' </summary>
            Public Shared ReadOnly Property MultiFileMode() As String
                Get
                    Return GetStringByID(1832, False)
                End Get
            End Property

            Public Shared ReadOnly Property FileOffset() As String
                Get
                    Return GetStringByID(1833, False)
                End Get
            End Property

            ''' <summary>
            ''' ShowAllFiles (1902) is a Files label unrelated to Extensions.AllFiles (51) and
            ''' Filter.AllFilesFilter (1108). Three all-files texts therefore exist side by side
            ''' under separate IDs.
            ''' </summary>
            Public Shared ReadOnly Property ShowAllFiles() As String
                Get
                    Return GetStringByID(1902, False)
                End Get
            End Property

            ''' <summary>
            ''' LoadFile (1911) stands apart from LoadAdditionally (331) and LoadWithOffset (332).
            ''' None of the three is derived from another, and the reading for each comes only from
            ''' its own ID.
            ''' </summary>
            Public Shared ReadOnly Property LoadFile() As String
                Get
                    Return GetStringByID(1911, False)
                End Get
            End Property

            ''' <summary>
            ''' FileName (1933) is followed by Extensions.ASCIIHexFile (1934),
            ''' Extensions.ASCIIHexDateien (1935) and Numbers.Checksum.Sum32 (1936). The highest IDs
            ''' in these classes are spread over three groups, so a new ID has to be checked across
            ''' all of them.
            ''' </summary>
            Public Shared ReadOnly Property FileName() As String
                Get
                    Return GetStringByID(1933, False)
                End Get
            End Property

            ''' <summary>
            ''' This class shares its name with Numbers.Messages but is a separate nested type.
            ''' Where both enclosing classes are imported, an unqualified Messages can be ambiguous,
            ''' so reference it as Files.Messages.
            ''' </summary>
            Public Class Messages

                ''' <summary>
                ''' CantFindFile reads 20, the lowest ID among all properties in these classes.
                ''' </summary>
                Public Shared ReadOnly Property CantFindFile() As String
                    Get
                        Return GetStringByID(20, False)
                    End Get
                End Property

                ''' <summary>
                ''' CantFindDataBaseError (45) is far from the can't-find run 340 to 342 in Files.
                ''' Database and directory lookups report through separate entries with their own
                ''' wording.
                ''' </summary>
                Public Shared ReadOnly Property CantFindDataBaseError() As String
                    Get
                        Return GetStringByID(45, False)
                    End Get
                End Property

                ''' <summary>
                ''' 130 directly follows Extensions.MotorolaSRecordFiles (129), which is another
                ''' pair of adjacent IDs that sit in different classes.
                ''' </summary>
                Public Shared ReadOnly Property MsgWarningFileSize() As String
                    Get
                        Return GetStringByID(130, False)
                    End Get
                End Property

                ''' <summary>
                ''' 270 to 272 are three consecutive prompts. 269 just before them is
                ''' Programmer.PleaseChooseAConnectedProgrammer, so the choose-a texts span two
                ''' classes across neighbouring numbers.
                ''' </summary>
                Public Shared ReadOnly Property PleaseChooseAnExistingFile() As String
                    Get
                        Return GetStringByID(270, False)
                    End Get
                End Property

                Public Shared ReadOnly Property PleaseChooseAValidPathAndFile() As String
                    Get
                        Return GetStringByID(271, False)
                    End Get
                End Property

                ''' <summary>
                ''' PleaseEnterAFilename (272), PleaseSpecifyAFile (1171) and InvalidFilename (1453)
                ''' are each looked up by their own ID. Rewording one prompt does not change the
                ''' others.
                ''' </summary>
                Public Shared ReadOnly Property PleaseEnterAFilename() As String
                    Get
                        Return GetStringByID(272, False)
                    End Get
                End Property

                ''' <summary>
                ''' FailedToSaveFile (525) and BadFileFormat (528) are close together, but no
                ''' property here uses 526 or 527.
                ''' </summary>
                Public Shared ReadOnly Property FailedToSaveFile() As String
                    Get
                        Return GetStringByID(525, False)
                    End Get
                End Property

                ''' <summary>
                ''' BadFileFormat (528), FileManualSelectedFormatError (1209) and FileFormatError
                ''' (1266) are three separate format errors. A caller reporting a format problem
                ''' picks one by property, and editing one text leaves the other two unchanged.
                ''' </summary>
                Public Shared ReadOnly Property BadFileFormat() As String
                    Get
                        Return GetStringByID(528, False)
                    End Get
                End Property

                ''' <summary>
                ''' 574 to 578 are five consecutive failure texts for copying, creating and deleting
                ''' files and folders. No property here uses the neighbours 573 or 579.
                ''' </summary>
                Public Shared ReadOnly Property UnableToCopyFile() As String
                    Get
                        Return GetStringByID(574, False)
                    End Get
                End Property

                Public Shared ReadOnly Property UnableToCreateFile() As String
                    Get
                        Return GetStringByID(575, False)
                    End Get
                End Property

                Public Shared ReadOnly Property UnableToCreateFolder() As String
                    Get
                        Return GetStringByID(576, False)
                    End Get
                End Property

                Public Shared ReadOnly Property UnableToDeleteFile() As String
                    Get
                        Return GetStringByID(577, False)
                    End Get
                End Property

                Public Shared ReadOnly Property UnableToDeleteFolder() As String
                    Get
                        Return GetStringByID(578, False)
                    End Get
                End Property

                ''' <summary>
                ''' TheEnteredPathDoesNotExits (660) is a different entry from
                ''' IOErrorCantFindFolderX (1277). A check for a missing path and an error for a
                ''' missing folder therefore read different texts.
                ''' </summary>
                Public Shared ReadOnly Property TheEnteredPathDoesNotExits() As String
                    Get
                        Return GetStringByID(660, False)
                    End Get
                End Property

                Public Shared ReadOnly Property PleaseSpecifyAFile() As String
                    Get
                        Return GetStringByID(1171, False)
                    End Get
                End Property

                ''' <summary>
                ''' 1180 opens the run 1180 to 1183 in this class. 1184 right after it is
                ''' Numbers.Format.Bars, so this run cannot be extended upward in Files.Messages
                ''' without colliding with that class.
                ''' </summary>
                Public Shared ReadOnly Property MotorolaSRecordLoadError() As String
                    Get
                        Return GetStringByID(1180, False)
                    End Get
                End Property

                ''' <summary>
                ''' TypFieldInvalid (1181) and TypInvalid (1183) are not at adjacent IDs, because
                ''' ChecksumError (1182) sits between them. Code that treats the two Typ texts as a
                ''' numeric pair would land on the checksum text.
                ''' </summary>
                Public Shared ReadOnly Property TypFieldInvalid() As String
                    Get
                        Return GetStringByID(1181, False)
                    End Get
                End Property

                ''' <summary>
                ''' ChecksumError (1182) and ChecksumErrorDetected (1677) are separate entries. A
                ''' wording change to one leaves the other untouched.
                ''' </summary>
                Public Shared ReadOnly Property ChecksumError() As String
                    Get
                        Return GetStringByID(1182, False)
                    End Get
                End Property

                Public Shared ReadOnly Property TypInvalid() As String
                    Get
                        Return GetStringByID(1183, False)
                    End Get
                End Property

                ''' <summary>
                ''' 1209 directly follows Extensions.FileFormat (1208), so the number next to a
                ''' format label is a message in another class.
                ''' </summary>
                Public Shared ReadOnly Property FileManualSelectedFormatError() As String
                    Get
                        Return GetStringByID(1209, False)
                    End Get
                End Property

                ''' <summary>
                ''' The not-found texts live under four separate IDs: CantFindFile 20, FileNotFound
                ''' 1212, IOErrorCantFindFileX 1278 and FileXNotFound 1526. Correcting the wording
                ''' of one leaves the other three as they were.
                ''' </summary>
                Public Shared ReadOnly Property FileNotFound() As String
                    Get
                        Return GetStringByID(1212, False)
                    End Get
                End Property

                ''' <summary>
                ''' FileXAlreadyExistsDelete (1252) and FileExtentionChangedContinueOrNot (1253) are
                ''' consecutive. No property here uses 1254, and the run resumes at 1255.
                ''' </summary>
                Public Shared ReadOnly Property FileXAlreadyExistsDelete() As String
                    Get
                        Return GetStringByID(1252, False)
                    End Get
                End Property

                Public Shared ReadOnly Property FileExtentionChangedContinueOrNot() As String
                    Get
                        Return GetStringByID(1253, False)
                    End Get
                End Property

                ''' <summary>
                ''' InvalidFilenamePleaseCorrectAndRetry (1255) and InvalidFilename (1453) are
                ''' separate stored entries. The longer text is not built from the shorter one in
                ''' code, so both need editing to stay consistent.
                ''' </summary>
                Public Shared ReadOnly Property InvalidFilenamePleaseCorrectAndRetry() As String
                    Get
                        Return GetStringByID(1255, False)
                    End Get
                End Property

                ''' <summary>
                ''' 1266 to 1268 directly follow Extensions.TektronixFiles (1265). The run then
                ''' stops: no property here uses 1269 to 1273, and 1274 starts the next run of
                ''' messages.
                ''' </summary>
                Public Shared ReadOnly Property FileFormatError() As String
                    Get
                        Return GetStringByID(1266, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ErrorFoundInLine() As String
                    Get
                        Return GetStringByID(1267, False)
                    End Get
                End Property

                Public Shared ReadOnly Property PleaseOpenAFileFirst() As String
                    Get
                        Return GetStringByID(1268, False)
                    End Get
                End Property

                ''' <summary>
                ''' 1274 to 1278 form one consecutive run in this class. No property here uses 1279,
                ''' and 1280 continues with FileChangedAskForReload.
                ''' </summary>
                Public Shared ReadOnly Property PathIsTooLongException() As String
                    Get
                        Return GetStringByID(1274, False)
                    End Get
                End Property

                Public Shared ReadOnly Property InternalIOExceptionOccured() As String
                    Get
                        Return GetStringByID(1275, False)
                    End Get
                End Property

                ''' <summary>
                ''' FolderXAlreadyExistsError (1276) and FileXAlreadyExistsDelete (1252) are
                ''' separate entries. The file and folder cases of an existing target do not share
                ''' wording.
                ''' </summary>
                Public Shared ReadOnly Property FolderXAlreadyExistsError() As String
                    Get
                        Return GetStringByID(1276, False)
                    End Get
                End Property

                Public Shared ReadOnly Property IOErrorCantFindFolderX() As String
                    Get
                        Return GetStringByID(1277, False)
                    End Get
                End Property

                Public Shared ReadOnly Property IOErrorCantFindFileX() As String
                    Get
                        Return GetStringByID(1278, False)
                    End Get
                End Property

                ''' <summary>
                ''' FileChangedAskForReload (1280) and AutoReloadWarning (1283) are two reload
                ''' texts. No property here uses 1281 or 1282 between them, and 1285 two numbers
                ''' later is Numbers.Checksum.Title.
                ''' </summary>
                Public Shared ReadOnly Property FileChangedAskForReload() As String
                    Get
                        Return GetStringByID(1280, False)
                    End Get
                End Property

                Public Shared ReadOnly Property AutoReloadWarning() As String
                    Get
                        Return GetStringByID(1283, False)
                    End Get
                End Property

                ''' <summary>
                ''' ChooseApplicationToOpenFile (1397) directly follows the two OpenWith entries
                ''' 1395 and 1396 but is declared in Files.Messages. Related texts are split across
                ''' classes even when their IDs are adjacent.
                ''' </summary>
                Public Shared ReadOnly Property ChooseApplicationToOpenFile() As String
                    Get
                        Return GetStringByID(1397, False)
                    End Get
                End Property

                Public Shared ReadOnly Property InvalidFilename() As String
                    Get
                        Return GetStringByID(1453, False)
                    End Get
                End Property

                ''' <summary>
                ''' DetailsAreSavedToFile reads 1493, and no other property in these classes uses an
                ''' ID within ten of it.
                ''' </summary>
                Public Shared ReadOnly Property DetailsAreSavedToFile() As String
                    Get
                        Return GetStringByID(1493, False)
                    End Get
                End Property

                Public Shared ReadOnly Property FileXNotFound() As String
                    Get
                        Return GetStringByID(1526, False)
                    End Get
                End Property

                ''' <summary>
                ''' 1676 to 1678 run consecutively. JedecLoadError is separate from the file-type
                ''' labels Extensions.JedecFiles (1545) and Extensions.JedecFile (1546), so renaming
                ''' the format in those labels leaves this error as it was.
                ''' </summary>
                Public Shared ReadOnly Property JedecLoadError() As String
                    Get
                        Return GetStringByID(1676, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ChecksumErrorDetected() As String
                    Get
                        Return GetStringByID(1677, False)
                    End Get
                End Property

                ''' <summary>
                ''' FailedToLoadProject (1678) ends its run. No property here uses 1679, and 1680
                ''' starts the digit-check messages in Numbers.Messages.
                ''' </summary>
                Public Shared ReadOnly Property FailedToLoadProject() As String
                    Get
                        Return GetStringByID(1678, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ErrorWhileOpeningFile() As String
                    Get
                        Return GetStringByID(1748, False)
                    End Get
                End Property

                ''' <summary>
                ''' FileLockedOrMissingWritePermissions (1766) directly follows Filter.AudioFiles
                ''' (1765). The permission text for folders, InsufficientFilePermissionsForFolder
                ''' (1879), is a separate entry.
                ''' </summary>
                Public Shared ReadOnly Property FileLockedOrMissingWritePermissions() As String
                    Get
                        Return GetStringByID(1766, False)
                    End Get
                End Property

                Public Shared ReadOnly Property InsufficientFilePermissionsForFolder() As String
                    Get
                        Return GetStringByID(1879, False)
                    End Get
                End Property

                ''' <summary>
                ''' UnableToSave_FileExceedsAddressRange (1930) is followed by two numbers that no
                ''' property here uses, and then Files.FileName (1933).
                ''' </summary>
                Public Shared ReadOnly Property UnableToSave_FileExceedsAddressRange() As String
                    Get
                        Return GetStringByID(1930, False)
                    End Get
                End Property
            End Class

            ''' <summary>
            ''' Singular and plural forms are separate entries with unrelated IDs. For example,
            ''' BinaryFiles is 61 and BinaryFile is 1205, and IntelHexFiles is 117 and IntelHexFile
            ''' is 1206. Editing the text of one form leaves the other as it was.
            ''' </summary>
            Public Class Extensions

                Public Shared ReadOnly Property AllFiles() As String
                    Get
                        Return GetStringByID(51, False)
                    End Get
                End Property

                Public Shared ReadOnly Property BinaryFiles() As String
                    Get
                        Return GetStringByID(61, False)
                    End Get
                End Property

                Public Shared ReadOnly Property IntelHexFiles() As String
                    Get
                        Return GetStringByID(117, False)
                    End Get
                End Property

                ''' <summary>
                ''' The Motorola S-record texts are spread over three IDs: this plural label at 129,
                ''' the singular MotorolaSRecordFile at 1207, and the load error
                ''' Files.Messages.MotorolaSRecordLoadError at 1180. Renaming the format means
                ''' touching all three.
                ''' </summary>
                Public Shared ReadOnly Property MotorolaSRecordFiles() As String
                    Get
                        Return GetStringByID(129, False)
                    End Get
                End Property

                ''' <summary>
                ''' 1205 to 1207 give the singular forms in the same order as the plurals at 61, 117
                ''' and 129. FileFormat (1208) follows directly.
                ''' </summary>
                Public Shared ReadOnly Property BinaryFile() As String
                    Get
                        Return GetStringByID(1205, False)
                    End Get
                End Property

                Public Shared ReadOnly Property IntelHexFile() As String
                    Get
                        Return GetStringByID(1206, False)
                    End Get
                End Property

                Public Shared ReadOnly Property MotorolaSRecordFile() As String
                    Get
                        Return GetStringByID(1207, False)
                    End Get
                End Property

                Public Shared ReadOnly Property FileFormat() As String
                    Get
                        Return GetStringByID(1208, False)
                    End Get
                End Property

                ''' <summary>
                ''' StraightHexFile (1260) comes before its plural at 1261, singular first. The
                ''' Jedec pair runs the other way, with JedecFiles (1545) before JedecFile (1546),
                ''' so the order of singular and plural can't be assumed from one pair.
                ''' </summary>
                Public Shared ReadOnly Property StraightHexFile() As String
                    Get
                        Return GetStringByID(1260, False)
                    End Get
                End Property

                Public Shared ReadOnly Property StraightHexFiles() As String
                    Get
                        Return GetStringByID(1261, False)
                    End Get
                End Property

                ''' <summary>
                ''' IDs 1262 to 1265 don't pair singular with plural in order: ExtendedFiles 1262,
                ''' File 1263, ExtendedFile 1264, Files 1265. Match properties by name, not by
                ''' neighbouring numbers.
                ''' </summary>
                Public Shared ReadOnly Property TektronixExtendedFiles() As String
                    Get
                        Return GetStringByID(1262, False)
                    End Get
                End Property

                Public Shared ReadOnly Property TektronixFile() As String
                    Get
                        Return GetStringByID(1263, False)
                    End Get
                End Property

                Public Shared ReadOnly Property TektronixExtendedFile() As String
                    Get
                        Return GetStringByID(1264, False)
                    End Get
                End Property

                Public Shared ReadOnly Property TektronixFiles() As String
                    Get
                        Return GetStringByID(1265, False)
                    End Get
                End Property

                ''' <summary>
                ''' Extention (1393) sits two below Files.OpenWith (1395), and no property here uses
                ''' 1394.
                ''' </summary>
                Public Shared ReadOnly Property Extention() As String
                    Get
                        Return GetStringByID(1393, False)
                    End Get
                End Property

                Public Shared ReadOnly Property JedecFiles() As String
                    Get
                        Return GetStringByID(1545, False)
                    End Get
                End Property

                Public Shared ReadOnly Property JedecFile() As String
                    Get
                        Return GetStringByID(1546, False)
                    End Get
                End Property

                ''' <summary>
                ''' ASCIISpaceFile (1770) precedes ASCIISpaceFiles (1771). No property here uses
                ''' 1767 to 1769 between Files.Messages.FileLockedOrMissingWritePermissions (1766)
                ''' and this pair.
                ''' </summary>
                Public Shared ReadOnly Property ASCIISpaceFile() As String
                    Get
                        Return GetStringByID(1770, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ASCIISpaceFiles() As String
                    Get
                        Return GetStringByID(1771, False)
                    End Get
                End Property

                ''' <summary>
                ''' ASCIIHexFile (1934) is followed by its counterpart ASCIIHexDateien (1935). That
                ''' name does not end in Files like the other counterparts in this class, so a
                ''' search for ASCIIHexFiles finds no property.
                ''' </summary>
                Public Shared ReadOnly Property ASCIIHexFile() As String
                    Get
                        Return GetStringByID(1934, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ASCIIHexDateien() As String
                    Get
                        Return GetStringByID(1935, False)
                    End Get
                End Property
            End Class

            ''' <summary>
            ''' AllFilesFilter here is entry 1108, a different entry from Extensions.AllFiles at 51.
            ''' A change to either text does not carry over to the other.
            ''' </summary>
            Public Class Filter

                ''' <summary>
                ''' MicrocontrollerFiles (558), ProgstudioProjectFiles (564) and
                ''' ProgstudioSystemFiles (568) are spaced apart, not consecutive. None of the
                ''' numbers in the gaps belongs to any property here.
                ''' </summary>
                Public Shared ReadOnly Property MicrocontrollerFiles() As String
                    Get
                        Return GetStringByID(558, False)
                    End Get
                End Property

                ''' <summary>
                ''' ProgstudioProjectFiles (564) and ProgstudioSystemFiles (568) are separate from
                ''' AllProgstudioFiles (1099). Changing one filter text leaves the combined entry as
                ''' it was.
                ''' </summary>
                Public Shared ReadOnly Property ProgstudioProjectFiles() As String
                    Get
                        Return GetStringByID(564, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ProgstudioSystemFiles() As String
                    Get
                        Return GetStringByID(568, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DockingLayoutFiles() As String
                    Get
                        Return GetStringByID(1075, False)
                    End Get
                End Property

                Public Shared ReadOnly Property AllProgstudioFiles() As String
                    Get
                        Return GetStringByID(1099, False)
                    End Get
                End Property

                Public Shared ReadOnly Property AllFilesFilter() As String
                    Get
                        Return GetStringByID(1108, False)
                    End Get
                End Property

                ''' <summary>
                ''' 1108 to 1111 run consecutively. No property here uses 1112, and 1113 is
                ''' Files.SaveModifications, so this run cannot grow by more than one ID.
                ''' </summary>
                Public Shared ReadOnly Property HexeditorFiles() As String
                    Get
                        Return GetStringByID(1109, False)
                    End Get
                End Property

                Public Shared ReadOnly Property RichtextEditor() As String
                    Get
                        Return GetStringByID(1110, False)
                    End Get
                End Property

                Public Shared ReadOnly Property SourceEditor() As String
                    Get
                        Return GetStringByID(1111, False)
                    End Get
                End Property

                ''' <summary>
                ''' PdfFileFilter (1431) and TextFileFilter (1758) stand far from the run 1108 to
                ''' 1111 and from each other.
                ''' </summary>
                Public Shared ReadOnly Property PdfFileFilter() As String
                    Get
                        Return GetStringByID(1431, False)
                    End Get
                End Property

                Public Shared ReadOnly Property TextFileFilter() As String
                    Get
                        Return GetStringByID(1758, False)
                    End Get
                End Property

                Public Shared ReadOnly Property AudioFiles() As String
                    Get
                        Return GetStringByID(1765, False)
                    End Get
                End Property
            End Class

            Public Class Associations

                ''' <summary>
                ''' IDs 1289 to 1293 run on directly from the mirror-buffer texts in Programmer, and
                ''' RestoreFileAssociations jumps to 1300. The numbers in between, 1298 and 1299,
                ''' belong to the working-directory properties in Files.
                ''' </summary>
                Public Shared ReadOnly Property AssociateFilesWithApplication() As String
                    Get
                        Return GetStringByID(1289, False)
                    End Get
                End Property

                Public Shared ReadOnly Property UseIconFile() As String
                    Get
                        Return GetStringByID(1290, False)
                    End Get
                End Property

                Public Shared ReadOnly Property FileAssociations() As String
                    Get
                        Return GetStringByID(1291, False)
                    End Get
                End Property

                ''' <summary>
                ''' FileAssociationsChangesRequireReboot (1292) and NoUserRightToChangeRegistry
                ''' (1293) are separate notices.
                ''' </summary>
                Public Shared ReadOnly Property FileAssociationsChangesRequireReboot() As String
                    Get
                        Return GetStringByID(1292, False)
                    End Get
                End Property

                Public Shared ReadOnly Property NoUserRightToChangeRegistry() As String
                    Get
                        Return GetStringByID(1293, False)
                    End Get
                End Property

                ''' <summary>
                ''' RestoreFileAssociations (1300) is independent of FileAssociations (1291). No
                ''' property here uses 1301 to 1306 before Files.DateModified (1307).
                ''' </summary>
                Public Shared ReadOnly Property RestoreFileAssociations() As String
                    Get
                        Return GetStringByID(1300, False)
                    End Get
                End Property
            End Class

            Public Class Encodings

                ''' <summary>
                ''' The three display-base toggles are 750 to 752. Their order, binary, decimal,
                ''' hexadecimal, differs from the order of the Base properties above.
                ''' </summary>
                Public Shared ReadOnly Property TextByteEnding() As String
                    Get
                        Return GetStringByID(1688, False)
                    End Get
                End Property

                ''' <summary>
                ''' TextWordEncoding (1689) closes the consecutive run 1680 to 1689. That run spans
                ''' Numbers.Messages (1680 to 1685), Numbers.Base (1686, 1687) and this class (1688,
                ''' 1689).
                ''' </summary>
                Public Shared ReadOnly Property TextWordEncoding() As String
                    Get
                        Return GetStringByID(1689, False)
                    End Get
                End Property
            End Class
        End Class

        Public Class Numbers

            ''' <summary>
            ''' ModifyValue (547) is the only getter declared directly in Numbers rather than in one
            ''' of its nested classes, so callers reach it as Numbers.ModifyValue with no group
            ''' name.
            ''' </summary>
            Public Shared ReadOnly Property ModifyValue() As String
                Get
                    Return GetStringByID(547, False)
                End Get
            End Property

            Public Class Format

                ''' <summary>
                ''' Ascii (53), TextAscii (206) and Ansi (457) are separate entries. A character-set
                ''' label shown in two places can differ unless all relevant IDs are edited.
                ''' </summary>
                Public Shared ReadOnly Property Ascii() As String
                    Get
                        Return GetStringByID(53, False)
                    End Get
                End Property

                ''' <summary>
                ''' BinaryBin (60) and Base.BinaryNumber (1686) are two independent binary labels.
                ''' The very next ID, 61, is Extensions.BinaryFiles in another class.
                ''' </summary>
                Public Shared ReadOnly Property BinaryBin() As String
                    Get
                        Return GetStringByID(60, False)
                    End Get
                End Property

                ''' <summary>
                ''' Hexcode (110) directly follows Base.HexadecimalNumberPlusAbbreviation (109), yet
                ''' the two are separate entries in different classes.
                ''' </summary>
                Public Shared ReadOnly Property Hexcode() As String
                    Get
                        Return GetStringByID(110, False)
                    End Get
                End Property

                ''' <summary>
                ''' NumberFormat (144) directly follows Base.NumberBase (143). The two headings sit
                ''' in sibling classes under consecutive IDs.
                ''' </summary>
                Public Shared ReadOnly Property NumberFormat() As String
                    Get
                        Return GetStringByID(144, False)
                    End Get
                End Property

                Public Shared ReadOnly Property TextAscii() As String
                    Get
                        Return GetStringByID(206, False)
                    End Get
                End Property

                ''' <summary>
                ''' The 1-, 2-, 4- and 8-byte texts are 222 to 225 in that order, but the 3-byte
                ''' text is 1843. A byte width therefore can't be turned into an ID by offset. For
                ''' example, 222 + 2 gives 224, the 4-byte entry, not the 3-byte one. Choosing among
                ''' these texts by width needs an explicit mapping to the properties.
                ''' </summary>
                Public Shared ReadOnly Property WordLength1Byte() As String
                    Get
                        Return GetStringByID(222, False)
                    End Get
                End Property

                Public Shared ReadOnly Property WordLength2Byte() As String
                    Get
                        Return GetStringByID(223, False)
                    End Get
                End Property

                Public Shared ReadOnly Property WordLength4Byte() As String
                    Get
                        Return GetStringByID(224, False)
                    End Get
                End Property

                Public Shared ReadOnly Property WordLength8Byte() As String
                    Get
                        Return GetStringByID(225, False)
                    End Get
                End Property

                Public Shared ReadOnly Property Ansi() As String
                    Get
                        Return GetStringByID(457, False)
                    End Get
                End Property

                Public Shared ReadOnly Property Bars() As String
                    Get
                        Return GetStringByID(1184, False)
                    End Get
                End Property

                ''' <summary>
                ''' WordLength (1320) is the heading, separate from the per-width texts at 222 to
                ''' 225 and 1843. Editing the heading changes none of the width labels.
                ''' </summary>
                Public Shared ReadOnly Property WordLength() As String
                    Get
                        Return GetStringByID(1320, False)
                    End Get
                End Property

                ''' <summary>
                ''' This ID sits apart from the 222 to 225 run used by the other word lengths, so
                ''' code that loops over that range never reaches it.
                ''' </summary>
                Public Shared ReadOnly Property WordLength3Byte() As String
                    Get
                        Return GetStringByID(1843, False)
                    End Get
                End Property
            End Class

            ''' <summary>
            ''' Only part of this group is consecutive. ChkSumFile through ChkSumVerifySourceChip
            ''' are 239 to 242, and CRC32 through CalculatingChecksum are 1822 to 1826. Sum is 291
            ''' and Sum32 is 1936, so no single range covers every checksum text.
            ''' </summary>
            Public Class Checksum

                ''' <summary>
                ''' CalculateChecksum (69) and CalculatingChecksum (1826) are separate entries
                ''' despite the similar names. Each is read by its own ID and edited on its own.
                ''' </summary>
                Public Shared ReadOnly Property CalculateChecksum() As String
                    Get
                        Return GetStringByID(69, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ChkSumFile() As String
                    Get
                        Return GetStringByID(239, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ChkSumReadChip() As String
                    Get
                        Return GetStringByID(240, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ChkSumVerifyDestinationChip() As String
                    Get
                        Return GetStringByID(241, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ChkSumVerifySourceChip() As String
                    Get
                        Return GetStringByID(242, False)
                    End Get
                End Property

                Public Shared ReadOnly Property Sum() As String
                    Get
                        Return GetStringByID(291, False)
                    End Get
                End Property

                ''' <summary>
                ''' Title reads 1285, between Files.Messages.AutoReloadWarning (1283) and
                ''' Programmer.MirrorBufferDataOnHigherChipAddressLines (1287). No property here
                ''' uses 1284 or 1286.
                ''' </summary>
                Public Shared ReadOnly Property Title() As String
                    Get
                        Return GetStringByID(1285, False)
                    End Get
                End Property

                Public Shared ReadOnly Property CRC32() As String
                    Get
                        Return GetStringByID(1822, False)
                    End Get
                End Property

                Public Shared ReadOnly Property MD5() As String
                    Get
                        Return GetStringByID(1823, False)
                    End Get
                End Property

                Public Shared ReadOnly Property SHA1() As String
                    Get
                        Return GetStringByID(1824, False)
                    End Get
                End Property

                Public Shared ReadOnly Property EPT1CRC16() As String
                    Get
                        Return GetStringByID(1825, False)
                    End Get
                End Property

                Public Shared ReadOnly Property CalculatingChecksum() As String
                    Get
                        Return GetStringByID(1826, False)
                    End Get
                End Property

                Public Shared ReadOnly Property Sum32() As String
                    Get
                        Return GetStringByID(1936, False)
                    End Get
                End Property
            End Class

            ''' <summary>
            ''' This is a separate type from Files.Messages, and its properties can't be reached
            ''' through that name. Reference it as Numbers.Messages wherever both may be in scope.
            ''' </summary>
            Public Class Messages

                ''' <summary>
                ''' HexNumberIsInvalid (33) and DecNumberIsInvalid (1762) are far apart. No octal or
                ''' binary is-invalid counterpart exists among these properties.
                ''' </summary>
                Public Shared ReadOnly Property HexNumberIsInvalid() As String
                    Get
                        Return GetStringByID(33, False)
                    End Get
                End Property

                ''' <summary>
                ''' This entry (294) is unrelated to NumberIsToHigh (1761). The two range messages
                ''' are maintained separately.
                ''' </summary>
                Public Shared ReadOnly Property ValueCannotBeHigherThanFF() As String
                    Get
                        Return GetStringByID(294, False)
                    End Get
                End Property

                ''' <summary>
                ''' 1680 to 1683 run decimal, octal, binary, hexadecimal, an order unlike the
                ''' toggles at 750 to 752. Choosing among them by base needs an explicit mapping:
                ''' 1680 + 3 gives 1683, the hexadecimal text, not the binary one.
                ''' </summary>
                Public Shared ReadOnly Property UseOnlyDecimalLetters() As String
                    Get
                        Return GetStringByID(1680, False)
                    End Get
                End Property

                Public Shared ReadOnly Property UseOnlyOctalNumbers() As String
                    Get
                        Return GetStringByID(1681, False)
                    End Get
                End Property

                Public Shared ReadOnly Property UseOnlyBinary() As String
                    Get
                        Return GetStringByID(1682, False)
                    End Get
                End Property

                Public Shared ReadOnly Property UseOnlyHexNumbers() As String
                    Get
                        Return GetStringByID(1683, False)
                    End Get
                End Property

                ''' <summary>
                ''' SetToMaximumValue (1684) and SetToMinimumValue (1685) sit inside the run 1680 to
                ''' 1685 shared with the digit-check messages. The next number, 1686, is
                ''' Base.BinaryNumber.
                ''' </summary>
                Public Shared ReadOnly Property SetToMaximumValue() As String
                    Get
                        Return GetStringByID(1684, False)
                    End Get
                End Property

                Public Shared ReadOnly Property SetToMinimumValue() As String
                    Get
                        Return GetStringByID(1685, False)
                    End Get
                End Property

                ''' <summary>
                ''' 1761 to 1763 are consecutive. No property here uses 1760 or 1764, and 1765 is
                ''' Filter.AudioFiles.
                ''' </summary>
                Public Shared ReadOnly Property NumberIsToHigh() As String
                    Get
                        Return GetStringByID(1761, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DecNumberIsInvalid() As String
                    Get
                        Return GetStringByID(1762, False)
                    End Get
                End Property

                Public Shared ReadOnly Property AreaNumberIsInvalid() As String
                    Get
                        Return GetStringByID(1763, False)
                    End Get
                End Property
            End Class

            Public Class Endian

                Public Shared ReadOnly Property BigEndianMotorola() As String
                    Get
                        Return GetStringByID(59, False)
                    End Get
                End Property

                ''' <summary>
                ''' ByteOrderAt16BitChips (66), ByteOrderLsbMsb (67) and ByteOrderMsbLsb (68) are
                ''' consecutive. 69 continues in Numbers.Checksum with CalculateChecksum, so the run
                ''' can't grow upward in this class.
                ''' </summary>
                Public Shared ReadOnly Property ByteOrderAt16BitChips() As String
                    Get
                        Return GetStringByID(66, False)
                    End Get
                End Property

                ''' <summary>
                ''' LsbMsb is 67 and MsbLsb is 68. Swapping the two numbers swaps the returned
                ''' labels while callers keep reading the same property names.
                ''' </summary>
                Public Shared ReadOnly Property ByteOrderLsbMsb() As String
                    Get
                        Return GetStringByID(67, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ByteOrderMsbLsb() As String
                    Get
                        Return GetStringByID(68, False)
                    End Get
                End Property

                ''' <summary>
                ''' ByteOrder (97) is a separate heading from ByteOrderAt16BitChips (66). Retitling
                ''' one does not retitle the other.
                ''' </summary>
                Public Shared ReadOnly Property ByteOrder() As String
                    Get
                        Return GetStringByID(97, False)
                    End Get
                End Property

                ''' <summary>
                ''' This label and BigEndianMotorola (59) are entries separate from the
                ''' ByteOrderLsbMsb and ByteOrderMsbLsb pair. Relabelling the byte order in one
                ''' place leaves the other pair as it was.
                ''' </summary>
                Public Shared ReadOnly Property LittleEndianIntel() As String
                    Get
                        Return GetStringByID(120, False)
                    End Get
                End Property
            End Class

            ''' <summary>
            ''' The square brackets only escape the identifier. The class is named Base, and its
            ''' getters are read through Numbers.Base like any other nested class.
            ''' </summary>
            Public Class [Base]

                ''' <summary>
                ''' Full names, the PlusAbbreviation forms and the bare abbreviations are not
                ''' adjacent. Decimal is 91 and 92 with its abbreviation at 246, and hexadecimal is
                ''' 108 and 109 with its abbreviation at 255. Binary at 1686 and octal at 1687 have
                ''' only a full-name property in this class, with no abbreviation or
                ''' PlusAbbreviation counterpart.
                ''' </summary>
                Public Shared ReadOnly Property DecimalNumber() As String
                    Get
                        Return GetStringByID(91, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DecimalNumberPlusAbbreviation() As String
                    Get
                        Return GetStringByID(92, False)
                    End Get
                End Property

                Public Shared ReadOnly Property HexadecimalNumber() As String
                    Get
                        Return GetStringByID(108, False)
                    End Get
                End Property

                Public Shared ReadOnly Property HexadecimalNumberPlusAbbreviation() As String
                    Get
                        Return GetStringByID(109, False)
                    End Get
                End Property

                Public Shared ReadOnly Property NumberBase() As String
                    Get
                        Return GetStringByID(143, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DecimalNumberAbbreviation() As String
                    Get
                        Return GetStringByID(246, False)
                    End Get
                End Property

                Public Shared ReadOnly Property HexadecimalNumberAbbreviation() As String
                    Get
                        Return GetStringByID(255, False)
                    End Get
                End Property

                ''' <summary>
                ''' No octal toggle is among 750 to 752, though OctalNumber (1687) exists. No
                ''' property here uses 753, so that number is open but has to be checked against
                ''' every class before use.
                ''' </summary>
                Public Shared ReadOnly Property DisplayBinNumbers() As String
                    Get
                        Return GetStringByID(750, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DisplayDecNumbers() As String
                    Get
                        Return GetStringByID(751, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DisplayHexNumbers() As String
                    Get
                        Return GetStringByID(752, False)
                    End Get
                End Property

                Public Shared ReadOnly Property BinaryNumber() As String
                    Get
                        ' This lives in Numbers.Base, while the adjacent 1688 and 1689 belong to
                        ' Files.Encodings. Numbers close together here do not mean the same class.
                        Return GetStringByID(1686, False)
                    End Get
                End Property

                ''' <summary>
                ''' OctalNumber (1687) and Numbers.Messages.UseOnlyOctalNumbers (1681) are
                ''' independent entries six IDs apart.
                ''' </summary>
                Public Shared ReadOnly Property OctalNumber() As String
                    Get
                        Return GetStringByID(1687, False)
                    End Get
                End Property
            End Class

            Public Class Common

                ''' <summary>
                ''' CreateRandomValues (86) is the only getter in Common. It lies between
                ''' Programmer.ConnectedProgrammers (83) and Base.DecimalNumber (91), and no
                ''' property here uses 84, 85 or 87 to 90.
                ''' </summary>
                Public Shared ReadOnly Property CreateRandomValues() As String
                    Get
                        Return GetStringByID(86, False)
                    End Get
                End Property
            End Class
        End Class

        Partial Public Class Programmer

            Public Shared ReadOnly Property BlinkProgrammer() As String
                Get
                    Return GetStringByID(62, False)
                End Get
            End Property

            ''' <summary>
            ''' ConnectedProgrammers (83) and ConnectedProgrammerCountDifference (1376) are separate
            ''' entries. The count-mismatch text is not built from this label in code.
            ''' </summary>
            Public Shared ReadOnly Property ConnectedProgrammers() As String
                Get
                    Return GetStringByID(83, False)
                End Get
            End Property

            Public Shared ReadOnly Property RefreshProgrammerList() As String
                Get
                    Return GetStringByID(171, False)
                End Get
            End Property

            ''' <summary>
            ''' NoBridalioProgrammerDetected (267) and PleaseChooseAConnectedProgrammer (269)
            ''' surround 268, which no property here uses.
            ''' </summary>
            Public Shared ReadOnly Property NoBridalioProgrammerDetected() As String
                Get
                    Return GetStringByID(267, False)
                End Get
            End Property

            Public Shared ReadOnly Property PleaseChooseAConnectedProgrammer() As String
                Get
                    Return GetStringByID(269, False)
                End Get
            End Property

            ''' <summary>
            ''' ProgrammerDoesntSupportChip (279) and ProgrammerIsBusy (280) are consecutive. They
            ''' end just before Files.SaveProjectChanges (282), with 281 used by no property here.
            ''' </summary>
            Public Shared ReadOnly Property ProgrammerDoesntSupportChip() As String
                Get
                    Return GetStringByID(279, False)
                End Get
            End Property

            Public Shared ReadOnly Property ProgrammerIsBusy() As String
                Get
                    Return GetStringByID(280, False)
                End Get
            End Property

            ''' <summary>
            ''' SelectProgrammerProduction (287) is a third production text beside
            ''' ProgrammerUsedInProduction (336) and ProgrammerNotUsedInProduction (1190). All three
            ''' IDs are unrelated, so aligning the wording means editing each.
            ''' </summary>
            Public Shared ReadOnly Property SelectProgrammerProduction() As String
                Get
                    Return GetStringByID(287, False)
                End Get
            End Property

            ''' <summary>
            ''' BlinkProgrammerLED (307) is a separate entry from BlinkProgrammer (62), so each can
            ''' return its own wording.
            ''' </summary>
            Public Shared ReadOnly Property BlinkProgrammerLED() As String
                Get
                    Return GetStringByID(307, False)
                End Get
            End Property

            ''' <summary>
            ''' ProgrammerWindowHeader (329) falls between Firmware.FirmwareVersionUpdate (326) and
            ''' Files.LoadAdditionally (331). No property here uses 327, 328 or 330.
            ''' </summary>
            Public Shared ReadOnly Property ProgrammerWindowHeader() As String
                Get
                    Return GetStringByID(329, False)
                End Get
            End Property

            ''' <summary>
            ''' PleaseChooseProgrammerModel (335) and PleaseChooseAConnectedProgrammer (269) are
            ''' separate prompts. Each reads its own ID.
            ''' </summary>
            Public Shared ReadOnly Property PleaseChooseProgrammerModel() As String
                Get
                    Return GetStringByID(335, False)
                End Get
            End Property

            Public Shared ReadOnly Property ProgrammerUsedInProduction() As String
                Get
                    Return GetStringByID(336, False)
                End Get
            End Property

            ''' <summary>
            ''' ChipOrProgrammerNoResponseError (347), TimeOutError (430) and NoAcknowledgeError
            ''' (1888) are three separate entries. A caller that reports a failed transfer picks
            ''' among them, and editing one doesn't change the others.
            ''' </summary>
            Public Shared ReadOnly Property ChipOrProgrammerNoResponseError() As String
                Get
                    Return GetStringByID(347, False)
                End Get
            End Property

            ''' <summary>
            ''' DeviceNotIdentified (352) stands alone between ChipOrProgrammerNoResponseError (347)
            ''' and Files.DirectoryDoesntExistsCreate (359).
            ''' </summary>
            Public Shared ReadOnly Property DeviceNotIdentified() As String
                Get
                    Return GetStringByID(352, False)
                End Get
            End Property

            ''' <summary>
            ''' ProgrammerDisconnected (404) and ProgrammerReplug (420) are two separate entries,
            ''' with no property here using the numbers between them.
            ''' </summary>
            Public Shared ReadOnly Property ProgrammerDisconnected() As String
                Get
                    Return GetStringByID(404, False)
                End Get
            End Property

            Public Shared ReadOnly Property ProgrammerReplug() As String
                Get
                    Return GetStringByID(420, False)
                End Get
            End Property

            Public Shared ReadOnly Property TimeOutError() As String
                Get
                    Return GetStringByID(430, False)
                End Get
            End Property

            Public Shared ReadOnly Property UcpDoesntSupportThisFunction() As String
                Get
                    Return GetStringByID(431, False)
                End Get
            End Property

            ''' <summary>
            ''' The four USB communication errors are the consecutive IDs 432 to 435. TimeOutError
            ''' (430) and UcpDoesntSupportThisFunction (431) sit directly before them.
            ''' </summary>
            Public Shared ReadOnly Property UsbCommErrorGetFailed() As String
                Get
                    Return GetStringByID(432, False)
                End Get
            End Property

            Public Shared ReadOnly Property UsbCommErrorSendBytes() As String
                Get
                    Return GetStringByID(433, False)
                End Get
            End Property

            Public Shared ReadOnly Property UsbCommErrorSendFailed() As String
                Get
                    Return GetStringByID(434, False)
                End Get
            End Property

            Public Shared ReadOnly Property UsbCommErrorUnexpectedAnswer() As String
                Get
                    Return GetStringByID(435, False)
                End Get
            End Property

            ''' <summary>
            ''' ProgrammerNotUsedInProduction (1190) and ProgrammerUsedInProduction (336) are
            ''' unrelated entries. Changing the meaning of one text needs a matching check of the
            ''' other.
            ''' </summary>
            Public Shared ReadOnly Property ProgrammerNotUsedInProduction() As String
                Get
                    Return GetStringByID(1190, False)
                End Get
            End Property

            ''' <summary>
            ''' This property and its Description companion use 1287 and 1288. The next number,
            ''' 1289, already belongs to Files.Associations.AssociateFilesWithApplication, so a
            ''' third related text can't simply take the following ID.
            ''' </summary>
            Public Shared ReadOnly Property MirrorBufferDataOnHigherChipAddressLines() As String
                Get
                    Return GetStringByID(1287, False)
                End Get
            End Property

            Public Shared ReadOnly Property MirrorBufferDataOnHigherChipAddressLinesDescription() As String
                Get
                    Return GetStringByID(1288, False)
                End Get
            End Property

            Public Shared ReadOnly Property ConnectedProgrammerCountDifference() As String
                Get
                    Return GetStringByID(1376, False)
                End Get
            End Property

            ''' <summary>
            ''' DisconnectDeviceAfterError (1842) sits next to Format.WordLength3Byte (1843), so
            ''' this part of the range is shared with Numbers.
            ''' </summary>
            Public Shared ReadOnly Property DisconnectDeviceAfterError() As String
                Get
                    Return GetStringByID(1842, False)
                End Get
            End Property

            Public Shared ReadOnly Property NoAcknowledgeError() As String
                Get
                    Return GetStringByID(1888, False)
                End Get
            End Property

            ''' <summary>
            ''' DriverInstallationHints (1901) is followed by Files.ShowAllFiles (1902), so a
            ''' further programmer text can't take the next number.
            ''' </summary>
            Public Shared ReadOnly Property DriverInstallationHints() As String
                Get
                    Return GetStringByID(1901, False)
                End Get
            End Property

            Partial Public Class Firmware

                ''' <summary>
                ''' OpenFirmwareUpdateTool (151) lies far from the update run 320 to 326. A scan of
                ''' that run misses this entry, just as it misses 254, 361 and 362.
                ''' </summary>
                Public Shared ReadOnly Property OpenFirmwareUpdateTool() As String
                    Get
                        Return GetStringByID(151, False)
                    End Get
                End Property

                ''' <summary>
                ''' FirmwareVersion (254) is separate from FirmwareVersionDevice (325) and
                ''' FirmwareVersionUpdate (326). Editing one label doesn't change the others.
                ''' </summary>
                Public Shared ReadOnly Property FirmwareVersion() As String
                    Get
                        Return GetStringByID(254, False)
                    End Get
                End Property

                ''' <summary>
                ''' The firmware update texts form the run 320 to 326. Entry 318 just before it is
                ''' Files.File, so the run can't grow downward without colliding.
                ''' </summary>
                Public Shared ReadOnly Property FirmwareImportantNotes() As String
                    Get
                        Return GetStringByID(320, False)
                    End Get
                End Property

                Public Shared ReadOnly Property FirmwareUpdateHeader() As String
                    Get
                        Return GetStringByID(321, False)
                    End Get
                End Property

                Public Shared ReadOnly Property FirmwareUpdateIAgree() As String
                    Get
                        Return GetStringByID(322, False)
                    End Get
                End Property

                Public Shared ReadOnly Property FirmwareUpdateNotes() As String
                    Get
                        Return GetStringByID(323, False)
                    End Get
                End Property

                Public Shared ReadOnly Property FirmwareUpdateStart() As String
                    Get
                        Return GetStringByID(324, False)
                    End Get
                End Property

                Public Shared ReadOnly Property FirmwareVersionDevice() As String
                    Get
                        Return GetStringByID(325, False)
                    End Get
                End Property

                ''' <summary>
                ''' FirmwareVersionUpdate (326) closes the update run. No property here uses 327 or
                ''' 328, so the run can grow by two IDs before reaching
                ''' Programmer.ProgrammerWindowHeader (329).
                ''' </summary>
                Public Shared ReadOnly Property FirmwareVersionUpdate() As String
                    Get
                        Return GetStringByID(326, False)
                    End Get
                End Property

                ''' <summary>
                ''' FirmwareAgreeToConditions (361) and FirmwareUpdateIAgree (322) are independent
                ''' entries. Aligning their wording needs both changed.
                ''' </summary>
                Public Shared ReadOnly Property FirmwareAgreeToConditions() As String
                    Get
                        Return GetStringByID(361, False)
                    End Get
                End Property

                ''' <summary>
                ''' FirmwareNewerThanSoftware (362) is directly after FirmwareAgreeToConditions but
                ''' apart from the 320 to 326 block, so a scan of that block misses it.
                ''' </summary>
                Public Shared ReadOnly Property FirmwareNewerThanSoftware() As String
                    Get
                        Return GetStringByID(362, False)
                    End Get
                End Property
            End Class
        End Class

    End Class

End Class
End Namespace
