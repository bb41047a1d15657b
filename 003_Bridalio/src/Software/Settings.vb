' Exposes the program's stored options as shared, strongly typed properties, grouped into nested
' classes by area of the program. No property keeps a value of its own. A getter reads one
' numbered slot from RuntimeAccess.BxRuntimeAccess.SettingsLookup and turns it into the property
' type with the matching TypeConverter Extract. A setter turns the value back with that
' converter's ToDBString and writes the same slot. Load hands off to Initialize and Save to
' SaveSettings, and no accessor calls either one, so callers decide when the store is set up and
' when changes are handed on. The slot number is the only link between a property and its stored
' value, and no two properties here share one.
Namespace Software

	Public Class Settings

		''' <summary>
		''' This constant is the slot used by both accessors of TabWidth in SourceEditor. It is
		''' public, so other code can name this slot rather than repeat the literal. Changing the
		''' number moves TabWidth to another slot, and anything already stored under 52 would then
		''' no longer be read through TabWidth.
		''' </summary>
		Public Const ExportNumber As Integer = 52

		''' <summary>
		''' This only calls Initialize. Nothing in this class records or checks whether Load has
		''' run, so a property read before Load returns whatever Extract makes of SettingsLookup's
		''' contents at that moment.
		''' </summary>
		Public Shared Sub Load()
			RuntimeAccess.BxRuntimeAccess.Initialize()
		End Sub
		''' <summary>
		''' Setters write through SettingsLookup and never call SaveSettings themselves. A whole
		''' batch of assignments can therefore be followed by one Save, and any change that should
		''' be passed to SaveSettings has to be assigned before this call.
		''' </summary>
		Public Shared Sub Save()
			RuntimeAccess.BxRuntimeAccess.SaveSettings()
		End Sub

		''' <summary>
		''' Settings of the ProgExpress part. Its nested Other is a different class from
		''' BridalioHardware.Other, even though the names match.
		''' </summary>
		Public Class ProgExpress
			''' <summary>
			''' Slot 162 is used by no other property in this file. This value is therefore
			''' independent of the five string fields in ProgStudio.License, even though both deal
			''' with licensing text.
			''' </summary>
			Public Shared Property AdditionalLicences() As String
				Get
					' Every read does a fresh lookup and conversion; nothing is cached in this
					' class. A value written to slot 162 by any other code is therefore seen on
					' the next read.
					Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(162))
				End Get
				Set(ByVal Value As String)
					' Only the converted form returned by ToDBString is written to the slot; the
					' typed value passed in is not kept anywhere else.
					RuntimeAccess.BxRuntimeAccess.SettingsLookup(162) = TypeConverter.StringConverter.ToDBString(Value)
				End Set
			End Property
			''' <summary>
			''' Boolean slots round-trip through BooleanConverter. What Extract returns for a slot
			''' that was never written, or that holds text it cannot read, is decided by that
			''' converter, not here.
			''' </summary>
			Public Shared Property CustomWindowDecoration() As Boolean
				Get
					Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(175))
				End Get
				Set(ByVal Value As Boolean)
					RuntimeAccess.BxRuntimeAccess.SettingsLookup(175) = TypeConverter.BooleanConverter.ToDBString(Value)
				End Set
			End Property
			''' <summary>
			''' Held as a plain String in slot 184 with no format check. Any text assigned is
			''' converted by StringConverter and stored, whether or not it has the form the name
			''' suggests.
			''' </summary>
			Public Shared Property ReporterGUID() As String
				Get
					Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(184))
				End Get
				Set(ByVal Value As String)
					RuntimeAccess.BxRuntimeAccess.SettingsLookup(184) = TypeConverter.StringConverter.ToDBString(Value)
				End Set
			End Property
			''' <summary>
			''' Uses three consecutive slots, 71 to 73. AutoLoadOption is a bare Integer rather than
			''' an enum, and no range check happens here, so zero, negative and unused codes are all
			''' passed to IntegerConverter.ToDBString and stored.
			''' </summary>
			Public Class AutoLoadAndSave
				Public Shared Property AutoLoadOption() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(71))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(71) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				''' <summary>
				''' The path is stored as ordinary text. It is not normalized or checked for
				''' existence on either the get or the set side.
				''' </summary>
				Public Shared Property AutoLoadProjectPath() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(72))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(72) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property
				''' <summary>
				''' Slot 73 is distinct from ProjectandSystems.Autosave at 163, so switching one
				''' does not affect the other.
				''' </summary>
				Public Shared Property AutoSaveProject() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(73))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(73) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
			End Class
			''' <summary>
			''' Uses slots 74 to 77 plus 183. The three lock flags and the hash are separate slots,
			''' and nothing here keeps them consistent with each other, so code that changes one
			''' must update the related ones itself.
			''' </summary>
			Public Class OperatorMode
				Public Shared Property LockByPasswordActiv() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(74))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(74) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property LockIsActivated() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(75))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(75) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property LockModeSelection() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(76))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(76) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				''' <summary>
				''' This setter stores whatever string it is given through StringConverter. It
				''' neither computes nor compares a hash, so any hashing has to happen before the
				''' value is assigned, and any comparison happens in the caller.
				''' </summary>
				Public Shared Property LockPasswordHash() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(77))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(77) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property

				''' <summary>
				''' Slot 183 sits apart from the 74 to 77 block. Code that walks the operator-mode
				''' slots as a numeric range would therefore miss this one.
				''' </summary>
				Public Shared Property ActivateOpModeOnStartup() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(183))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(183) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
			End Class
			''' <summary>
			''' The form bounds are Rectangle values handled by RectangleConverter. The matching
			''' states in slots 81 and 83 are kept as plain Strings, unlike Surface.LastWindowState,
			''' which is typed as FormWindowState.
			''' </summary>
			Public Class Windows
				''' <summary>
				''' Rectangle is a structure, so the getter hands back a copy. To change one edge,
				''' read the value, change the local copy and assign the whole Rectangle back; only
				''' that assignment writes slot 80.
				''' </summary>
				Public Shared Property ChipBrowserRectangle() As System.Drawing.Rectangle
					Get
						Return TypeConverter.RectangleConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(80))
					End Get
					Set(ByVal Value As System.Drawing.Rectangle)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(80) = TypeConverter.RectangleConverter.ToDBString(Value)
					End Set
				End Property
				''' <summary>
				''' Kept as a String, not as a window-state enum. Any conversion to FormWindowState,
				''' and any handling of text that is not a valid state name, is left to the caller.
				''' </summary>
				Public Shared Property ChipBrowserState() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(81))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(81) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property MainFormRectangle() As System.Drawing.Rectangle
					Get
						Return TypeConverter.RectangleConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(82))
					End Get
					Set(ByVal Value As System.Drawing.Rectangle)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(82) = TypeConverter.RectangleConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property MainFormState() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(83))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(83) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property
			End Class
			''' <summary>
			''' The two update flags are separate slots, 78 and 79. Recording that the user has been
			''' asked therefore leaves the update setting itself unchanged, and the reverse holds
			''' too.
			''' </summary>
			Public Class Other
				Public Shared Property AutomaticSoftwareUpdates() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(78))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(78) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property UserAlreadyAskedForAutomaticSoftwareUpdates() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(79))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(79) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				''' <summary>
				''' Slot 84. Surface.Language under ProgStudio reads slot 59, so the two language
				''' settings are independent and changing one leaves the other as it was.
				''' </summary>
				Public Shared Property Language() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(84))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(84) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property

				''' <summary>
				''' The flag and the path in slot 121 are stored separately. Turning the flag off
				''' does not clear the path, and turning it on does not check that a path has been
				''' stored.
				''' </summary>
				Public Shared Property WorkDirectoryUsed() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(120))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(120) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property WorkDirectoryPath() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(121))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(121) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property
			End Class
		End Class

		''' <summary>
		''' Declares no properties of its own. Every value lives in one of its nested classes, and
		''' each of those follows the same pattern of reading a slot and converting it, or
		''' converting a value and writing the slot.
		''' </summary>
		Public Class BridalioHardware

			''' <summary>
			''' Each list sits in its own slot (90 to 94), and each count sits in a separate Integer
			''' slot (95 to 98). Nothing ties a count to its array's length, so a caller that
			''' replaces a list must also update the matching count, or the two can disagree.
			''' </summary>
			Public Class LastUsed
				''' <summary>
				''' Integer arrays go through IntegerArrayConverter in both directions. How an empty
				''' array or Nothing is encoded, and what comes back for it, is decided by that
				''' converter.
				''' </summary>
				Public Shared Property ChipVariantIDs() As Integer()
					Get
						Return TypeConverter.IntegerArrayConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(90))
					End Get
					Set(ByVal Value As Integer())
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(90) = TypeConverter.IntegerArrayConverter.ToDBString(Value)
					End Set
				End Property
				''' <summary>
				''' Writing an element of the array returned by the getter does not run this setter,
				''' so slot 91 is not rewritten. To change one entry, read the array, change it and
				''' assign the whole array back.
				''' </summary>
				Public Shared Property Chips() As String()
					Get
						Return TypeConverter.StringArrayConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(91))
					End Get
					Set(ByVal Value As String())
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(91) = TypeConverter.StringArrayConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property Files() As String()
					Get
						Return TypeConverter.StringArrayConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(92))
					End Get
					Set(ByVal Value As String())
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(92) = TypeConverter.StringArrayConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property Filters() As String()
					Get
						Return TypeConverter.StringArrayConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(93))
					End Get
					Set(ByVal Value As String())
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(93) = TypeConverter.StringArrayConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property Projects() As String()
					Get
						Return TypeConverter.StringArrayConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(94))
					End Get
					Set(ByVal Value As String())
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(94) = TypeConverter.StringArrayConverter.ToDBString(Value)
					End Set
				End Property
				''' <summary>
				''' A plain Integer in slot 95, independent of Chips in slot 91. For example,
				''' assigning a three-element Chips array leaves NumberOfChips unchanged until it is
				''' also set to 3.
				''' </summary>
				Public Shared Property NumberOfChips() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(95))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(95) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property NumberOfFiles() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(96))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(96) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property NumberOfFilters() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(97))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(97) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property NumberOfProjects() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(98))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(98) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
			End Class
			''' <summary>
			''' Holds two flags, in slots 99 and 171. The extra parentheses around the lookup in
			''' these getters do not change the value read; in Visual Basic they only make the
			''' argument be passed by value.
			''' </summary>
			Public Class Messages
				Public Shared Property MsgWarningFileSize() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract((RuntimeAccess.BxRuntimeAccess.SettingsLookup(99)))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(99) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property MsgWarningChipPositionSpecial() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract((RuntimeAccess.BxRuntimeAccess.SettingsLookup(171)))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(171) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
			End Class
			''' <summary>
			''' Each sound pairs a flag (100, 101) with a file path (102, 103). A path stays stored
			''' while its flag is off, and nothing here checks that it names an existing file.
			''' </summary>
			Public Class Sound
				Public Shared Property PlaySoundProcessFailed() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(100))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(100) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property PlaySoundProcessFinished() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(101))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(101) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property SoundProcessFailedPath() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(102))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(102) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property SoundProcessFinishedPath() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(103))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(103) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property
			End Class


			''' <summary>
			''' Slots 85 to 89 hold the first five values, and the last three sit at 119, 159 and
			''' 160. The three verify flags are independent Booleans, so any combination can be
			''' stored, including all of them off.
			''' </summary>
			Public Class ChipProgramming
				''' <summary>
				''' An Integer code rather than an enum, with no validation here. Callers decide
				''' which values are meaningful and how any other value is treated.
				''' </summary>
				Public Shared Property ByteOrderAt16BitChips() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(85))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(85) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				''' <summary>
				''' Declared as Integer, not Byte, so values outside 0 to 255 are accepted and
				''' stored. Any narrowing to a single byte has to happen in the code that uses the
				''' value.
				''' </summary>
				Public Shared Property FillUnusedBytesWith() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(86))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(86) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property RunVerifyMax() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(87))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(87) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property RunVerifyMin() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(88))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(88) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property RunVerifyNominal() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(89))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(89) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property MirrorBufferDataOnHigherChipAddressLines() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(119))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(119) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property OverCurrentMonitorung() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(159))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(159) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property TestPinContacts() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(160))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(160) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
			End Class

			''' <summary>
			''' CustomColors is declared as Int32(), which is the same type as Integer() in Visual
			''' Basic. It therefore uses IntegerArrayConverter exactly as ChipVariantIDs does, under
			''' its own slot 173.
			''' </summary>
			Public Class Other
				Public Shared Property CalculateChipChecksums() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(172))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(172) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property CustomColors() As Int32()
					Get
						Return TypeConverter.IntegerArrayConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(173))
					End Get
					Set(ByVal Value As Int32())
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(173) = TypeConverter.IntegerArrayConverter.ToDBString(Value)
					End Set
				End Property
			End Class

		End Class

		''' <summary>
		''' Holds two properties directly, in slots 148 and 149, plus one nested class per area of
		''' the tool. Slot numbers are not ordered by class: Assembler alone uses 14 to 19, 122, 140
		''' to 142, 174, 181 and 185 to 188. Picking a slot for a new property therefore means
		''' checking every class in this file, not just the nearby ones.
		''' </summary>
		Public Class ProgStudio
			''' <summary>
			''' Declared without parentheses and with a lower-case value parameter, but it works
			''' like every other property here: there is no backing field, and each access goes to
			''' slot 148.
			''' </summary>
			Public Shared Property LastLoadingTime As Integer
				Get
					Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(148))
				End Get
				Set(value As Integer)
					RuntimeAccess.BxRuntimeAccess.SettingsLookup(148) = TypeConverter.IntegerConverter.ToDBString(value)
				End Set
			End Property
			''' <summary>
			''' The whole list lives in one slot, and each assignment replaces all of it. There is
			''' no member for adding or removing a single tool, so callers read, modify and reassign
			''' the full array.
			''' </summary>
			Public Shared Property ExternalTools As String()
				Get
					Return TypeConverter.StringArrayConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(149))
				End Get
				Set(value As String())
					RuntimeAccess.BxRuntimeAccess.SettingsLookup(149) = TypeConverter.StringArrayConverter.ToDBString(value)
				End Set
			End Property
			''' <summary>
			''' Uses slots 53, 55, 57, 112, 126 and 143. LastProjectPath and DefaultProjectPath are
			''' independent strings. AutoloadLastProject and TryToLoadMain only store flags; this
			''' class performs no loading itself.
			''' </summary>
			Public Class Projectmanager
				Public Shared Property AutoloadLastProject As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(53))
					End Get
					Set(value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(53) = TypeConverter.BooleanConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property ShowTooltipps As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(55))
					End Get
					Set(value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(55) = TypeConverter.BooleanConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property TryToLoadMain() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(57))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(57) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property LastProjectPath() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(112))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(112) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property DefaultProjectPath() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(126))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(126) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property
				''' <summary>
				''' A single String in slot 143, unlike ExternalTools, which is a String array. Any
				''' list structure packed inside this text is left to the code that reads and writes
				''' it.
				''' </summary>
				Public Shared Property UserApplications() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(143))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(143) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property
			End Class
			''' <summary>
			''' Each recent list and its count are separate slots: RecentFiles at 110 with
			''' RecentFileCount at 58, and RecentProjects at 111 with RecentProjectCount at 127.
			''' Nothing trims a list to its count, so storing five entries in RecentFiles with
			''' RecentFileCount 3 keeps all five entries stored.
			''' </summary>
			Public Class Surface
				Public Shared Property RestoreLayoutAfterRestart As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(54))
					End Get
					Set(value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(54) = TypeConverter.BooleanConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property ShowStartpage As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(56))
					End Get
					Set(value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(56) = TypeConverter.BooleanConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property RecentFileCount As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(58))
					End Get
					Set(value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(58) = TypeConverter.IntegerConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property Language As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(59))
					End Get
					Set(value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(59) = TypeConverter.StringConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property RecentFiles As String()
					Get
						Return TypeConverter.StringArrayConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(110))
					End Get
					Set(value As String())
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(110) = TypeConverter.StringArrayConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property RecentProjects As String()
					Get
						Return TypeConverter.StringArrayConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(111))
					End Get
					Set(value As String())
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(111) = TypeConverter.StringArrayConverter.ToDBString(value)
					End Set
				End Property
				''' <summary>
				''' The layout is kept whole as one string in slot 113, like MenuLayout in 114. Its
				''' content is neither parsed nor checked here, so malformed text is stored as it
				''' is.
				''' </summary>
				Public Shared Property DockingLayout As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(113))
					End Get
					Set(value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(113) = TypeConverter.StringConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property MenuLayout As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(114))
					End Get
					Set(value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(114) = TypeConverter.StringConverter.ToDBString(value)
					End Set
				End Property
				''' <summary>
				''' The same copy rule as in the Windows class applies: Rectangle is a structure, so
				''' only assigning a complete Rectangle writes slot 115.
				''' </summary>
				Public Shared Property LastWindowBounds As System.Drawing.Rectangle
					Get
						Return TypeConverter.RectangleConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(115))
					End Get
					Set(value As System.Drawing.Rectangle)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(115) = TypeConverter.RectangleConverter.ToDBString(value)
					End Set
				End Property
				''' <summary>
				''' WindowStateConverter hands callers a FormWindowState directly. This differs from
				''' the String state fields in ProgExpress.Windows, which need their own conversion.
				''' </summary>
				Public Shared Property LastWindowState As System.Windows.Forms.FormWindowState
					Get
						Return TypeConverter.WindowStateConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(116))
					End Get
					Set(value As System.Windows.Forms.FormWindowState)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(116) = TypeConverter.WindowStateConverter.ToDBString(value)
					End Set
				End Property
				''' <summary>
				''' An Integer index with no bounds check, so an out-of-range theme number is stored
				''' as it is given.
				''' </summary>
				Public Shared Property ThemeNumber As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(117))
					End Get
					Set(value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(117) = TypeConverter.IntegerConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property UseDifferentColorForModifiedDocumentTabs As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(123))
					End Get
					Set(value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(123) = TypeConverter.BooleanConverter.ToDBString(value)
					End Set
				End Property

				Public Shared Property RecentProjectCount As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(127))
					End Get
					Set(value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(127) = TypeConverter.IntegerConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property ShowStatusbar As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(128))
					End Get
					Set(value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(128) = TypeConverter.BooleanConverter.ToDBString(value)
					End Set
				End Property
			End Class
			''' <summary>
			''' The four output switches in slots 15 to 18 are independent Booleans, so any
			''' combination can be selected, including none. The three extension strings (140 to
			''' 142) are stored exactly as assigned, with or without a leading dot, since nothing
			''' here normalizes them.
			''' </summary>
			Public Class Assembler
				Public Shared Property OpenOutputWindow() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(14))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(14) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property CreateBinaryOutput() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(15))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(15) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property CreateIntelHexOutput() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(16))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(16) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property CreateMotorolaSRecordOutput() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(17))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(17) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property CreateGlobalLabelOutput() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(18))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(18) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				''' <summary>
				''' An Integer code with no enum or range check. It has the same shape as the three
				''' action codes in BuildandRun (129 to 131), but uses its own slot.
				''' </summary>
				Public Shared Property ActionBeforeAssemble() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(19))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(19) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property SetBinaryOutputToProgramSegementSize As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(122))
					End Get
					Set(value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(122) = TypeConverter.BooleanConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property IntelHexExtention As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(140))
					End Get
					Set(value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(140) = TypeConverter.StringConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property MotorolaExtention As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(141))
					End Get
					Set(value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(141) = TypeConverter.StringConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property BinaryExtention As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(142))
					End Get
					Set(value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(142) = TypeConverter.StringConverter.ToDBString(value)
					End Set
				End Property
				''' <summary>
				''' No range check happens here, so zero and negative lengths are stored like any
				''' other Integer. Any limit has to be checked by the code that writes the records.
				''' </summary>
				Public Shared Property IntelHexRecordLength() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(174))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(174) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property SupportMovBitBit As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(181))
					End Get
					Set(value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(181) = TypeConverter.BooleanConverter.ToDBString(value)
					End Set
				End Property
				''' <summary>
				''' The format and the separator (185, 186) are stored as Integer codes, not as
				''' characters or enums. Their meaning is set by the code that reads them.
				''' </summary>
				Public Shared Property GlobalLabelOutputFormat As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(185))
					End Get
					Set(ByVal value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(185) = TypeConverter.IntegerConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property GlobalLabelSeparator As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(186))
					End Get
					Set(ByVal value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(186) = TypeConverter.IntegerConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property GlobalLabelOutputWithEqu As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(187))
					End Get
					Set(value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(187) = TypeConverter.BooleanConverter.ToDBString(value)
					End Set
				End Property
				''' <summary>
				''' The file name is kept as plain text in slot 188. No path check or extension
				''' handling takes place here.
				''' </summary>
				Public Shared Property GlobalLabelOutputFileName As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(188))
					End Get
					Set(value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(188) = TypeConverter.StringConverter.ToDBString(value)
					End Set
				End Property
			End Class
			''' <summary>
			''' Slots 36 to 42 hold the refresh interval and the update switches, 165 to 170 the
			''' number base of each view, and 182 the leading-zero flag. The six Base properties are
			''' separate Integers, so changing one window's base leaves the others untouched.
			''' </summary>
			Public Class Debugger
				''' <summary>
				''' Stored as a bare Integer with no lower bound, so this setter accepts zero or
				''' negative intervals.
				''' </summary>
				Public Shared Property RefreshInterval() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(36))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(36) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property UpdateMonitor() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(37))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(37) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property EditAndContinue() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(38))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(38) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property UpdateEditor() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(39))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(39) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property UpdateRAMWindow() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(40))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(40) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property UpdateWatchlists() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(41))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(41) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property UpdateXRAM() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(42))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(42) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property BaseLocalsWindow() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(165))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(165) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property BaseWatch1Window() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(166))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(166) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property BaseWatch2Window() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(167))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(167) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property BaseWatch3Window() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(168))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(168) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property BaseRamWindow() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(169))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(169) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property BaseExternalRamWindow() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(170))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(170) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property ShowLeadingZeros() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(182))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(182) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
			End Class
			''' <summary>
			''' Uses slots 20 to 35 in declaration order, then 124 and 125. V24Speed is kept as a
			''' String, while V24Port and Interface are Integers, so a speed is stored as text and
			''' is not parsed here. Each Action flag is its own slot, so any combination of them can
			''' be stored.
			''' </summary>
			Public Class AtmelFlip
				Public Shared Property Controller() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(20))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(20) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property V24Speed() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(21))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(21) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property
				''' <summary>
				''' The brackets let the keyword Interface serve as a property name. Callers reach
				''' it through the class name without brackets. Silabs has its own Interface in slot
				''' 146, which is independent of this one in slot 22.
				''' </summary>
				Public Shared Property [Interface]() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(22))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(22) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property OneClickISP() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(23))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(23) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property V24Port() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(24))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(24) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property AutoISP() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(25))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(25) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property AutoStart() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(26))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(26) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property ActionDelete() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(27))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(27) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property ActionEmptyTest() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(28))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(28) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property ActionProgram() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(29))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(29) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property PSENislowActive() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(30))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(30) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property ResetisHighActive() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(31))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(31) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property SetBootloaderBit() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(32))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(32) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property ActionValidate() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(33))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(33) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property X2() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(34))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(34) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				''' <summary>
				''' An Integer level with no range check here, so any value is stored as given.
				''' </summary>
				Public Shared Property ReadProtectionLevel() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(35))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(35) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property PulseResetPin() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(124))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(124) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				''' <summary>
				''' Held as a signed Integer, so an address above Integer.MaxValue cannot be
				''' assigned. No other lower or upper bound is enforced here.
				''' </summary>
				Public Shared Property StartAddress() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(125))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(125) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
			End Class
			''' <summary>
			''' Uses slots 43 to 51, then ExportNumber (52) for TabWidth, then 138 and 139. The
			''' nested Styles class continues at 61 to 70. TabWidth is the only property in the file
			''' whose slot comes from the named constant instead of a literal.
			''' </summary>
			Public Class SourceEditor
				Public Shared Property AutoCorrectCase() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(43))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(43) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property ShowContentDividers() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(44))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(44) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property ConvertTabsToWhitespace() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(45))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(45) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property ShowLineNumbers() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(46))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(46) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property MarkCurrentLine() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(47))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(47) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property MarkModifiedLines() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(48))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(48) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property ShowTabs() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(49))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(49) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property ShowWhitespace() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(50))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(50) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property WordWrap() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(51))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(51) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				''' <summary>
				''' Example: setting TabWidth to 4 passes 4 to IntegerConverter.ToDBString and
				''' stores the result under slot 52, and a later read passes that stored value back
				''' through IntegerConverter.Extract. A width of zero or less is not rejected here.
				''' </summary>
				Public Shared Property TabWidth() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(ExportNumber))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(ExportNumber) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				''' <summary>
				''' An Integer with no check. It sits alongside ColumnNumberBase at 139, and each
				''' one is stored independently.
				''' </summary>
				Public Shared Property LineNumberBase As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(138))
					End Get
					Set(value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(138) = TypeConverter.IntegerConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property ColumnNumberBase As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(139))
					End Get
					Set(value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(139) = TypeConverter.IntegerConverter.ToDBString(value)
					End Set
				End Property
				''' <summary>
				''' Holds nine ColoredFont slots (61 to 69) and the UseDefaults flag at 70. The flag
				''' is a separate slot, so setting it neither resets nor overwrites the stored
				''' fonts.
				''' </summary>
				Public Class Styles
					''' <summary>
					''' ColoredFont values pass through ColoredFontConverter. Each get calls Extract
					''' again, and changes made to a returned object reach the slot only when that
					''' object is assigned back through this setter.
					''' </summary>
					Public Shared Property NormalText() As ColoredFont
						Get
							Return TypeConverter.ColoredFontConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(61))
						End Get
						Set(ByVal Value As ColoredFont)
							RuntimeAccess.BxRuntimeAccess.SettingsLookup(61) = TypeConverter.ColoredFontConverter.ToDBString(Value)
						End Set
					End Property
					Public Shared Property AssemblerKeyword() As ColoredFont
						Get
							Return TypeConverter.ColoredFontConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(62))
						End Get
						Set(ByVal Value As ColoredFont)
							RuntimeAccess.BxRuntimeAccess.SettingsLookup(62) = TypeConverter.ColoredFontConverter.ToDBString(Value)
						End Set
					End Property
					Public Shared Property Keyword() As ColoredFont
						Get
							Return TypeConverter.ColoredFontConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(63))
						End Get
						Set(ByVal Value As ColoredFont)
							RuntimeAccess.BxRuntimeAccess.SettingsLookup(63) = TypeConverter.ColoredFontConverter.ToDBString(Value)
						End Set
					End Property
					''' <summary>
					''' The brackets are needed because Operator is a Visual Basic keyword. The
					''' property is otherwise the same as its neighbours, using slot 64.
					''' </summary>
					Public Shared Property [Operator]() As ColoredFont
						Get
							Return TypeConverter.ColoredFontConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(64))
						End Get
						Set(ByVal Value As ColoredFont)
							RuntimeAccess.BxRuntimeAccess.SettingsLookup(64) = TypeConverter.ColoredFontConverter.ToDBString(Value)
						End Set
					End Property
					Public Shared Property Label() As ColoredFont
						Get
							Return TypeConverter.ColoredFontConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(65))
						End Get
						Set(ByVal Value As ColoredFont)
							RuntimeAccess.BxRuntimeAccess.SettingsLookup(65) = TypeConverter.ColoredFontConverter.ToDBString(Value)
						End Set
					End Property
					Public Shared Property Directive() As ColoredFont
						Get
							Return TypeConverter.ColoredFontConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(66))
						End Get
						Set(ByVal Value As ColoredFont)
							RuntimeAccess.BxRuntimeAccess.SettingsLookup(66) = TypeConverter.ColoredFontConverter.ToDBString(Value)
						End Set
					End Property
					Public Shared Property Comment() As ColoredFont
						Get
							Return TypeConverter.ColoredFontConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(67))
						End Get
						Set(ByVal Value As ColoredFont)
							RuntimeAccess.BxRuntimeAccess.SettingsLookup(67) = TypeConverter.ColoredFontConverter.ToDBString(Value)
						End Set
					End Property
					Public Shared Property CommentDelimiter() As ColoredFont
						Get
							Return TypeConverter.ColoredFontConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(68))
						End Get
						Set(ByVal Value As ColoredFont)
							RuntimeAccess.BxRuntimeAccess.SettingsLookup(68) = TypeConverter.ColoredFontConverter.ToDBString(Value)
						End Set
					End Property
					Public Shared Property URLInComment() As ColoredFont
						Get
							Return TypeConverter.ColoredFontConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(69))
						End Get
						Set(ByVal Value As ColoredFont)
							RuntimeAccess.BxRuntimeAccess.SettingsLookup(69) = TypeConverter.ColoredFontConverter.ToDBString(Value)
						End Set
					End Property
					Public Shared Property UseDefaults() As Boolean
						Get
							Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(70))
						End Get
						Set(ByVal Value As Boolean)
							RuntimeAccess.BxRuntimeAccess.SettingsLookup(70) = TypeConverter.BooleanConverter.ToDBString(Value)
						End Set
					End Property
				End Class
			End Class
			''' <summary>
			''' Five String slots, 104 to 108, each handled by StringConverter like any other text.
			''' Nothing here checks the key fields or relates them to each other, and
			''' AdditionalLicences in ProgExpress is a separate slot (162).
			''' </summary>
			Public Class License
				Public Shared Property Licensee() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(104))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(104) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property Company() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(105))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(105) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property Mask() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(106))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(106) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property ActivationKey() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(107))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(107) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property ProductKey() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(108))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(108) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property
			End Class
			''' <summary>
			''' Two Date slots, 109 and 118, which are not adjacent. FirstProgramStart is not
			''' guarded against being written again, so any assignment overwrites the stored date.
			''' </summary>
			Public Class Statistics
				''' <summary>
				''' Dates go through DateConverter in both directions. Which parts of the value,
				''' such as time of day or kind, survive the round trip is decided by that
				''' converter.
				''' </summary>
				Public Shared Property LastProgramStart() As Date
					Get
						Return TypeConverter.DateConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(109))
					End Get
					Set(ByVal Value As Date)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(109) = TypeConverter.DateConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property FirstProgramStart() As Date
					Get
						Return TypeConverter.DateConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(118))
					End Get
					Set(ByVal Value As Date)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(118) = TypeConverter.DateConverter.ToDBString(Value)
					End Set
				End Property
			End Class
			''' <summary>
			''' Three Integer codes at 129 to 131, with no enum or range checks. The meaning of each
			''' value belongs to the code that acts on it.
			''' </summary>
			Public Class BuildandRun
				Public Shared Property ActionBeforeBuild() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(129))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(129) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property ActionBeforeRunIfProjectIsOutOfDate() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(130))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(130) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property ActionBeforeRunIfBuildFailed() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(131))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(131) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
			End Class
			''' <summary>
			''' The Autosave flag at 163 and the interval at 164 are independent. The interval stays
			''' stored while Autosave is off, and no minimum is enforced, so zero is accepted.
			''' AutoSaveProject in AutoLoadAndSave is a different slot (73).
			''' </summary>
			Public Class ProjectandSystems
				Public Shared Property AlwaysShowErrorsIfBuildFailed() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(132))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(132) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property ShowOutputWindowWhenBuildStarts() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(133))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(133) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property Autosave() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(163))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(163) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property AutoSaveIntervall() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(164))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(164) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
			End Class
			''' <summary>
			''' Two tool paths, in slots 134 and 158, stored as text without checking that the files
			''' exist.
			''' </summary>
			Public Class Disassembler
				Public Shared Property PathToDIS8051() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(134))
					End Get
					Set(ByVal Value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(134) = TypeConverter.StringConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property PathToD52() As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(158))
					End Get
					Set(value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(158) = TypeConverter.StringConverter.ToDBString(value)
					End Set
				End Property
			End Class
			''' <summary>
			''' IncludeDirs keeps every directory in one String array slot (135). Adding a directory
			''' means reading the array, building a longer one and assigning it back.
			''' </summary>
			Public Class Compiler
				Public Shared Property IncludeDirs As String()
					Get
						Return TypeConverter.StringArrayConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(135))
					End Get
					Set(ByVal Value As String())
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(135) = TypeConverter.StringArrayConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property CreatePreprocessorFile() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(136))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(136) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property CompileInBackground() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(137))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(137) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property ShowProfilingInfo As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(153))
					End Get
					Set(value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(153) = TypeConverter.BooleanConverter.ToDBString(value)
					End Set
				End Property
			End Class
			''' <summary>
			''' Two flags, at 144 and 150, each read and written on its own. Nothing links one to
			''' the other.
			''' </summary>
			Public Class Cypress
				Public Shared Property BuildBeforeLoad As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(144))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(144) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property ProgrammEEProm() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(150))
					End Get
					Set(ByVal value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(150) = TypeConverter.BooleanConverter.ToDBString(value)
					End Set
				End Property
			End Class
			''' <summary>
			''' Holds the build flag at 145 and an Integer interface code at 146. The code is not
			''' range-checked, and it does not share a slot with the Interface property in the
			''' AtmelFlip class.
			''' </summary>
			Public Class Silabs
				Public Shared Property BuildBeforeISP As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(145))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(145) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property [Interface]() As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(146))
					End Get
					Set(ByVal Value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(146) = TypeConverter.IntegerConverter.ToDBString(Value)
					End Set
				End Property
			End Class
			''' <summary>
			''' Holds two flags (161 and 180), plus the nested Documents class at 151 and 152.
			''' CheckForUpdatesOnStartup and ProgExpress.Other.AutomaticSoftwareUpdates (78) are
			''' distinct slots, so setting one leaves the other unchanged.
			''' </summary>
			Public Class Environment
				Public Shared Property GodMode() As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(161))
					End Get
					Set(ByVal Value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(161) = TypeConverter.BooleanConverter.ToDBString(Value)
					End Set
				End Property
				Public Shared Property CheckForUpdatesOnStartup As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(180))
					End Get
					Set(value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(180) = TypeConverter.BooleanConverter.ToDBString(value)
					End Set
				End Property
				''' <summary>
				''' AutoLoadExternalModifications is stored independently of
				''' CheckForExternalModifications. Nothing here turns it off when checking is
				''' disabled, so both combinations can be stored.
				''' </summary>
				Public Class Documents
					Public Shared Property CheckForExternalModifications As Boolean
						Get
							Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(151))
						End Get
						Set(value As Boolean)
							RuntimeAccess.BxRuntimeAccess.SettingsLookup(151) = TypeConverter.BooleanConverter.ToDBString(value)
						End Set
					End Property
					Public Shared Property AutoLoadExternalModifications As Boolean
						Get
							Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(152))
						End Get
						Set(value As Boolean)
							RuntimeAccess.BxRuntimeAccess.SettingsLookup(152) = TypeConverter.BooleanConverter.ToDBString(value)
						End Set
					End Property
				End Class
			End Class
			''' <summary>
			''' The path sits at 154, the optimize level and output code are Integers at 155 and
			''' 157, and the debug flag is at 156. The two Integers are stored without range checks.
			''' </summary>
			Public Class Keil
				Public Shared Property KeilC51Path As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(154))
					End Get
					Set(value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(154) = TypeConverter.StringConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property OptimizeLevel As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(155))
					End Get
					Set(value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(155) = TypeConverter.IntegerConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property C51Debug As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(156))
					End Get
					Set(value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(156) = TypeConverter.BooleanConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property C51Output As Integer
					Get
						Return TypeConverter.IntegerConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(157))
					End Get
					Set(value As Integer)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(157) = TypeConverter.IntegerConverter.ToDBString(value)
					End Set
				End Property
			End Class

			''' <summary>
			''' A single String at 176 with no format check on the text before it is stored. It is
			''' separate from ReporterGUID in ProgExpress (184).
			''' </summary>
			Public Class Bugs
				Public Shared Property ReporterEmail As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(176))
					End Get
					Set(value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(176) = TypeConverter.StringConverter.ToDBString(value)
					End Set
				End Property
			End Class
			''' <summary>
			''' Enabled, Folder and IncludeDebugMessages occupy slots 177 to 179. The folder stays
			''' stored whether or not logging is enabled. IncludeDebugMessages is its own flag, so
			''' it can hold true while Enabled holds false.
			''' </summary>
			Public Class Logging
				Public Shared Property Enabled As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(177))
					End Get
					Set(value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(177) = TypeConverter.BooleanConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property Folder As String
					Get
						Return TypeConverter.StringConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(178))
					End Get
					Set(value As String)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(178) = TypeConverter.StringConverter.ToDBString(value)
					End Set
				End Property
				Public Shared Property IncludeDebugMessages As Boolean
					Get
						Return TypeConverter.BooleanConverter.Extract(RuntimeAccess.BxRuntimeAccess.SettingsLookup(179))
					End Get
					Set(value As Boolean)
						RuntimeAccess.BxRuntimeAccess.SettingsLookup(179) = TypeConverter.BooleanConverter.ToDBString(value)
					End Set
				End Property
			End Class
		End Class
	End Class

End Namespace
