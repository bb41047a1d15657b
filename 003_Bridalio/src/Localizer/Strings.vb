' Exposes the program's user-facing text as a tree of nested classes under StringProvider.Strings,
' where each Shared ReadOnly property maps one fixed numeric ID to the string returned by
' StringProvider.GetStringByID. Callers reach a string through its qualified path, for example
' StringProvider.Strings.HexEditor.Tuning.EngineMaps, and never create an instance. Nothing is
' stored in these classes: every read of a property calls the lookup again with the property's ID
' and False as the second argument, so the result is whatever the provider returns at that moment.
' The nesting groups strings by feature area, but the IDs do not follow that grouping, and
' neighbouring classes draw on interleaved number ranges.
Namespace Localizer
Partial Public Class StringProvider
    Partial Public Class Strings
        Partial Public Class Programmer
            Partial Public Class Firmware
                ''' <summary>
                ''' The first six firmware properties use IDs 363 through 368 in the order they are
                ''' declared, and the rescue entry at the end jumps to 1839. Like every getter in
                ''' this file, this one has no setter and no backing field, so the text can only
                ''' change through what the lookup returns.
                ''' </summary>
                Public Shared ReadOnly Property FirmwareNotSufficentStartUpdateTool() As String
                    Get
                        ' The literal 363 is the only link between this property and its text.
                        ' Editing it silently redirects every caller to a different entry, because
                        ' the compiler sees only a number.
                        Return StringProvider.GetStringByID(363, False)
                    End Get
                End Property
                ''' <summary>
                ''' Reads ID 364. FirmwareProgrammerVersion and FirmwareUpdateVersion (367) are
                ''' separate entries, so changing the wording of one leaves the other as it was.
                ''' </summary>
                Public Shared ReadOnly Property FirmwareProgrammerVersion() As String
                    Get
                        Return StringProvider.GetStringByID(364, False)
                    End Get
                End Property
                ''' <summary>
                ''' FirmwareUpdateFail (365) and FirmwareUpdateOK (366) have adjacent IDs. Nothing
                ''' here ties either string to an actual update result, so the caller alone decides
                ''' which of the two is shown.
                ''' </summary>
                Public Shared ReadOnly Property FirmwareUpdateFail() As String
                    Get
                        Return StringProvider.GetStringByID(365, False)
                    End Get
                End Property
                Public Shared ReadOnly Property FirmwareUpdateOK() As String
                    Get
                        Return StringProvider.GetStringByID(366, False)
                    End Get
                End Property
                ''' <summary>
                ''' Reads ID 367, which sits between the success message (366) and FirmwareUpToDate
                ''' (368).
                ''' </summary>
                Public Shared ReadOnly Property FirmwareUpdateVersion() As String
                    Get
                        Return StringProvider.GetStringByID(367, False)
                    End Get
                End Property
                ''' <summary>
                ''' ID 368 is the last entry of the consecutive firmware block 363–368.
                ''' </summary>
                Public Shared ReadOnly Property FirmwareUpToDate() As String
                    Get
                        Return StringProvider.GetStringByID(368, False)
                    End Get
                End Property
                ''' <summary>
                ''' ID 1839 lies far from its siblings, because this class groups strings by topic
                ''' rather than by ID range. Looking near 363 in the string table will not find this
                ''' entry.
                ''' </summary>
                Public Shared ReadOnly Property FirmwareRescueVersionNeeded() As String
                    Get
                        Return StringProvider.GetStringByID(1839, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' TestAndCalibration is a plain nested class that sits beside Firmware inside
            ''' Programmer. Its getters use the consecutive IDs 1487–1492 and then 1497.
            ''' </summary>
            Public Class TestAndCalibration
                ''' <summary>
                ''' TestNotes (1487) and TestHeader (1488) are separate lookups, so each can be
                ''' reworded on its own.
                ''' </summary>
                Public Shared ReadOnly Property TestNotes() As String
                    Get
                        Return StringProvider.GetStringByID(1487, False)
                    End Get
                End Property
                Public Shared ReadOnly Property TestHeader() As String
                    Get
                        Return StringProvider.GetStringByID(1488, False)
                    End Get
                End Property
                ''' <summary>
                ''' Reads ID 1489. The getter adds nothing beyond that ID, and the name is used as
                ''' it stands.
                ''' </summary>
                Public Shared ReadOnly Property TestOnlyWithBX48() As String
                    Get
                        Return StringProvider.GetStringByID(1489, False)
                    End Get
                End Property
                ''' <summary>
                ''' TestSuccessfully (1490) and TestFailed (1491) are a pair of adjacent IDs. Which
                ''' one appears depends only on the property the caller reads.
                ''' </summary>
                Public Shared ReadOnly Property TestSuccessfully() As String
                    Get
                        Return StringProvider.GetStringByID(1490, False)
                    End Get
                End Property
                Public Shared ReadOnly Property TestFailed() As String
                    Get
                        Return StringProvider.GetStringByID(1491, False)
                    End Get
                End Property
                ''' <summary>
                ''' ID 1492 is the last of the consecutive test block that starts at 1487.
                ''' </summary>
                Public Shared ReadOnly Property TestNewerFirmwareVersionRequired() As String
                    Get
                        Return StringProvider.GetStringByID(1492, False)
                    End Get
                End Property
                ''' <summary>
                ''' ID 1497 skips 1493 to 1496, and none of those numbers is read anywhere in this
                ''' class.
                ''' </summary>
                Public Shared ReadOnly Property OpenCalibrationTool() As String
                    Get
                        Return StringProvider.GetStringByID(1497, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' Features holds three entries, IDs 1697, 1699 and 1700. ID 1698 is not read here.
            ''' </summary>
            Public Class Features
                Public Shared ReadOnly Property SecurityFeatures() As String
                    Get
                        Return StringProvider.GetStringByID(1697, False)
                    End Get
                End Property
                ''' <summary>
                ''' OverCurrentProtection (1699) and PinContactTest (1700) are consecutive.
                ''' SecurityFeatures stands two numbers below them.
                ''' </summary>
                Public Shared ReadOnly Property OverCurrentProtection() As String
                    Get
                        Return StringProvider.GetStringByID(1699, False)
                    End Get
                End Property
                Public Shared ReadOnly Property PinContactTest() As String
                    Get
                        Return StringProvider.GetStringByID(1700, False)
                    End Get
                End Property
            End Class
        End Class
        ''' <summary>
        ''' Contains Multimedia Strings, see <see cref="Multimedia.Video" />, <see cref="Multimedia.PDF" />, <see cref="Multimedia.Audio" /> and <see cref="Multimedia.Graphics" /> for their sub groups.
        ''' </summary>
        Public Class Multimedia
            ''' <summary>
            ''' Multimedia's own properties take IDs between 1531 and 1559. Its nested Video, PDF,
            ''' Audio and Graphics classes use mostly lower numbers, so the class nesting says
            ''' nothing about ID order.
            ''' </summary>
            Public Shared ReadOnly Property Record() As String
                Get
                    Return StringProvider.GetStringByID(1531, False)
                End Get
            End Property
            ''' <summary>
            ''' Play (1532), PlayTake (1538) and PlayRecord (1559) have similar names but are three
            ''' distinct entries, so callers must pick the exact property they mean.
            ''' </summary>
            Public Shared ReadOnly Property Play() As String
                Get
                    Return StringProvider.GetStringByID(1532, False)
                End Get
            End Property
            ''' <summary>
            ''' Runtime (1535) and OverallRuntime (1536) are adjacent IDs with separate text.
            ''' </summary>
            Public Shared ReadOnly Property Runtime() As String
                Get
                    Return StringProvider.GetStringByID(1535, False)
                End Get
            End Property
            ''' <summary>
            ''' Reads ID 1536. ID 1537 is not read in this class.
            ''' </summary>
            Public Shared ReadOnly Property OverallRuntime() As String
                Get
                    Return StringProvider.GetStringByID(1536, False)
                End Get
            End Property
            Public Shared ReadOnly Property PlayTake() As String
                Get
                    Return StringProvider.GetStringByID(1538, False)
                End Get
            End Property
            ''' <summary>
            ''' AddTake (1557) and RecordTake (1558) are consecutive and are followed by PlayRecord
            ''' at 1559, which closes this class's top-level block.
            ''' </summary>
            Public Shared ReadOnly Property AddTake() As String
                Get
                    Return StringProvider.GetStringByID(1557, False)
                End Get
            End Property
            Public Shared ReadOnly Property RecordTake() As String
                Get
                    Return StringProvider.GetStringByID(1558, False)
                End Get
            End Property
            Public Shared ReadOnly Property PlayRecord() As String
                Get
                    Return StringProvider.GetStringByID(1559, False)
                End Get
            End Property
            ''' <summary>
            ''' Video draws on some of the lowest IDs in the file: 15, 16 and 19, plus 1241 for
            ''' WatchVideo.
            ''' </summary>
            Public Class Video
                ''' <summary>
                ''' AskVideo (15) and AskVideoOnline (16) are adjacent entries. The getter only
                ''' supplies text and performs no video or network action.
                ''' </summary>
                Public Shared ReadOnly Property AskVideo() As String
                    Get
                        Return StringProvider.GetStringByID(15, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AskVideoOnline() As String
                    Get
                        Return StringProvider.GetStringByID(16, False)
                    End Get
                End Property
                ''' <summary>
                ''' Reads ID 19. This getter checks for no browser; it returns the string the same
                ''' way as every other property here.
                ''' </summary>
                Public Shared ReadOnly Property CantFindBrowser() As String
                    Get
                        Return StringProvider.GetStringByID(19, False)
                    End Get
                End Property
                ''' <summary>
                ''' ID 1241 is the only Video entry outside the 15–19 range.
                ''' </summary>
                Public Shared ReadOnly Property WatchVideo() As String
                    Get
                        Return StringProvider.GetStringByID(1241, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' PDF holds a single entry, ID 258.
            ''' </summary>
            Public Class PDF
                ''' <summary>
                ''' Returns text only. Nothing in this getter looks for an installed reader.
                ''' </summary>
                Public Shared ReadOnly Property InstallPdfReader() As String
                    Get
                        Return StringProvider.GetStringByID(258, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' Audio uses the scattered IDs 157, 158, 199, 205 and 221, all below Multimedia's own
            ''' 1531–1559 range.
            ''' </summary>
            Public Class Audio
                ''' <summary>
                ''' PlaySoundProcessFailed (157) and PlaySoundProcessFinished (158) are a
                ''' consecutive pair. The caller chooses between them; nothing here inspects a
                ''' playback outcome.
                ''' </summary>
                Public Shared ReadOnly Property PlaySoundProcessFailed() As String
                    Get
                        Return StringProvider.GetStringByID(157, False)
                    End Get
                End Property
                Public Shared ReadOnly Property PlaySoundProcessFinished() As String
                    Get
                        Return StringProvider.GetStringByID(158, False)
                    End Get
                End Property
                ''' <summary>
                ''' Reads ID 199. The name Sound does not collide with anything in this class.
                ''' </summary>
                Public Shared ReadOnly Property Sound() As String
                    Get
                        Return StringProvider.GetStringByID(199, False)
                    End Get
                End Property
                ''' <summary>
                ''' Reads ID 205. The getter opens no file and plays nothing.
                ''' </summary>
                Public Shared ReadOnly Property TestSoundFile() As String
                    Get
                        Return StringProvider.GetStringByID(205, False)
                    End Get
                End Property
                ''' <summary>
                ''' Reads ID 221. Any pattern or extension the caller needs has to be present in the
                ''' returned text, because the getter appends nothing.
                ''' </summary>
                Public Shared ReadOnly Property WavFiles() As String
                    Get
                        Return StringProvider.GetStringByID(221, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' Graphics holds a single entry, ID 1440. Code that refers to this class by its short
            ''' name inside this namespace reaches Multimedia.Graphics.
            ''' </summary>
            Public Class Graphics
                ''' <summary>
                ''' Returns the string for ID 1440 unchanged.
                ''' </summary>
                Public Shared ReadOnly Property IcoFiles() As String
                    Get
                        Return StringProvider.GetStringByID(1440, False)
                    End Get
                End Property
            End Class
        End Class
        ''' <summary>
        ''' Contains HexEditor Strings, see <see cref="HexEditor.Views" /> for its sub groups.
        ''' </summary>
        Public Class HexEditor
            ''' <summary>
            ''' HexEditor's top-level IDs rise from 93 to 1786 in declaration order, with every call
            ''' passing False like the rest of the file.
            ''' </summary>
            Public Shared ReadOnly Property DecIndent() As String
                Get
                    Return StringProvider.GetStringByID(93, False)
                End Get
            End Property
            ''' <summary>
            ''' DecIndent (93) and IncIndent (113) are paired by name but are twenty IDs apart, so
            ''' adding a neighbouring label means picking its ID independently.
            ''' </summary>
            Public Shared ReadOnly Property IncIndent() As String
                Get
                    Return StringProvider.GetStringByID(113, False)
                End Get
            End Property
            ''' <summary>
            ''' Reads ID 132. BufferHexEditor, Hexeditor and Hex_Editor are three separate entries.
            ''' </summary>
            Public Shared ReadOnly Property BufferHexEditor() As String
                Get
                    Return StringProvider.GetStringByID(132, False)
                End Get
            End Property
            ''' <summary>
            ''' SequenceGenerator (190) and Sequence (475) are distinct lookups despite their shared
            ''' word.
            ''' </summary>
            Public Shared ReadOnly Property SequenceGenerator() As String
                Get
                    Return StringProvider.GetStringByID(190, False)
                End Get
            End Property
            ''' <summary>
            ''' Reads ID 436. The getter only supplies a label and enforces no overflow behaviour
            ''' itself.
            ''' </summary>
            Public Shared ReadOnly Property AllowOverflow() As String
                Get
                    Return StringProvider.GetStringByID(436, False)
                End Get
            End Property
            ''' <summary>
            ''' Reads ID 454, just before the option cluster that starts at 456.
            ''' </summary>
            Public Shared ReadOnly Property CantSwapContent() As String
                Get
                    Return StringProvider.GetStringByID(454, False)
                End Get
            End Property
            ''' <summary>
            ''' ID 456 opens a run of labels up to 480. Within that run, 457, 462, 467, 468 and 474
            ''' are not read here.
            ''' </summary>
            Public Shared ReadOnly Property Algorithm() As String
                Get
                    Return StringProvider.GetStringByID(456, False)
                End Get
            End Property
            ''' <summary>
            ''' ByPercent (458) and ByValue (459) are adjacent. Value (479) and ValuePercent (480)
            ''' are a separate pair in the other order.
            ''' </summary>
            Public Shared ReadOnly Property ByPercent() As String
                Get
                    Return StringProvider.GetStringByID(458, False)
                End Get
            End Property
            Public Shared ReadOnly Property ByValue() As String
                Get
                    Return StringProvider.GetStringByID(459, False)
                End Get
            End Property
            ''' <summary>
            ''' Ceiling (460), Exact (464) and Floor (465) sit near Rounding (473), but each has its
            ''' own ID, and the class does not link them.
            ''' </summary>
            Public Shared ReadOnly Property Ceiling() As String
                Get
                    Return StringProvider.GetStringByID(460, False)
                End Get
            End Property
            ''' <summary>
            ''' CopyMethod (461) and Method (469) are different entries, so a change to one does not
            ''' affect the other.
            ''' </summary>
            Public Shared ReadOnly Property CopyMethod() As String
                Get
                    Return StringProvider.GetStringByID(461, False)
                End Get
            End Property
            ''' <summary>
            ''' EndOffset (463), Offset (470) and StartOffset (476) are three independent strings
            ''' spread through the 456–480 run.
            ''' </summary>
            Public Shared ReadOnly Property EndOffset() As String
                Get
                    Return StringProvider.GetStringByID(463, False)
                End Get
            End Property
            Public Shared ReadOnly Property Exact() As String
                Get
                    Return StringProvider.GetStringByID(464, False)
                End Get
            End Property
            Public Shared ReadOnly Property Floor() As String
                Get
                    Return StringProvider.GetStringByID(465, False)
                End Get
            End Property
            ''' <summary>
            ''' From (466) pairs by meaning with To_ (478). Their IDs are not adjacent.
            ''' </summary>
            Public Shared ReadOnly Property From() As String
                Get
                    Return StringProvider.GetStringByID(466, False)
                End Get
            End Property
            ''' <summary>
            ''' Reads ID 469. The property name Method is used exactly as declared.
            ''' </summary>
            Public Shared ReadOnly Property Method() As String
                Get
                    Return StringProvider.GetStringByID(469, False)
                End Get
            End Property
            Public Shared ReadOnly Property Offset() As String
                Get
                    Return StringProvider.GetStringByID(470, False)
                End Get
            End Property
            ''' <summary>
            ''' Reads ID 471 and is followed by Result (472) and Rounding (473).
            ''' </summary>
            Public Shared ReadOnly Property Overwrite() As String
                Get
                    Return StringProvider.GetStringByID(471, False)
                End Get
            End Property
            Public Shared ReadOnly Property Result() As String
                Get
                    Return StringProvider.GetStringByID(472, False)
                End Get
            End Property
            Public Shared ReadOnly Property Rounding() As String
                Get
                    Return StringProvider.GetStringByID(473, False)
                End Get
            End Property
            ''' <summary>
            ''' Reads ID 475, which sits right after the unused 474.
            ''' </summary>
            Public Shared ReadOnly Property Sequence() As String
                Get
                    Return StringProvider.GetStringByID(475, False)
                End Get
            End Property
            Public Shared ReadOnly Property StartOffset() As String
                Get
                    Return StringProvider.GetStringByID(476, False)
                End Get
            End Property
            ''' <summary>
            ''' Step is a Visual Basic keyword, so the property carries a trailing underscore.
            ''' Callers must write Step_, which reads ID 477.
            ''' </summary>
            Public Shared ReadOnly Property Step_() As String
                Get
                    Return StringProvider.GetStringByID(477, False)
                End Get
            End Property
            ''' <summary>
            ''' To is also a keyword, hence To_ for ID 478.
            ''' </summary>
            Public Shared ReadOnly Property To_() As String
                Get
                    Return StringProvider.GetStringByID(478, False)
                End Get
            End Property
            ''' <summary>
            ''' Value (479) and ValuePercent (480) close the 456–480 run.
            ''' </summary>
            Public Shared ReadOnly Property Value() As String
                Get
                    Return StringProvider.GetStringByID(479, False)
                End Get
            End Property
            Public Shared ReadOnly Property ValuePercent() As String
                Get
                    Return StringProvider.GetStringByID(480, False)
                End Get
            End Property
            ''' <summary>
            ''' FillSelectionSequential (485) and IncreaseDecrease (486) are consecutive and stand a
            ''' few IDs past the option run.
            ''' </summary>
            Public Shared ReadOnly Property FillSelectionSequential() As String
                Get
                    Return StringProvider.GetStringByID(485, False)
                End Get
            End Property
            Public Shared ReadOnly Property IncreaseDecrease() As String
                Get
                    Return StringProvider.GetStringByID(486, False)
                End Get
            End Property
            ''' <summary>
            ''' Reads ID 747, which is unrelated numerically to the entries around it.
            ''' </summary>
            Public Shared ReadOnly Property DecreaseWidth() As String
                Get
                    Return StringProvider.GetStringByID(747, False)
                End Get
            End Property
            ''' <summary>
            ''' Visual Basic identifiers ignore case, so this property has the same name as its
            ''' enclosing class HexEditor. It reads ID 938, while Hex_Editor reads 1177, so the two
            ''' can return different text.
            ''' </summary>
            Public Shared ReadOnly Property Hexeditor() As String
                Get
                    Return StringProvider.GetStringByID(938, False)
                End Get
            End Property
            ''' <summary>
            ''' The underscore keeps this name distinct from Hexeditor. Callers must choose between
            ''' ID 1177 and ID 938 on purpose.
            ''' </summary>
            Public Shared ReadOnly Property Hex_Editor() As String
                Get
                    Return StringProvider.GetStringByID(1177, False)
                End Get
            End Property
            ''' <summary>
            ''' Reads ID 1321. The returned text carries no count; any number shown with it comes
            ''' from the caller.
            ''' </summary>
            Public Shared ReadOnly Property WordsPerLine() As String
                Get
                    Return StringProvider.GetStringByID(1321, False)
                End Get
            End Property
            ''' <summary>
            ''' DeltaValues (1324) and DeltaPercentage (1325) are consecutive.
            ''' Messages.PleaseSaveToEnableDeltaView is a separate entry at 1780.
            ''' </summary>
            Public Shared ReadOnly Property DeltaValues() As String
                Get
                    Return StringProvider.GetStringByID(1324, False)
                End Get
            End Property
            Public Shared ReadOnly Property DeltaPercentage() As String
                Get
                    Return StringProvider.GetStringByID(1325, False)
                End Get
            End Property
            ''' <summary>
            ''' Reads ID 1541, a number that falls inside Multimedia's 1531–1559 range even though
            ''' the class is different.
            ''' </summary>
            Public Shared ReadOnly Property InsertDescription() As String
                Get
                    Return StringProvider.GetStringByID(1541, False)
                End Get
            End Property
            ''' <summary>
            ''' The identifier is a single long word and is used exactly as declared, apart from
            ''' letter case. The getter reads ID 1555 and supplies no limit value of its own.
            ''' </summary>
            Public Shared ReadOnly Property Memorycapforasingleoperationisabortingthisoperation() As String
                Get
                    Return StringProvider.GetStringByID(1555, False)
                End Get
            End Property
            ''' <summary>
            ''' Reads ID 1556. The getter changes no addressing mode and inserts no bytes.
            ''' </summary>
            Public Shared ReadOnly Property NeedToInsertBytesToChangeAddressingMode() As String
                Get
                    Return StringProvider.GetStringByID(1556, False)
                End Get
            End Property
            ''' <summary>
            ''' Reads ID 1690. The returned label has no effect on how numbers are formatted.
            ''' </summary>
            Public Shared ReadOnly Property ShowLeadingZeros() As String
                Get
                    Return StringProvider.GetStringByID(1690, False)
                End Get
            End Property
            ''' <summary>
            ''' ID 1786 is the highest top-level HexEditor entry.
            ''' </summary>
            Public Shared ReadOnly Property EditMode() As String
                Get
                    Return StringProvider.GetStringByID(1786, False)
                End Get
            End Property
            ''' <summary>
            ''' Tuning is nested inside HexEditor. Its IDs run 1186–1189, then 1615–1622, then
            ''' 1639–1645.
            ''' </summary>
            Public Class Tuning
                ''' <summary>
                ''' NoFurtherEngineMapFound (1186) and FindAndShowNextEngineMap (1187) are
                ''' consecutive. The getters search nothing; they only return text.
                ''' </summary>
                Public Shared ReadOnly Property NoFurtherEngineMapFound() As String
                    Get
                        Return StringProvider.GetStringByID(1186, False)
                    End Get
                End Property
                Public Shared ReadOnly Property FindAndShowNextEngineMap() As String
                    Get
                        Return StringProvider.GetStringByID(1187, False)
                    End Get
                End Property
                ''' <summary>
                ''' ShowBars (1188) and ShowAnsii (1189) close the first Tuning block.
                ''' </summary>
                Public Shared ReadOnly Property ShowBars() As String
                    Get
                        Return StringProvider.GetStringByID(1188, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ShowAnsii() As String
                    Get
                        Return StringProvider.GetStringByID(1189, False)
                    End Get
                End Property
                ''' <summary>
                ''' EngineMaps (1615) and EngineMap (1616) differ by a single letter, so picking the
                ''' wrong one silently shows the other entry.
                ''' </summary>
                Public Shared ReadOnly Property EngineMaps() As String
                    Get
                        Return StringProvider.GetStringByID(1615, False)
                    End Get
                End Property
                Public Shared ReadOnly Property EngineMap() As String
                    Get
                        Return StringProvider.GetStringByID(1616, False)
                    End Get
                End Property
                ''' <summary>
                ''' Reads ID 1617. The getter supplies no column or row values.
                ''' </summary>
                Public Shared ReadOnly Property EngineMapColsRows() As String
                    Get
                        Return StringProvider.GetStringByID(1617, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AutomaticEngineMapSearch() As String
                    Get
                        Return StringProvider.GetStringByID(1618, False)
                    End Get
                End Property
                ''' <summary>
                ''' EngineMaps8Bit (1619), EngineMaps16BitLH (1620) and EngineMaps16BitHL (1621) are
                ''' consecutive. Swapping the LH and HL getters would swap their labels.
                ''' </summary>
                Public Shared ReadOnly Property EngineMaps8Bit() As String
                    Get
                        Return StringProvider.GetStringByID(1619, False)
                    End Get
                End Property
                ''' <summary>
                ''' Reads ID 1620. Only the ID distinguishes this entry from the HL entry below it.
                ''' </summary>
                Public Shared ReadOnly Property EngineMaps16BitLH() As String
                    Get
                        Return StringProvider.GetStringByID(1620, False)
                    End Get
                End Property
                Public Shared ReadOnly Property EngineMaps16BitHL() As String
                    Get
                        Return StringProvider.GetStringByID(1621, False)
                    End Get
                End Property
                ''' <summary>
                ''' Reads ID 1622, which ends the second Tuning block. IDs 1623 to 1638 are not read
                ''' in this class.
                ''' </summary>
                Public Shared ReadOnly Property StartSearchingEngineMaps() As String
                    Get
                        Return StringProvider.GetStringByID(1622, False)
                    End Get
                End Property
                ''' <summary>
                ''' ID 1639 starts the last Tuning block, which runs through 1645.
                ''' </summary>
                Public Shared ReadOnly Property EngineMapSearchStopped() As String
                    Get
                        Return StringProvider.GetStringByID(1639, False)
                    End Get
                End Property
                Public Shared ReadOnly Property NoEngineMapsFound() As String
                    Get
                        Return StringProvider.GetStringByID(1640, False)
                    End Get
                End Property
                ''' <summary>
                ''' The getter passes only ID 1641 and supplies no value for the X in its name.
                ''' </summary>
                Public Shared ReadOnly Property FoundXEngineMaps() As String
                    Get
                        Return StringProvider.GetStringByID(1641, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AbortSearchingEngineMaps() As String
                    Get
                        Return StringProvider.GetStringByID(1642, False)
                    End Get
                End Property
                ''' <summary>
                ''' Reads ID 1643. Nothing here tracks whether a search is running.
                ''' </summary>
                Public Shared ReadOnly Property EngineMapSearchingRunsAlready() As String
                    Get
                        Return StringProvider.GetStringByID(1643, False)
                    End Get
                End Property
                ''' <summary>
                ''' TooLessDataForEngineMapIdentification (1644) and
                ''' TooMuchDataForEngineMapIdentification (1645) are adjacent opposites, and
                ''' choosing the wrong getter reverses the message.
                ''' </summary>
                Public Shared ReadOnly Property TooLessDataForEngineMapIdentification() As String
                    Get
                        Return StringProvider.GetStringByID(1644, False)
                    End Get
                End Property
                Public Shared ReadOnly Property TooMuchDataForEngineMapIdentification() As String
                    Get
                        Return StringProvider.GetStringByID(1645, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' Contains Strings for the HexEditor Views.
            ''' </summary>
            Public Class Views
                ''' <summary>
                ''' Bit reads ID 1733. It is the only member of Views.
                ''' </summary>
                Public Shared ReadOnly Property Bit() As String
                    Get
                        Return StringProvider.GetStringByID(1733, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' Contains Messages for the HexEditor.
            ''' </summary>
            Public Class Messages
                ''' <summary>
                ''' Messages uses the consecutive IDs 1778 to 1783.
                ''' </summary>
                Public Shared ReadOnly Property GeneratingRandomValues() As String
                    Get
                        Return StringProvider.GetStringByID(1778, False)
                    End Get
                End Property
                ''' <summary>
                ''' Reads ID 1779. The getter performs no undo and reports nothing about undo state.
                ''' </summary>
                Public Shared ReadOnly Property UnableToUndoOperation() As String
                    Get
                        Return StringProvider.GetStringByID(1779, False)
                    End Get
                End Property
                Public Shared ReadOnly Property PleaseSaveToEnableDeltaView() As String
                    Get
                        Return StringProvider.GetStringByID(1780, False)
                    End Get
                End Property
                ''' <summary>
                ''' MissingXByteToPasteWordsFromClipboard (1781) and
                ''' Missing1ByteToPasteWordsFromClipboard (1782) are separate entries. The
                ''' single-byte case is therefore its own property rather than a count passed to one
                ''' lookup.
                ''' </summary>
                Public Shared ReadOnly Property MissingXByteToPasteWordsFromClipboard() As String
                    Get
                        Return StringProvider.GetStringByID(1781, False)
                    End Get
                End Property
                Public Shared ReadOnly Property Missing1ByteToPasteWordsFromClipboard() As String
                    Get
                        Return StringProvider.GetStringByID(1782, False)
                    End Get
                End Property
                ''' <summary>
                ''' Despite the name, this getter throws nothing; it returns the string for ID 1783
                ''' like its neighbours.
                ''' </summary>
                Public Shared ReadOnly Property PasteFormatException() As String
                    Get
                        Return StringProvider.GetStringByID(1783, False)
                    End Get
                End Property
            End Class
        End Class
        ''' <summary>
        ''' Contains Search Strings. See <see cref="SearchReplaceAndFilter.RegularExpression" />, <see cref="SearchReplaceAndFilter.Wildcards" /> Group
        ''' </summary>
        Public Class SearchReplaceAndFilter
            ''' <summary>
            ''' SearchReplaceAndFilter's own IDs range from 111 to 1270. Its RegularExpression and
            ''' Wildcards classes interleave with that range around 949–1012.
            ''' </summary>
            Public Shared ReadOnly Property IgnoreCase() As String
                Get
                    Return StringProvider.GetStringByID(111, False)
                End Get
            End Property
            ''' <summary>
            ''' NotFFFirst (140), NotFFLast (141) and NotFFNext (142) are consecutive, and the names
            ''' are used as they stand.
            ''' </summary>
            Public Shared ReadOnly Property NotFFFirst() As String
                Get
                    Return StringProvider.GetStringByID(140, False)
                End Get
            End Property
            Public Shared ReadOnly Property NotFFLast() As String
                Get
                    Return StringProvider.GetStringByID(141, False)
                End Get
            End Property
            Public Shared ReadOnly Property NotFFNext() As String
                Get
                    Return StringProvider.GetStringByID(142, False)
                End Get
            End Property
            ''' <summary>
            ''' Replace (173), ReplaceAll (174) and ReplaceWith (175) form a consecutive trio, while
            ''' QuickReplace is a separate entry at 808.
            ''' </summary>
            Public Shared ReadOnly Property Replace() As String
                Get
                    Return StringProvider.GetStringByID(173, False)
                End Get
            End Property
            Public Shared ReadOnly Property ReplaceAll() As String
                Get
                    Return StringProvider.GetStringByID(174, False)
                End Get
            End Property
            Public Shared ReadOnly Property ReplaceWith() As String
                Get
                    Return StringProvider.GetStringByID(175, False)
                End Get
            End Property
            ''' <summary>
            ''' Search through SearchWithinSelection cover the consecutive IDs 179 to 185.
            ''' </summary>
            Public Shared ReadOnly Property Search() As String
                Get
                    Return StringProvider.GetStringByID(179, False)
                End Get
            End Property
            Public Shared ReadOnly Property SearchAndReplace() As String
                Get
                    Return StringProvider.GetStringByID(180, False)
                End Get
            End Property
            Public Shared ReadOnly Property SearchFor() As String
                Get
                    Return StringProvider.GetStringByID(181, False)
                End Get
            End Property
            Public Shared ReadOnly Property SearchUp() As String
                Get
                    Return StringProvider.GetStringByID(182, False)
                End Get
            End Property
            ''' <summary>
            ''' SearchWithinAnsiCode (183) and SearchWithinBinaryCode (184) are adjacent, separate
            ''' labels.
            ''' </summary>
            Public Shared ReadOnly Property SearchWithinAnsiCode() As String
                Get
                    Return StringProvider.GetStringByID(183, False)
                End Get
            End Property
            Public Shared ReadOnly Property SearchWithinBinaryCode() As String
                Get
                    Return StringProvider.GetStringByID(184, False)
                End Get
            End Property
            Public Shared ReadOnly Property SearchWithinSelection() As String
                Get
                    Return StringProvider.GetStringByID(185, False)
                End Get
            End Property
            ''' <summary>
            ''' SearchNotFound (283), SearchReplacedXTimes (284) and SearchRounded (285) are
            ''' consecutive.
            ''' </summary>
            Public Shared ReadOnly Property SearchNotFound() As String
                Get
                    Return StringProvider.GetStringByID(283, False)
                End Get
            End Property
            ''' <summary>
            ''' The getter passes only ID 284 and supplies no value for the X in its name.
            ''' ReplacedXOccurrences at 1270 is a different entry.
            ''' </summary>
            Public Shared ReadOnly Property SearchReplacedXTimes() As String
                Get
                    Return StringProvider.GetStringByID(284, False)
                End Get
            End Property
            Public Shared ReadOnly Property SearchRounded() As String
                Get
                    Return StringProvider.GetStringByID(285, False)
                End Get
            End Property
            ''' <summary>
            ''' ActivateFilter (304) and FilterText (319) are fifteen IDs apart. FilterOn and
            ''' FilterOff sit much higher, at 1246 and 1247.
            ''' </summary>
            Public Shared ReadOnly Property ActivateFilter() As String
                Get
                    Return StringProvider.GetStringByID(304, False)
                End Get
            End Property
            Public Shared ReadOnly Property FilterText() As String
                Get
                    Return StringProvider.GetStringByID(319, False)
                End Get
            End Property
            ''' <summary>
            ''' Reads ID 730. The getter sets no bookmarks.
            ''' </summary>
            Public Shared ReadOnly Property BookmarkAll() As String
                Get
                    Return StringProvider.GetStringByID(730, False)
                End Get
            End Property
            ''' <summary>
            ''' FindNext (764) is separate from QuickFind (807).
            ''' </summary>
            Public Shared ReadOnly Property FindNext() As String
                Get
                    Return StringProvider.GetStringByID(764, False)
                End Get
            End Property
            ''' <summary>
            ''' QuickFind (807) and QuickReplace (808) are an adjacent pair.
            ''' </summary>
            Public Shared ReadOnly Property QuickFind() As String
                Get
                    Return StringProvider.GetStringByID(807, False)
                End Get
            End Property
            Public Shared ReadOnly Property QuickReplace() As String
                Get
                    Return StringProvider.GetStringByID(808, False)
                End Get
            End Property
            ''' <summary>
            ''' CaseSensitive (954) and IgnoreCase (111) are distinct entries, so their wording is
            ''' kept in two places.
            ''' </summary>
            Public Shared ReadOnly Property CaseSensitive() As String
                Get
                    Return StringProvider.GetStringByID(954, False)
                End Get
            End Property
            ''' <summary>
            ''' SearchHiddenText (985), SearchIn (986) and SearchOptions (987) are consecutive and
            ''' fall between two RegularExpression IDs, 982 and 1003.
            ''' </summary>
            Public Shared ReadOnly Property SearchHiddenText() As String
                Get
                    Return StringProvider.GetStringByID(985, False)
                End Get
            End Property
            Public Shared ReadOnly Property SearchIn() As String
                Get
                    Return StringProvider.GetStringByID(986, False)
                End Get
            End Property
            Public Shared ReadOnly Property SearchOptions() As String
                Get
                    Return StringProvider.GetStringByID(987, False)
                End Get
            End Property
            ''' <summary>
            ''' InCurrentFile (1051) and InCurrentSystem (1052) are a consecutive pair.
            ''' </summary>
            Public Shared ReadOnly Property InCurrentFile() As String
                Get
                    Return StringProvider.GetStringByID(1051, False)
                End Get
            End Property
            Public Shared ReadOnly Property InCurrentSystem() As String
                Get
                    Return StringProvider.GetStringByID(1052, False)
                End Get
            End Property
            ''' <summary>
            ''' FilterOn (1246) and FilterOff (1247) are adjacent. Neither getter changes any filter
            ''' state.
            ''' </summary>
            Public Shared ReadOnly Property FilterOn() As String
                Get
                    Return StringProvider.GetStringByID(1246, False)
                End Get
            End Property
            Public Shared ReadOnly Property FilterOff() As String
                Get
                    Return StringProvider.GetStringByID(1247, False)
                End Get
            End Property
            ''' <summary>
            ''' XNotFound (1269) and SearchNotFound (283) are independent lookups with similar
            ''' roles, so changing one leaves the other unchanged.
            ''' </summary>
            Public Shared ReadOnly Property XNotFound() As String
                Get
                    Return StringProvider.GetStringByID(1269, False)
                End Get
            End Property
            ''' <summary>
            ''' Reads ID 1270, which is separate from SearchReplacedXTimes (284).
            ''' </summary>
            Public Shared ReadOnly Property ReplacedXOccurrences() As String
                Get
                    Return StringProvider.GetStringByID(1270, False)
                End Get
            End Property
            ''' <summary>
            ''' Contains RegularExpression Search Strings
            ''' </summary>
            Public Class RegularExpression
                ''' <summary>
                ''' RegularExpression uses IDs from 949 to 1012. Wildcards' 1005–1009 fall between
                ''' this class's 1004 and 1011, and the outer class's CaseSensitive (954) sits among
                ''' them too.
                ''' </summary>
                Public Shared ReadOnly Property AnyOneCharacerNotInSet() As String
                    Get
                        Return StringProvider.GetStringByID(949, False)
                    End Get
                End Property
                ''' <summary>
                ''' AnyOneCharacterInSet (950) sits just above AnyOneCharacerNotInSet (949). Both
                ''' names are used exactly as declared.
                ''' </summary>
                Public Shared ReadOnly Property AnyOneCharacterInSet() As String
                    Get
                        Return StringProvider.GetStringByID(950, False)
                    End Get
                End Property
                Public Shared ReadOnly Property AnySingleCharacter() As String
                    Get
                        Return StringProvider.GetStringByID(951, False)
                    End Get
                End Property
                ''' <summary>
                ''' Reads ID 953. ID 952 is not read in this class.
                ''' </summary>
                Public Shared ReadOnly Property BeginningOfLine() As String
                    Get
                        Return StringProvider.GetStringByID(953, False)
                    End Get
                End Property
                ''' <summary>
                ''' DollarEscape (959) and EndOfLine (961) skip 960.
                ''' </summary>
                Public Shared ReadOnly Property DollarEscape() As String
                    Get
                        Return StringProvider.GetStringByID(959, False)
                    End Get
                End Property
                Public Shared ReadOnly Property EndOfLine() As String
                    Get
                        Return StringProvider.GetStringByID(961, False)
                    End Get
                End Property
                ''' <summary>
                ''' Reads ID 963. The getter returns text only and escapes nothing.
                ''' </summary>
                Public Shared ReadOnly Property EscapeSpecialCharacter() As String
                    Get
                        Return StringProvider.GetStringByID(963, False)
                    End Get
                End Property
                ''' <summary>
                ''' Group (966) and MatchGroup (973) are separate entries.
                ''' </summary>
                Public Shared ReadOnly Property Group() As String
                    Get
                        Return StringProvider.GetStringByID(966, False)
                    End Get
                End Property
                ''' <summary>
                ''' Newline (972) is numerically adjacent to MatchGroup (973) and MatchWholeWord
                ''' (974).
                ''' </summary>
                Public Shared ReadOnly Property Newline() As String
                    Get
                        Return StringProvider.GetStringByID(972, False)
                    End Get
                End Property
                Public Shared ReadOnly Property MatchGroup() As String
                    Get
                        Return StringProvider.GetStringByID(973, False)
                    End Get
                End Property
                Public Shared ReadOnly Property MatchWholeWord() As String
                    Get
                        Return StringProvider.GetStringByID(974, False)
                    End Get
                End Property
                ''' <summary>
                ''' OneOrMore (979) and ZeroOrMore (1012) are far apart in ID.
                ''' </summary>
                Public Shared ReadOnly Property OneOrMore() As String
                    Get
                        Return StringProvider.GetStringByID(979, False)
                    End Get
                End Property
                ''' <summary>
                ''' The brackets let the keyword Or serve as a property name. It reads ID 980.
                ''' </summary>
                Public Shared ReadOnly Property [Or]() As String
                    Get
                        Return StringProvider.GetStringByID(980, False)
                    End Get
                End Property
                ''' <summary>
                ''' This property shares its name with its enclosing class and reads ID 982.
                ''' </summary>
                Public Shared ReadOnly Property RegularExpression() As String
                    Get
                        Return StringProvider.GetStringByID(982, False)
                    End Get
                End Property
                ''' <summary>
                ''' Whitespace (1003) and WholeMatch (1004) are consecutive. The Wildcards block
                ''' follows directly at 1005.
                ''' </summary>
                Public Shared ReadOnly Property Whitespace() As String
                    Get
                        Return StringProvider.GetStringByID(1003, False)
                    End Get
                End Property
                Public Shared ReadOnly Property WholeMatch() As String
                    Get
                        Return StringProvider.GetStringByID(1004, False)
                    End Get
                End Property
                ''' <summary>
                ''' Reads ID 1011 and is used as spelled.
                ''' </summary>
                Public Shared ReadOnly Property WordBoundery() As String
                    Get
                        Return StringProvider.GetStringByID(1011, False)
                    End Get
                End Property
                ''' <summary>
                ''' ID 1012 is the highest entry in RegularExpression.
                ''' </summary>
                Public Shared ReadOnly Property ZeroOrMore() As String
                    Get
                        Return StringProvider.GetStringByID(1012, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' Contains Wildcard Search Strings
            ''' </summary>
            Public Class Wildcards
                ''' <summary>
                ''' Wildcards holds the consecutive IDs 1005 to 1009. Its AnySingleCharacter and
                ''' NotInSet entries are separate lookups from the similarly named
                ''' regular-expression ones (951 and 949).
                ''' </summary>
                Public Shared ReadOnly Property WildcardAnyOneCharacterNotInSet() As String
                    Get
                        Return StringProvider.GetStringByID(1005, False)
                    End Get
                End Property
                Public Shared ReadOnly Property WildcardAnySingleCharacter() As String
                    Get
                        Return StringProvider.GetStringByID(1006, False)
                    End Get
                End Property
                Public Shared ReadOnly Property WildcardAnySingleDigit() As String
                    Get
                        Return StringProvider.GetStringByID(1007, False)
                    End Get
                End Property
                ''' <summary>
                ''' Case is ignored in Visual Basic names, so WildCards matches the enclosing class
                ''' Wildcards by name. It reads ID 1008.
                ''' </summary>
                Public Shared ReadOnly Property WildCards() As String
                    Get
                        Return StringProvider.GetStringByID(1008, False)
                    End Get
                End Property
                ''' <summary>
                ''' ID 1009 ends the wildcard block.
                ''' </summary>
                Public Shared ReadOnly Property WildcardZeroOrMoreOfAnyCharacter() As String
                    Get
                        Return StringProvider.GetStringByID(1009, False)
                    End Get
                End Property
            End Class
        End Class
        ''' <summary>
        ''' Contains Select Strings
        ''' </summary>
        Public Class Selection
            ''' <summary>
            ''' Selection reads IDs 127, 187 and 188. SelectAll and SelectionFunctions are
            ''' consecutive.
            ''' </summary>
            Public Shared ReadOnly Property ManualSelect() As String
                Get
                    Return StringProvider.GetStringByID(127, False)
                End Get
            End Property
            Public Shared ReadOnly Property SelectAll() As String
                Get
                    Return StringProvider.GetStringByID(187, False)
                End Get
            End Property
            Public Shared ReadOnly Property SelectionFunctions() As String
                Get
                    Return StringProvider.GetStringByID(188, False)
                End Get
            End Property
        End Class
        ''' <summary>
        ''' Contains Security Strings. See <see cref="Security.OperatorMode" /> Group
        ''' </summary>
        Public Class Security
            ''' <summary>
            ''' This property has the same name as its enclosing Security class, so callers write
            ''' Strings.Security.Security to reach ID 910.
            ''' </summary>
            Public Shared ReadOnly Property Security() As String
                Get
                    Return StringProvider.GetStringByID(910, False)
                End Get
            End Property
            ''' <summary>
            ''' ProductKey (1259), EnterProductKeyHere (1598) and EnteredProductKeyIsInvalid (1600)
            ''' are separate entries. ID 1599 is not read here, and no key is checked in these
            ''' getters.
            ''' </summary>
            Public Shared ReadOnly Property ProductKey() As String
                Get
                    Return StringProvider.GetStringByID(1259, False)
                End Get
            End Property
            Public Shared ReadOnly Property EnterProductKeyHere() As String
                Get
                    Return StringProvider.GetStringByID(1598, False)
                End Get
            End Property
            Public Shared ReadOnly Property EnteredProductKeyIsInvalid() As String
                Get
                    Return StringProvider.GetStringByID(1600, False)
                End Get
            End Property
            ''' <summary>
            ''' OperatorMode is nested in Security. Its IDs span 46 to 1915, and the sibling
            ''' Password class takes 1914 from the middle of that run.
            ''' </summary>
            Public Class OperatorMode
                ''' <summary>
                ''' ActivateOperatorMode (46) and DeactivateOperatorMode (90) are paired by name but
                ''' are not adjacent IDs.
                ''' </summary>
                Public Shared ReadOnly Property ActivateOperatorMode() As String
                    Get
                        Return StringProvider.GetStringByID(46, False)
                    End Get
                End Property
                Public Shared ReadOnly Property DeactivateOperatorMode() As String
                    Get
                        Return StringProvider.GetStringByID(90, False)
                    End Get
                End Property
                ''' <summary>
                ''' LockByPasswordActiv (123), LockModeSelection (124) and LockSettings (125) are
                ''' consecutive, and the names are used as they stand.
                ''' </summary>
                Public Shared ReadOnly Property LockByPasswordActiv() As String
                    Get
                        Return StringProvider.GetStringByID(123, False)
                    End Get
                End Property
                Public Shared ReadOnly Property LockModeSelection() As String
                    Get
                        Return StringProvider.GetStringByID(124, False)
                    End Get
                End Property
                Public Shared ReadOnly Property LockSettings() As String
                    Get
                        Return StringProvider.GetStringByID(125, False)
                    End Get
                End Property
                ''' <summary>
                ''' This property shares its name with its enclosing class and reads ID 153.
                ''' </summary>
                Public Shared ReadOnly Property OperatorMode() As String
                    Get
                        Return StringProvider.GetStringByID(153, False)
                    End Get
                End Property
                ''' <summary>
                ''' Reads ID 250. The getter does not inspect whether the mode is on.
                ''' </summary>
                Public Shared ReadOnly Property ErrorOperatorModeIsOn() As String
                    Get
                        Return StringProvider.GetStringByID(250, False)
                    End Get
                End Property
                ''' <summary>
                ''' ExtendedOperatorSettings (1912) and ActivateOperatorModeOnStartup (1913) are
                ''' consecutive. ExtendedModeSelectionDescription skips to 1915.
                ''' </summary>
                Public Shared ReadOnly Property ExtendedOperatorSettings() As String
                    Get
                        Return StringProvider.GetStringByID(1912, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ActivateOperatorModeOnStartup() As String
                    Get
                        Return StringProvider.GetStringByID(1913, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ExtendedModeSelectionDescription() As String
                    Get
                        Return StringProvider.GetStringByID(1915, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' Password sits beside OperatorMode inside Security and reads IDs from 155 up to 1918.
            ''' </summary>
            Public Class Password
                ''' <summary>
                ''' This property shares the Password class's name and reads ID 155.
                ''' </summary>
                Public Shared ReadOnly Property Password() As String
                    Get
                        Return StringProvider.GetStringByID(155, False)
                    End Get
                End Property
                ''' <summary>
                ''' PleaseEnterThePassword (273) and PleaseReenterThePassword (274) are an adjacent
                ''' pair. The getters compare nothing.
                ''' </summary>
                Public Shared ReadOnly Property PleaseEnterThePassword() As String
                    Get
                        Return StringProvider.GetStringByID(273, False)
                    End Get
                End Property
                Public Shared ReadOnly Property PleaseReenterThePassword() As String
                    Get
                        Return StringProvider.GetStringByID(274, False)
                    End Get
                End Property
                ''' <summary>
                ''' Reads ID 298. No password check happens in this getter.
                ''' </summary>
                Public Shared ReadOnly Property WrongPassword() As String
                    Get
                        Return StringProvider.GetStringByID(298, False)
                    End Get
                End Property
                ''' <summary>
                ''' PleaseEnterTheSoftwarePassword (1914) and PleaseEnterTheProjectPassword (1918)
                ''' are separate prompts, distinct from the generic one at 273.
                ''' </summary>
                Public Shared ReadOnly Property PleaseEnterTheSoftwarePassword() As String
                    Get
                        Return StringProvider.GetStringByID(1914, False)
                    End Get
                End Property
                Public Shared ReadOnly Property PleaseEnterTheProjectPassword() As String
                    Get
                        Return StringProvider.GetStringByID(1918, False)
                    End Get
                End Property
            End Class
        End Class
        ''' <summary>
        ''' Contains Documents and Editor depending Strings.
        ''' </summary>
        Public Class Documents
            ''' <summary>
            ''' Documents reads IDs from 138 to 1547 and holds one nested class, Hex.
            ''' </summary>
            Public Shared ReadOnly Property NewDocument() As String
                Get
                    Return StringProvider.GetStringByID(138, False)
                End Get
            End Property
            ''' <summary>
            ''' Print (803) and PrintPreview (804) are adjacent.
            ''' </summary>
            Public Shared ReadOnly Property Print() As String
                Get
                    Return StringProvider.GetStringByID(803, False)
                End Get
            End Property
            Public Shared ReadOnly Property PrintPreview() As String
                Get
                    Return StringProvider.GetStringByID(804, False)
                End Get
            End Property
            ''' <summary>
            ''' SaveAllOpenDocuments (878), AskToSaveForEveryModification (879) and
            ''' DoNotSaveAnyModificationsAtAll (880) are consecutive. The getters save nothing.
            ''' </summary>
            Public Shared ReadOnly Property SaveAllOpenDocuments() As String
                Get
                    Return StringProvider.GetStringByID(878, False)
                End Get
            End Property
            Public Shared ReadOnly Property AskToSaveForEveryModification() As String
                Get
                    Return StringProvider.GetStringByID(879, False)
                End Get
            End Property
            Public Shared ReadOnly Property DoNotSaveAnyModificationsAtAll() As String
                Get
                    Return StringProvider.GetStringByID(880, False)
                End Get
            End Property
            ''' <summary>
            ''' Reads ID 940, two above HexEditor.Hexeditor's 938, even though the two properties
            ''' live in different classes.
            ''' </summary>
            Public Shared ReadOnly Property RichtextEditor() As String
                Get
                    Return StringProvider.GetStringByID(940, False)
                End Get
            End Property
            ''' <summary>
            ''' Reads ID 1097. No printer is queried here.
            ''' </summary>
            Public Shared ReadOnly Property NoPrinterMessage() As String
                Get
                    Return StringProvider.GetStringByID(1097, False)
                End Get
            End Property
            Public Shared ReadOnly Property UseDifferentColorForModifiedDocumentTabs() As String
                Get
                    Return StringProvider.GetStringByID(1312, False)
                End Get
            End Property
            ''' <summary>
            ''' CheckForExternalModifications (1448) and AutoloadExternalModifications (1449) are
            ''' adjacent, separate labels.
            ''' </summary>
            Public Shared ReadOnly Property CheckForExternalModifications() As String
                Get
                    Return StringProvider.GetStringByID(1448, False)
                End Get
            End Property
            Public Shared ReadOnly Property AutoloadExternalModifications() As String
                Get
                    Return StringProvider.GetStringByID(1449, False)
                End Get
            End Property
            ''' <summary>
            ''' CloseAllDocuments (1525) and CloseAllOther (1539) are separate entries, and neither
            ''' getter closes anything.
            ''' </summary>
            Public Shared ReadOnly Property CloseAllDocuments() As String
                Get
                    Return StringProvider.GetStringByID(1525, False)
                End Get
            End Property
            Public Shared ReadOnly Property CloseAllOther() As String
                Get
                    Return StringProvider.GetStringByID(1539, False)
                End Get
            End Property
            ''' <summary>
            ''' Reads ID 1547, the highest entry in Documents.
            ''' </summary>
            Public Shared ReadOnly Property EditorContainsUnsavedModifications() As String
                Get
                    Return StringProvider.GetStringByID(1547, False)
                End Get
            End Property
            ''' <summary>
            ''' Hex under Documents is a separate class from the top-level HexEditor, so its member
            ''' is reached as Strings.Documents.Hex.MaxRecordLength.
            ''' </summary>
            Public Class Hex
                ''' <summary>
                ''' Reads ID 1812. The returned text holds no length value of its own.
                ''' </summary>
                Public Shared ReadOnly Property MaxRecordLength() As String
                    Get
                        Return StringProvider.GetStringByID(1812, False)
                    End Get
                End Property
            End Class
        End Class
        ''' <summary>
        ''' Contains Physical Strings.
        ''' </summary>
        Public Class Physical
            ''' <summary>
            ''' Sec is the only member of Physical and reads ID 286, one above SearchRounded's 285.
            ''' </summary>
            Public Shared ReadOnly Property Sec() As String
                Get
                    Return StringProvider.GetStringByID(286, False)
                End Get
            End Property
        End Class
        ''' <summary>
        ''' Contains Software Strings, see <seealso cref="Software.ProgExpress" /> and <seealso cref="Software.ProgStudio" /> Group
        ''' </summary>
        Partial Public Class Software
            ''' <summary>
            ''' ProgExpress reads 197 and 198 directly and holds a nested Quickstart class with its
            ''' own range.
            ''' </summary>
            Public Class ProgExpress
                ''' <summary>
                ''' ShowProgExpressHelp (197) and ShowProgExpressInfo (198) are consecutive. The
                ''' getters open nothing.
                ''' </summary>
                Public Shared ReadOnly Property ShowProgExpressHelp() As String
                    Get
                        Return StringProvider.GetStringByID(197, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ShowProgExpressInfo() As String
                    Get
                        Return StringProvider.GetStringByID(198, False)
                    End Get
                End Property
                ''' <summary>
                ''' Quickstart reads the consecutive IDs 1890 to 1900 and then 1920.
                ''' </summary>
                Public Class Quickstart
                    ''' <summary>
                    ''' This property shares the Quickstart class's name and reads ID 1890.
                    ''' </summary>
                    Public Shared ReadOnly Property Quickstart() As String
                        Get
                            Return StringProvider.GetStringByID(1890, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' LedBusy (1891), LedPower (1892) and LedError (1893) are consecutive labels.
                    ''' </summary>
                    Public Shared ReadOnly Property LedBusy() As String
                        Get
                            Return StringProvider.GetStringByID(1891, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property LedPower() As String
                        Get
                            Return StringProvider.GetStringByID(1892, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property LedError() As String
                        Get
                            Return StringProvider.GetStringByID(1893, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' SoftwareModes (1894) through ChipPosition (1900) continue the consecutive
                    ''' run.
                    ''' </summary>
                    Public Shared ReadOnly Property SoftwareModes() As String
                        Get
                            Return StringProvider.GetStringByID(1894, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property ProcessSettings() As String
                        Get
                            Return StringProvider.GetStringByID(1895, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property LogArea() As String
                        Get
                            Return StringProvider.GetStringByID(1896, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property ProcessSteps() As String
                        Get
                            Return StringProvider.GetStringByID(1897, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' HelpManual (1898) and CompleteManual (1920) are separate entries.
                    ''' </summary>
                    Public Shared ReadOnly Property HelpManual() As String
                        Get
                            Return StringProvider.GetStringByID(1898, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property StartProcess() As String
                        Get
                            Return StringProvider.GetStringByID(1899, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property ChipPosition() As String
                        Get
                            Return StringProvider.GetStringByID(1900, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' ID 1920 stands apart from the 1890–1900 block.
                    ''' </summary>
                    Public Shared ReadOnly Property CompleteManual() As String
                        Get
                            Return StringProvider.GetStringByID(1920, False)
                        End Get
                    End Property
                End Class
            End Class
            Partial Public Class ProgStudio
                ''' <summary>
                ''' ProgStudio reads 1046, 1135, 1157 and 1875 directly and holds the Licenses,
                ''' Paths and Optionen groups.
                ''' </summary>
                Public Shared ReadOnly Property CommunityVersionNagText() As String
                    Get
                        Return StringProvider.GetStringByID(1046, False)
                    End Get
                End Property
                Public Shared ReadOnly Property Welcome() As String
                    Get
                        Return StringProvider.GetStringByID(1135, False)
                    End Get
                End Property
                ''' <summary>
                ''' Reads ID 1157 and is used as spelled.
                ''' </summary>
                Public Shared ReadOnly Property Contributer() As String
                    Get
                        Return StringProvider.GetStringByID(1157, False)
                    End Get
                End Property
                ''' <summary>
                ''' The value comes from the same text lookup as every label, not from any
                ''' configuration in this file.
                ''' </summary>
                Public Shared ReadOnly Property ProjectURL() As String
                    Get
                        Return StringProvider.GetStringByID(1875, False)
                    End Get
                End Property
                ''' <summary>
                ''' Licenses reads 1077, 1078, 1080 and 1081. ID 1079 is not read in this class.
                ''' </summary>
                Public Class Licenses
                    ''' <summary>
                    ''' Reads ID 1077. The getter determines no license; it only returns its text.
                    ''' </summary>
                    Public Shared ReadOnly Property LicenseCommunity() As String
                        Get
                            Return StringProvider.GetStringByID(1077, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property LicenseEducational() As String
                        Get
                            Return StringProvider.GetStringByID(1078, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property LicensePersonal() As String
                        Get
                            Return StringProvider.GetStringByID(1080, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' Reads ID 1081, the highest entry in Licenses.
                    ''' </summary>
                    Public Shared ReadOnly Property LicenseProfessional() As String
                        Get
                            Return StringProvider.GetStringByID(1081, False)
                        End Get
                    End Property
                End Class
                ''' <summary>
                ''' Paths holds one entry whose value comes from the same lookup as the display
                ''' strings.
                ''' </summary>
                Public Class Paths
                    ''' <summary>
                    ''' Reads ID 867. The result is whatever text the provider returns, with no path
                    ''' combining or existence check done here.
                    ''' </summary>
                    Public Shared ReadOnly Property ManualFilename() As String
                        Get
                            Return StringProvider.GetStringByID(867, False)
                        End Get
                    End Property
                End Class
                Partial Public Class Optionen
                    ''' <summary>
                    ''' ProjectsAndSystems (1326) and AlwaysShowErrorListIfBuildFails (1327) follow
                    ''' HexEditor's delta entries (1324 and 1325) numerically, which shows again
                    ''' that IDs do not track class boundaries.
                    ''' </summary>
                    Public Shared ReadOnly Property ProjectsAndSystems() As String
                        Get
                            Return StringProvider.GetStringByID(1326, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property AlwaysShowErrorListIfBuildFails() As String
                        Get
                            Return StringProvider.GetStringByID(1327, False)
                        End Get
                    End Property
                End Class
            End Class
        End Class
    End Class
End Class
End Namespace
