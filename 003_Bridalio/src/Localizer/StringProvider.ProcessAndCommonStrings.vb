' Groups a large set of text entries into classes nested under StringProvider.Strings, so a caller
' writes a path such as StringProvider.Strings.Chip.Process.ProcessFailed instead of a raw number.
' Chip holds Methods (with ProgrammerJobDoingString and PinConnectTest), Process, Production and
' Errors, while Common, Edit, Options and Files sit beside Chip directly under Strings. A property
' read goes straight to the outer class's shared GetStringByID and returns its answer. None of
' these classes declares a field, so they share no state of their own and their properties can be
' read in any order. Every call in this file passes False as the second argument, and within the
' file no ID is used twice.
Namespace Localizer
Partial Public Class StringProvider
	Partial Public Class Strings
		Partial Public Class Chip
			Partial Public Class Methods
				Partial Public Class ProgrammerJobDoingString
					''' <summary>
					''' Callers reach this as
					''' StringProvider.Strings.Chip.Methods.ProgrammerJobDoingString.ProgrammerJobDoingStringCheckISPSupplyVoltage.
					''' The class name is repeated inside the property name, so the path names it
					''' twice.
					''' </summary>
					Public Shared ReadOnly Property ProgrammerJobDoingStringCheckISPSupplyVoltage() As String
						Get
							' Each property here follows one pattern: pass a fixed numeric ID to
							' StringProvider.GetStringByID with False as the second argument, and
							' return the result unchanged. The number is the only link between the
							' property and its text. Changing it makes the property show a
							' different entry, and nothing in this class checks that the ID fits
							' the name.
							' Nothing is stored between calls. Each read runs the lookup again, so
							' the caller gets whatever GetStringByID returns at that moment, for
							' example after the language has been switched.
							Return StringProvider.GetStringByID(1868, False)
						End Get
					End Property
					''' <summary>
					''' Its sibling reads 1868 and this one reads 1884. The two are 16 apart, so IDs
					''' in one class need not be consecutive. Each class in this file does list its
					''' properties in ascending ID order, which is the easiest place to keep a new
					''' one.
					''' </summary>
					Public Shared ReadOnly Property ProgrammerJobDoingStringVerifyChipOptions() As String
						Get
							Return StringProvider.GetStringByID(1884, False)
						End Get
					End Property
				End Class
				''' <summary>
				''' Sits beside ProgrammerJobDoingString inside Methods but, unlike it, is not
				''' declared Partial. Its four properties use the unbroken run 1467 to 1470.
				''' </summary>
				Public Class PinConnectTest
					''' <summary>
					''' The numbered error properties line up with their IDs: error N reads entry
					''' 1466 + N, so error 1 reads 1467 and error 3 reads 1469. Nothing computes
					''' this. Each property hard-codes its number, so renumbering one breaks the
					''' pattern without a compile error.
					''' </summary>
					Public Shared ReadOnly Property PinConnectError1() As String
						Get
							Return StringProvider.GetStringByID(1467, False)
						End Get
					End Property
					Public Shared ReadOnly Property PinConnectError2() As String
						Get
							Return StringProvider.GetStringByID(1468, False)
						End Get
					End Property
					Public Shared ReadOnly Property PinConnectError3() As String
						Get
							Return StringProvider.GetStringByID(1469, False)
						End Get
					End Property
					''' <summary>
					''' The title entry 1470 directly follows the three numbered errors it heads.
					''' </summary>
					Public Shared ReadOnly Property PinContactErrorsTitle() As String
						Get
							Return StringProvider.GetStringByID(1470, False)
						End Get
					End Property
				End Class
			End Class
			''' <summary>
			''' Nested in Chip rather than Methods, so the path is
			''' StringProvider.Strings.Chip.Process. Its IDs climb from 202 to 1873, and several
			''' name families here, such as Start, Stop and Description, do not share one ID block.
			''' </summary>
			Public Class Process
				''' <summary>
				''' Reads 202, far below the other Stop properties at 1774 to 1777. A shared name
				''' prefix says nothing about how close two IDs are.
				''' </summary>
				Public Shared ReadOnly Property StopCurrentJob() As String
					Get
						Return StringProvider.GetStringByID(202, False)
					End Get
				End Property
				''' <summary>
				''' WaitForChipInserted (219) and WaitForChipRemoved (220) are adjacent entries. A
				''' caller waiting on a socket picks one of them, since nothing here knows which
				''' state applies.
				''' </summary>
				Public Shared ReadOnly Property WaitForChipInserted() As String
					Get
						Return StringProvider.GetStringByID(219, False)
					End Get
				End Property
				Public Shared ReadOnly Property WaitForChipRemoved() As String
					Get
						Return StringProvider.GetStringByID(220, False)
					End Get
				End Property
				Public Shared ReadOnly Property InsertDestinationChip() As String
					Get
						Return StringProvider.GetStringByID(257, False)
					End Get
				End Property
				''' <summary>
				''' PleaseChooseAChip (268) and the longer PleaseChooseAChipBeforeChipOptions (1528)
				''' are separate entries. Swapping one for the other shows different text without
				''' any error.
				''' </summary>
				Public Shared ReadOnly Property PleaseChooseAChip() As String
					Get
						Return StringProvider.GetStringByID(268, False)
					End Get
				End Property
				''' <summary>
				''' ProcessFailed, ProcessFinished and ProcessStopped use the run 275 to 277. Each
				''' outcome is its own lookup, so a caller reporting a result reads exactly one of
				''' the three.
				''' </summary>
				Public Shared ReadOnly Property ProcessFailed() As String
					Get
						Return StringProvider.GetStringByID(275, False)
					End Get
				End Property
				Public Shared ReadOnly Property ProcessFinished() As String
					Get
						Return StringProvider.GetStringByID(276, False)
					End Get
				End Property
				Public Shared ReadOnly Property ProcessStopped() As String
					Get
						Return StringProvider.GetStringByID(277, False)
					End Get
				End Property
				Public Shared ReadOnly Property SourceLongerChip() As String
					Get
						Return StringProvider.GetStringByID(289, False)
					End Get
				End Property
				''' <summary>
				''' StartProcessAt reads 290, while the similarly named StartProcess further down
				''' reads 1201.
				''' </summary>
				Public Shared ReadOnly Property StartProcessAt() As String
					Get
						Return StringProvider.GetStringByID(290, False)
					End Get
				End Property
				Public Shared ReadOnly Property InvalidProcessStep() As String
					Get
						Return StringProvider.GetStringByID(1174, False)
					End Get
				End Property
				Public Shared ReadOnly Property SpecifyDetailForEachProgrammer() As String
					Get
						Return StringProvider.GetStringByID(1176, False)
					End Get
				End Property
				''' <summary>
				''' Other start entries sit in the 1231 to 1234 block, so this 1201 entry is
				''' separate from all of them.
				''' </summary>
				Public Shared ReadOnly Property StartProcess() As String
					Get
						Return StringProvider.GetStringByID(1201, False)
					End Get
				End Property
				''' <summary>
				''' The Start entries run 1231 Copy, 1232 Program, 1233 Read, 1234 Production. The
				''' Description entries run 1235 Program, 1236 Copy, 1237 Read, 1238 Production. A
				''' caller cannot map a job's Start ID to its Description ID with one offset: Copy
				''' goes from 1231 to 1236 (plus 5), while Program goes from 1232 to 1235 (plus 3).
				''' </summary>
				Public Shared ReadOnly Property StartCopyProcess() As String
					Get
						Return StringProvider.GetStringByID(1231, False)
					End Get
				End Property
				Public Shared ReadOnly Property StartProgramProcess() As String
					Get
						Return StringProvider.GetStringByID(1232, False)
					End Get
				End Property
				Public Shared ReadOnly Property StartReadProcess() As String
					Get
						Return StringProvider.GetStringByID(1233, False)
					End Get
				End Property
				Public Shared ReadOnly Property StartProductionProcess() As String
					Get
						Return StringProvider.GetStringByID(1234, False)
					End Get
				End Property
				''' <summary>
				''' Starts the 1235 to 1240 description block. The last two entries (1239 hex editor
				''' and 1240 software options) have no matching Start or Stop property.
				''' </summary>
				Public Shared ReadOnly Property DescriptionProgramChip() As String
					Get
						Return StringProvider.GetStringByID(1235, False)
					End Get
				End Property
				Public Shared ReadOnly Property DescriptionCopyChip() As String
					Get
						Return StringProvider.GetStringByID(1236, False)
					End Get
				End Property
				Public Shared ReadOnly Property DescriptionReadChip() As String
					Get
						Return StringProvider.GetStringByID(1237, False)
					End Get
				End Property
				Public Shared ReadOnly Property DescriptionChipProduction() As String
					Get
						Return StringProvider.GetStringByID(1238, False)
					End Get
				End Property
				Public Shared ReadOnly Property DescriptionHexEditor() As String
					Get
						Return StringProvider.GetStringByID(1239, False)
					End Get
				End Property
				Public Shared ReadOnly Property DescriptionSoftwareOptions() As String
					Get
						Return StringProvider.GetStringByID(1240, False)
					End Get
				End Property
				''' <summary>
				''' The three "before chip options" prompts are split between 1528 and 1551 to 1552.
				''' ChipSpecialMemoryOptions (1553) and SaveChipOptionsIntoFile (1554) follow
				''' straight after them.
				''' </summary>
				Public Shared ReadOnly Property PleaseChooseAChipBeforeChipOptions() As String
					Get
						Return StringProvider.GetStringByID(1528, False)
					End Get
				End Property
				Public Shared ReadOnly Property PleaseChooseAFileBeforeChipOptions() As String
					Get
						Return StringProvider.GetStringByID(1551, False)
					End Get
				End Property
				Public Shared ReadOnly Property PleaseOpenHexEditorBeforeChipOptions() As String
					Get
						Return StringProvider.GetStringByID(1552, False)
					End Get
				End Property
				Public Shared ReadOnly Property ChipSpecialMemoryOptions() As String
					Get
						Return StringProvider.GetStringByID(1553, False)
					End Get
				End Property
				Public Shared ReadOnly Property SaveChipOptionsIntoFile() As String
					Get
						Return StringProvider.GetStringByID(1554, False)
					End Get
				End Property
				''' <summary>
				''' The Stop entries use yet another job order: 1774 Read, 1775 Production, 1776
				''' Program, 1777 Copy. So the same job sits at a different position in the Start,
				''' Description and Stop blocks.
				''' </summary>
				Public Shared ReadOnly Property StopReadProcess() As String
					Get
						Return StringProvider.GetStringByID(1774, False)
					End Get
				End Property
				Public Shared ReadOnly Property StopProductionProcess() As String
					Get
						Return StringProvider.GetStringByID(1775, False)
					End Get
				End Property
				Public Shared ReadOnly Property StopProgramProcess() As String
					Get
						Return StringProvider.GetStringByID(1776, False)
					End Get
				End Property
				Public Shared ReadOnly Property StopCopyProcess() As String
					Get
						Return StringProvider.GetStringByID(1777, False)
					End Get
				End Property
				''' <summary>
				''' At 1873 this is the highest ID in Process. It comes right after Errors'
				''' PinVoltage (1872), showing that neighbouring IDs can belong to different
				''' classes.
				''' </summary>
				Public Shared ReadOnly Property NandBlockCountOptimizeProposal() As String
					Get
						Return StringProvider.GetStringByID(1873, False)
					End Get
				End Property
			End Class
			''' <summary>
			''' A three-entry group for chip production, using the run 1191 to 1193 in the order
			''' chip options, file, chip.
			''' </summary>
			Public Class Production
				Public Shared ReadOnly Property ChooseChipOptionsSeparately() As String
					Get
						Return StringProvider.GetStringByID(1191, False)
					End Get
				End Property
				Public Shared ReadOnly Property ChooseFileSeparately() As String
					Get
						Return StringProvider.GetStringByID(1192, False)
					End Get
				End Property
				Public Shared ReadOnly Property ChooseChipSeparately() As String
					Get
						Return StringProvider.GetStringByID(1193, False)
					End Get
				End Property
			End Class
			''' <summary>
			''' Holds error texts in three ID blocks: 1787 to 1792, 1806 to 1811, and 1871 to 1872.
			''' </summary>
			Public Class Errors
				Public Shared ReadOnly Property InvalidBlocksInRequiredValidArea() As String
					Get
						Return StringProvider.GetStringByID(1787, False)
					End Get
				End Property
				Public Shared ReadOnly Property TooManyInvalidBlocksInDevice() As String
					Get
						Return StringProvider.GetStringByID(1788, False)
					End Get
				End Property
				Public Shared ReadOnly Property TooManyInvalidBlocksInUserArea() As String
					Get
						Return StringProvider.GetStringByID(1789, False)
					End Get
				End Property
				Public Shared ReadOnly Property InvalidBlockFound() As String
					Get
						Return StringProvider.GetStringByID(1790, False)
					End Get
				End Property
				''' <summary>
				''' The plural form reads 1791 and the singular form
				''' (TotalInvalidBlockFoundSingular) reads 1806. Nothing here chooses between them
				''' by count. A caller that knows the number of invalid blocks must pick the
				''' matching property itself.
				''' </summary>
				Public Shared ReadOnly Property TotalInvalidBlockFoundPlural() As String
					Get
						Return StringProvider.GetStringByID(1791, False)
					End Get
				End Property
				''' <summary>
				''' UncorrectableEccErrors (1792) closes the first error block. The related
				''' UncorrectableEccErrorFoundAt sits at 1811 in the second block.
				''' </summary>
				Public Shared ReadOnly Property UncorrectableEccErrors() As String
					Get
						Return StringProvider.GetStringByID(1792, False)
					End Get
				End Property
				Public Shared ReadOnly Property TotalInvalidBlockFoundSingular() As String
					Get
						Return StringProvider.GetStringByID(1806, False)
					End Get
				End Property
				''' <summary>
				''' The fixed-bit texts are FixedBitErrorAt 1807, FixedBitErrorChipValue 1808 and
				''' FixedBitErrorCorrectedTo 1810. EccErrorAt (1809) falls between the last two, so
				''' the fixed-bit run is not contiguous.
				''' </summary>
				Public Shared ReadOnly Property FixedBitErrorAt() As String
					Get
						Return StringProvider.GetStringByID(1807, False)
					End Get
				End Property
				Public Shared ReadOnly Property FixedBitErrorChipValue() As String
					Get
						Return StringProvider.GetStringByID(1808, False)
					End Get
				End Property
				Public Shared ReadOnly Property EccErrorAt() As String
					Get
						Return StringProvider.GetStringByID(1809, False)
					End Get
				End Property
				Public Shared ReadOnly Property FixedBitErrorCorrectedTo() As String
					Get
						Return StringProvider.GetStringByID(1810, False)
					End Get
				End Property
				Public Shared ReadOnly Property UncorrectableEccErrorFoundAt() As String
					Get
						Return StringProvider.GetStringByID(1811, False)
					End Get
				End Property
				''' <summary>
				''' ISPSupplyVoltageTestFailed (1871) and PinVoltage (1872) form the last error
				''' block. The related check text in ProgrammerJobDoingString reads 1868, in a
				''' different class.
				''' </summary>
				Public Shared ReadOnly Property ISPSupplyVoltageTestFailed() As String
					Get
						Return StringProvider.GetStringByID(1871, False)
					End Get
				End Property
				Public Shared ReadOnly Property PinVoltage() As String
					Get
						Return StringProvider.GetStringByID(1872, False)
					End Get
				End Property
			End Class
		End Class
		''' <summary>
		''' The largest group, placed beside Chip under Strings, with IDs ascending from 47 to 1942.
		''' Several property names here match common names, such as Close, Name, Text, Type and
		''' Environment. Code written inside this class would see those properties first under those
		''' names.
		''' </summary>
		Public Class Common
			Public Shared ReadOnly Property CurrentPosition() As String
				Get
					Return StringProvider.GetStringByID(47, False)
				End Get
			End Property
			''' <summary>
			''' Advanced reads 49. It is one of the single entries scattered through the low ID
			''' range, with Options.AdjustOptions taking the 48 between CurrentPosition (47) and
			''' Advanced.
			''' </summary>
			Public Shared ReadOnly Property Advanced() As String
				Get
					Return StringProvider.GetStringByID(49, False)
				End Get
			End Property
			Public Shared ReadOnly Property AllRightsReserved() As String
				Get
					Return StringProvider.GetStringByID(52, False)
				End Get
			End Property
			Public Shared ReadOnly Property Close() As String
				Get
					Return StringProvider.GetStringByID(81, False)
				End Get
			End Property
			Public Shared ReadOnly Property Cursor() As String
				Get
					Return StringProvider.GetStringByID(87, False)
				End Get
			End Property
			Public Shared ReadOnly Property DataHandling() As String
				Get
					Return StringProvider.GetStringByID(89, False)
				End Get
			End Property
			Public Shared ReadOnly Property General() As String
				Get
					Return StringProvider.GetStringByID(106, False)
				End Get
			End Property
			Public Shared ReadOnly Property LogTextHeader() As String
				Get
					Return StringProvider.GetStringByID(126, False)
				End Get
			End Property
			Public Shared ReadOnly Property Messages() As String
				Get
					Return StringProvider.GetStringByID(128, False)
				End Get
			End Property
			Public Shared ReadOnly Property OK() As String
				Get
					Return StringProvider.GetStringByID(148, False)
				End Get
			End Property
			Public Shared ReadOnly Property Project() As String
				Get
					Return StringProvider.GetStringByID(165, False)
				End Get
			End Property
			Public Shared ReadOnly Property ProtectedByLaws() As String
				Get
					Return StringProvider.GetStringByID(167, False)
				End Get
			End Property
			Public Shared ReadOnly Property SeparateBytes() As String
				Get
					Return StringProvider.GetStringByID(189, False)
				End Get
			End Property
			Public Shared ReadOnly Property Bytes() As String
				Get
					Return StringProvider.GetStringByID(226, False)
				End Get
			End Property
			''' <summary>
			''' Fail (251) and Failed (520) are separate entries despite their similar names. The
			''' same holds for Information (256) and Informations (638) below.
			''' </summary>
			Public Shared ReadOnly Property Fail() As String
				Get
					Return StringProvider.GetStringByID(251, False)
				End Get
			End Property
			Public Shared ReadOnly Property Information() As String
				Get
					Return StringProvider.GetStringByID(256, False)
				End Get
			End Property
			Public Shared ReadOnly Property Ready() As String
				Get
					Return StringProvider.GetStringByID(281, False)
				End Get
			End Property
			''' <summary>
			''' Goes through the same lookup as its neighbours, reading entry 301, so its result is
			''' whatever GetStringByID returns for that entry rather than a literal.
			''' </summary>
			Public Shared ReadOnly Property EmptyString() As String
				Get
					Return StringProvider.GetStringByID(301, False)
				End Get
			End Property
			Public Shared ReadOnly Property Abort() As String
				Get
					Return StringProvider.GetStringByID(303, False)
				End Get
			End Property
			Public Shared ReadOnly Property Choose() As String
				Get
					Return StringProvider.GetStringByID(311, False)
				End Get
			End Property
			''' <summary>
			''' The trailing underscore is needed because Byte is a Visual Basic keyword. Other
			''' keyword names in this class are bracketed instead, as in [Next], [On], [Exit],
			''' [Stop], [False], [True], [To], [Type] and [Date]. After a dot, callers can write
			''' Common.Next without brackets.
			''' </summary>
			Public Shared ReadOnly Property Byte_() As String
				Get
					Return StringProvider.GetStringByID(491, False)
				End Get
			End Property
			Public Shared ReadOnly Property Failed() As String
				Get
					Return StringProvider.GetStringByID(520, False)
				End Get
			End Property
			Public Shared ReadOnly Property Success() As String
				Get
					Return StringProvider.GetStringByID(524, False)
				End Get
			End Property
			Public Shared ReadOnly Property Back() As String
				Get
					Return StringProvider.GetStringByID(542, False)
				End Get
			End Property
			Public Shared ReadOnly Property Cancel() As String
				Get
					Return StringProvider.GetStringByID(544, False)
				End Get
			End Property
			Public Shared ReadOnly Property Finish() As String
				Get
					Return StringProvider.GetStringByID(546, False)
				End Get
			End Property
			''' <summary>
			''' The brackets make the keyword Next usable as a property name. Back (542), Cancel
			''' (544), Finish (546) and Next (553) sit close together in the ID range.
			''' </summary>
			Public Shared ReadOnly Property [Next]() As String
				Get
					Return StringProvider.GetStringByID(553, False)
				End Get
			End Property
			Public Shared ReadOnly Property HelloWorld() As String
				Get
					Return StringProvider.GetStringByID(562, False)
				End Get
			End Property
			Public Shared ReadOnly Property Config() As String
				Get
					Return StringProvider.GetStringByID(579, False)
				End Get
			End Property
			Public Shared ReadOnly Property Data() As String
				Get
					Return StringProvider.GetStringByID(584, False)
				End Get
			End Property
			Public Shared ReadOnly Property Enabled() As String
				Get
					Return StringProvider.GetStringByID(592, False)
				End Get
			End Property
			''' <summary>
			''' No reads 620 and Yes reads 659. A caller builds a yes/no choice from two separate
			''' lookups.
			''' </summary>
			Public Shared ReadOnly Property No() As String
				Get
					Return StringProvider.GetStringByID(620, False)
				End Get
			End Property
			''' <summary>
			''' Off (621), Unused (622) and On (623) are consecutive, with Unused between the two
			''' switch states.
			''' </summary>
			Public Shared ReadOnly Property Off() As String
				Get
					Return StringProvider.GetStringByID(621, False)
				End Get
			End Property
			Public Shared ReadOnly Property Unused() As String
				Get
					Return StringProvider.GetStringByID(622, False)
				End Get
			End Property
			Public Shared ReadOnly Property [On]() As String
				Get
					Return StringProvider.GetStringByID(623, False)
				End Get
			End Property
			Public Shared ReadOnly Property Informations() As String
				Get
					Return StringProvider.GetStringByID(638, False)
				End Get
			End Property
			Public Shared ReadOnly Property Yes() As String
				Get
					Return StringProvider.GetStringByID(659, False)
				End Get
			End Property
			Public Shared ReadOnly Property Additional() As String
				Get
					Return StringProvider.GetStringByID(723, False)
				End Get
			End Property
			Public Shared ReadOnly Property Apply() As String
				Get
					Return StringProvider.GetStringByID(727, False)
				End Get
			End Property
			Public Shared ReadOnly Property Automatic() As String
				Get
					Return StringProvider.GetStringByID(728, False)
				End Get
			End Property
			Public Shared ReadOnly Property [Exit]() As String
				Get
					Return StringProvider.GetStringByID(758, False)
				End Get
			End Property
			Public Shared ReadOnly Property Start() As String
				Get
					Return StringProvider.GetStringByID(831, False)
				End Get
			End Property
			Public Shared ReadOnly Property [Stop]() As String
				Get
					Return StringProvider.GetStringByID(834, False)
				End Get
			End Property
			Public Shared ReadOnly Property Examples() As String
				Get
					Return StringProvider.GetStringByID(860, False)
				End Get
			End Property
			Public Shared ReadOnly Property Initializing() As String
				Get
					Return StringProvider.GetStringByID(863, False)
				End Get
			End Property
			Public Shared ReadOnly Property Address() As String
				Get
					Return StringProvider.GetStringByID(948, False)
				End Get
			End Property
			Public Shared ReadOnly Property DoNotShowThisPageAgain() As String
				Get
					Return StringProvider.GetStringByID(960, False)
				End Get
			End Property
			Public Shared ReadOnly Property EnterName() As String
				Get
					Return StringProvider.GetStringByID(962, False)
				End Get
			End Property
			Public Shared ReadOnly Property Use() As String
				Get
					Return StringProvider.GetStringByID(1001, False)
				End Get
			End Property
			Public Shared ReadOnly Property Value() As String
				Get
					Return StringProvider.GetStringByID(1002, False)
				End Get
			End Property
			Public Shared ReadOnly Property Add() As String
				Get
					Return StringProvider.GetStringByID(1036, False)
				End Get
			End Property
			Public Shared ReadOnly Property Column() As String
				Get
					Return StringProvider.GetStringByID(1044, False)
				End Get
			End Property
			Public Shared ReadOnly Property Constant() As String
				Get
					Return StringProvider.GetStringByID(1048, False)
				End Get
			End Property
			Public Shared ReadOnly Property Description() As String
				Get
					Return StringProvider.GetStringByID(1054, False)
				End Get
			End Property
			''' <summary>
			''' [False] (1062) and [True] (1129) return the looked-up text as a String. They are not
			''' Boolean values and compare only as text.
			''' </summary>
			Public Shared ReadOnly Property [False]() As String
				Get
					Return StringProvider.GetStringByID(1062, False)
				End Get
			End Property
			Public Shared ReadOnly Property Length() As String
				Get
					Return StringProvider.GetStringByID(1076, False)
				End Get
			End Property
			Public Shared ReadOnly Property Line() As String
				Get
					Return StringProvider.GetStringByID(1082, False)
				End Get
			End Property
			Public Shared ReadOnly Property Name() As String
				Get
					Return StringProvider.GetStringByID(1093, False)
				End Get
			End Property
			Public Shared ReadOnly Property None() As String
				Get
					Return StringProvider.GetStringByID(1095, False)
				End Get
			End Property
			Public Shared ReadOnly Property [True]() As String
				Get
					Return StringProvider.GetStringByID(1129, False)
				End Get
			End Property
			Public Shared ReadOnly Property Custom() As String
				Get
					Return StringProvider.GetStringByID(1141, False)
				End Get
			End Property
			Public Shared ReadOnly Property Text() As String
				Get
					Return StringProvider.GetStringByID(1151, False)
				End Get
			End Property
			Public Shared ReadOnly Property Clear() As String
				Get
					Return StringProvider.GetStringByID(1178, False)
				End Get
			End Property
			Public Shared ReadOnly Property Other() As String
				Get
					Return StringProvider.GetStringByID(1202, False)
				End Get
			End Property
			Public Shared ReadOnly Property Inactive() As String
				Get
					Return StringProvider.GetStringByID(1203, False)
				End Get
			End Property
			Public Shared ReadOnly Property Example() As String
				Get
					Return StringProvider.GetStringByID(1211, False)
				End Get
			End Property
			Public Shared ReadOnly Property Complete() As String
				Get
					Return StringProvider.GetStringByID(1213, False)
				End Get
			End Property
			Public Shared ReadOnly Property WhatDoYouWantToDo() As String
				Get
					Return StringProvider.GetStringByID(1242, False)
				End Get
			End Property
			Public Shared ReadOnly Property AutoIdentify() As String
				Get
					Return StringProvider.GetStringByID(1243, False)
				End Get
			End Property
			''' <summary>
			''' Ascending (1244) and Descending (1245) are followed by nosorting at 1248, with IDs
			''' 1246 and 1247 not used in this file.
			''' </summary>
			Public Shared ReadOnly Property Ascending() As String
				Get
					Return StringProvider.GetStringByID(1244, False)
				End Get
			End Property
			Public Shared ReadOnly Property Descending() As String
				Get
					Return StringProvider.GetStringByID(1245, False)
				End Get
			End Property
			''' <summary>
			''' Visual Basic identifiers are case-insensitive, so callers writing Common.NoSorting
			''' or Common.nosorting reach this same property.
			''' </summary>
			Public Shared ReadOnly Property nosorting() As String
				Get
					Return StringProvider.GetStringByID(1248, False)
				End Get
			End Property
			''' <summary>
			''' Retry (1249) and Ignore (1250) directly follow the sorting entries. Abort lives much
			''' lower at 303, so a retry/ignore/abort set spans distant IDs.
			''' </summary>
			Public Shared ReadOnly Property Retry() As String
				Get
					Return StringProvider.GetStringByID(1249, False)
				End Get
			End Property
			Public Shared ReadOnly Property Ignore() As String
				Get
					Return StringProvider.GetStringByID(1250, False)
				End Get
			End Property
			''' <summary>
			''' RememberAnswerForThisFile (1281), RememberAnswer (1282) and DontShowThisDialogAgain
			''' (1284) are close together. DoNotShowThisPageAgain (960) and DoNotAskAgain (1504) are
			''' similar-sounding but separate entries.
			''' </summary>
			Public Shared ReadOnly Property RememberAnswerForThisFile() As String
				Get
					Return StringProvider.GetStringByID(1281, False)
				End Get
			End Property
			Public Shared ReadOnly Property RememberAnswer() As String
				Get
					Return StringProvider.GetStringByID(1282, False)
				End Get
			End Property
			Public Shared ReadOnly Property DontShowThisDialogAgain() As String
				Get
					Return StringProvider.GetStringByID(1284, False)
				End Get
			End Property
			Public Shared ReadOnly Property ErrorSendDetailsToBridalio() As String
				Get
					Return StringProvider.GetStringByID(1295, False)
				End Get
			End Property
			Public Shared ReadOnly Property [To]() As String
				Get
					Return StringProvider.GetStringByID(1297, False)
				End Get
			End Property
			Public Shared ReadOnly Property LeftSide() As String
				Get
					Return StringProvider.GetStringByID(1308, False)
				End Get
			End Property
			Public Shared ReadOnly Property RightSide() As String
				Get
					Return StringProvider.GetStringByID(1311, False)
				End Get
			End Property
			Public Shared ReadOnly Property Increase() As String
				Get
					Return StringProvider.GetStringByID(1322, False)
				End Get
			End Property
			Public Shared ReadOnly Property Decrease() As String
				Get
					Return StringProvider.GetStringByID(1323, False)
				End Get
			End Property
			''' <summary>
			''' Inside Common, and in any code nested in it, the bare name Environment resolves to
			''' this property before System.Environment. Such code would need the System. prefix to
			''' reach the framework type.
			''' </summary>
			Public Shared ReadOnly Property Environment() As String
				Get
					Return StringProvider.GetStringByID(1342, False)
				End Get
			End Property
			Public Shared ReadOnly Property AsDefault() As String
				Get
					Return StringProvider.GetStringByID(1398, False)
				End Get
			End Property
			Public Shared ReadOnly Property Remove() As String
				Get
					Return StringProvider.GetStringByID(1399, False)
				End Get
			End Property
			Public Shared ReadOnly Property MenuContents() As String
				Get
					Return StringProvider.GetStringByID(1412, False)
				End Get
			End Property
			''' <summary>
			''' Titel is used as spelled. Renaming it would break every caller, since the name is
			''' the only way to reach entry 1415.
			''' </summary>
			Public Shared ReadOnly Property Titel() As String
				Get
					Return StringProvider.GetStringByID(1415, False)
				End Get
			End Property
			Public Shared ReadOnly Property Command() As String
				Get
					Return StringProvider.GetStringByID(1416, False)
				End Get
			End Property
			Public Shared ReadOnly Property Arguments() As String
				Get
					Return StringProvider.GetStringByID(1417, False)
				End Get
			End Property
			Public Shared ReadOnly Property ExternalTools() As String
				Get
					Return StringProvider.GetStringByID(1422, False)
				End Get
			End Property
			''' <summary>
			''' Common has a property named Edit (1425) while Strings also has a class named Edit.
			''' Inside Common, Edit means this property. From outside, Strings.Edit reaches the
			''' class and Strings.Common.Edit reaches the property.
			''' </summary>
			Public Shared ReadOnly Property Edit() As String
				Get
					Return StringProvider.GetStringByID(1425, False)
				End Get
			End Property
			Public Shared ReadOnly Property CommandLine() As String
				Get
					Return StringProvider.GetStringByID(1433, False)
				End Get
			End Property
			Public Shared ReadOnly Property Documents() As String
				Get
					Return StringProvider.GetStringByID(1450, False)
				End Get
			End Property
			''' <summary>
			''' Bracketed because Type is a keyword. Inside Common it also hides System.Type by the
			''' same lookup rule that applies to Environment.
			''' </summary>
			Public Shared ReadOnly Property [Type]() As String
				Get
					Return StringProvider.GetStringByID(1465, False)
				End Get
			End Property
			''' <summary>
			''' [Date] is bracketed because Date is a Visual Basic keyword and type name. Inside
			''' Common, the bare name means this String property, not the date type.
			''' </summary>
			Public Shared ReadOnly Property [Date]() As String
				Get
					Return StringProvider.GetStringByID(1494, False)
				End Get
			End Property
			Public Shared ReadOnly Property Action() As String
				Get
					Return StringProvider.GetStringByID(1496, False)
				End Get
			End Property
			Public Shared ReadOnly Property DoNotAskAgain() As String
				Get
					Return StringProvider.GetStringByID(1504, False)
				End Get
			End Property
			Public Shared ReadOnly Property OpenLocalApplicationDataFolder() As String
				Get
					Return StringProvider.GetStringByID(1516, False)
				End Get
			End Property
			Public Shared ReadOnly Property ProjectWebsite() As String
				Get
					Return StringProvider.GetStringByID(1527, False)
				End Get
			End Property
			Public Shared ReadOnly Property Quantity() As String
				Get
					Return StringProvider.GetStringByID(1542, False)
				End Get
			End Property
			Public Shared ReadOnly Property Timeout() As String
				Get
					Return StringProvider.GetStringByID(1563, False)
				End Get
			End Property
			Public Shared ReadOnly Property ExcludeText() As String
				Get
					Return StringProvider.GetStringByID(1564, False)
				End Get
			End Property
			''' <summary>
			''' Keyboard (1576) and Key (1577) are adjacent entries, as are Width (1588) and Height
			''' (1589) below.
			''' </summary>
			Public Shared ReadOnly Property Keyboard() As String
				Get
					Return StringProvider.GetStringByID(1576, False)
				End Get
			End Property
			Public Shared ReadOnly Property Key() As String
				Get
					Return StringProvider.GetStringByID(1577, False)
				End Get
			End Property
			Public Shared ReadOnly Property Width() As String
				Get
					Return StringProvider.GetStringByID(1588, False)
				End Get
			End Property
			Public Shared ReadOnly Property Height() As String
				Get
					Return StringProvider.GetStringByID(1589, False)
				End Get
			End Property
			Public Shared ReadOnly Property CountDown() As String
				Get
					Return StringProvider.GetStringByID(1608, False)
				End Get
			End Property
			Public Shared ReadOnly Property Internal() As String
				Get
					Return StringProvider.GetStringByID(1691, False)
				End Get
			End Property
			Public Shared ReadOnly Property AddOns() As String
				Get
					Return StringProvider.GetStringByID(1737, False)
				End Get
			End Property
			Public Shared ReadOnly Property Active() As String
				Get
					Return StringProvider.GetStringByID(1738, False)
				End Get
			End Property
			Public Shared ReadOnly Property Calculating() As String
				Get
					Return StringProvider.GetStringByID(1767, False)
				End Get
			End Property
			Public Shared ReadOnly Property Properties() As String
				Get
					Return StringProvider.GetStringByID(1820, False)
				End Get
			End Property
			Public Shared ReadOnly Property Unknown() As String
				Get
					Return StringProvider.GetStringByID(1827, False)
				End Get
			End Property
			Public Shared ReadOnly Property FurtherInformation() As String
				Get
					Return StringProvider.GetStringByID(1829, False)
				End Get
			End Property
			''' <summary>
			''' ShowFurtherInformation (1830) and HideFurtherInformation (1831) follow
			''' FurtherInformation (1829). A toggle would read one of the two depending on its
			''' current state.
			''' </summary>
			Public Shared ReadOnly Property ShowFurtherInformation() As String
				Get
					Return StringProvider.GetStringByID(1830, False)
				End Get
			End Property
			Public Shared ReadOnly Property HideFurtherInformation() As String
				Get
					Return StringProvider.GetStringByID(1831, False)
				End Get
			End Property
			Public Shared ReadOnly Property ResetToDefault() As String
				Get
					Return StringProvider.GetStringByID(1838, False)
				End Get
			End Property
			Public Shared ReadOnly Property ComingSoon() As String
				Get
					Return StringProvider.GetStringByID(1877, False)
				End Get
			End Property
			Public Shared ReadOnly Property ExitApplication() As String
				Get
					Return StringProvider.GetStringByID(1887, False)
				End Get
			End Property
			Public Shared ReadOnly Property Software() As String
				Get
					Return StringProvider.GetStringByID(1916, False)
				End Get
			End Property
			''' <summary>
			''' At 1942 this is the highest ID in the file.
			''' </summary>
			Public Shared ReadOnly Property PleaseWait() As String
				Get
					Return StringProvider.GetStringByID(1942, False)
				End Get
			End Property
		End Class
		''' <summary>
		''' Sits beside Common under Strings, with IDs ascending from 84 to 1784. Copy,
		''' CopySelection and Cut (84, 85, 88) interleave with Common's 87 and 89, so neighbouring
		''' numbers can belong to different classes.
		''' </summary>
		Public Class Edit
			Public Shared ReadOnly Property Copy() As String
				Get
					Return StringProvider.GetStringByID(84, False)
				End Get
			End Property
			Public Shared ReadOnly Property CopySelection() As String
				Get
					Return StringProvider.GetStringByID(85, False)
				End Get
			End Property
			Public Shared ReadOnly Property Cut() As String
				Get
					Return StringProvider.GetStringByID(88, False)
				End Get
			End Property
			Public Shared ReadOnly Property Delete() As String
				Get
					Return StringProvider.GetStringByID(94, False)
				End Get
			End Property
			Public Shared ReadOnly Property EditSelection() As String
				Get
					Return StringProvider.GetStringByID(96, False)
				End Get
			End Property
			Public Shared ReadOnly Property FillSelection() As String
				Get
					Return StringProvider.GetStringByID(101, False)
				End Get
			End Property
			Public Shared ReadOnly Property FillUnusedBytesWith() As String
				Get
					Return StringProvider.GetStringByID(102, False)
				End Get
			End Property
			Public Shared ReadOnly Property IncreaseDecreaseValues() As String
				Get
					Return StringProvider.GetStringByID(114, False)
				End Get
			End Property
			Public Shared ReadOnly Property Paste() As String
				Get
					Return StringProvider.GetStringByID(156, False)
				End Get
			End Property
			Public Shared ReadOnly Property Redo() As String
				Get
					Return StringProvider.GetStringByID(169, False)
				End Get
			End Property
			Public Shared ReadOnly Property Refresh() As String
				Get
					Return StringProvider.GetStringByID(170, False)
				End Get
			End Property
			Public Shared ReadOnly Property SetToValue() As String
				Get
					Return StringProvider.GetStringByID(196, False)
				End Get
			End Property
			Public Shared ReadOnly Property SwapData() As String
				Get
					Return StringProvider.GetStringByID(203, False)
				End Get
			End Property
			Public Shared ReadOnly Property SwapDataBlocks() As String
				Get
					Return StringProvider.GetStringByID(204, False)
				End Get
			End Property
			''' <summary>
			''' Undo reads 208 while Redo reads 169. The order in this class follows the IDs, not
			''' pairings of meaning.
			''' </summary>
			Public Shared ReadOnly Property Undo() As String
				Get
					Return StringProvider.GetStringByID(208, False)
				End Get
			End Property
			Public Shared ReadOnly Property Insert() As String
				Get
					Return StringProvider.GetStringByID(468, False)
				End Get
			End Property
			Public Shared ReadOnly Property CurrentSelection() As String
				Get
					Return StringProvider.GetStringByID(474, False)
				End Get
			End Property
			''' <summary>
			''' CommentOutSelectedLines (743) and its counterpart UncommentSelectedLines (842) are
			''' far apart in the ID range.
			''' </summary>
			Public Shared ReadOnly Property CommentOutSelectedLines() As String
				Get
					Return StringProvider.GetStringByID(743, False)
				End Get
			End Property
			Public Shared ReadOnly Property Rename() As String
				Get
					Return StringProvider.GetStringByID(813, False)
				End Get
			End Property
			Public Shared ReadOnly Property UncommentSelectedLines() As String
				Get
					Return StringProvider.GetStringByID(842, False)
				End Get
			End Property
			Public Shared ReadOnly Property EditValue() As String
				Get
					Return StringProvider.GetStringByID(1254, False)
				End Get
			End Property
			Public Shared ReadOnly Property SynchronizeEditorScrolling() As String
				Get
					Return StringProvider.GetStringByID(1296, False)
				End Get
			End Property
			''' <summary>
			''' CollapseAllOutlining (1301), ExpandAllOutlining (1302) and Outlining (1303) are
			''' consecutive.
			''' </summary>
			Public Shared ReadOnly Property CollapseAllOutlining() As String
				Get
					Return StringProvider.GetStringByID(1301, False)
				End Get
			End Property
			Public Shared ReadOnly Property ExpandAllOutlining() As String
				Get
					Return StringProvider.GetStringByID(1302, False)
				End Get
			End Property
			Public Shared ReadOnly Property Outlining() As String
				Get
					Return StringProvider.GetStringByID(1303, False)
				End Get
			End Property
			''' <summary>
			''' MoveUp (1413) and MoveDown (1414) fall between Common's MenuContents (1412) and
			''' Titel (1415).
			''' </summary>
			Public Shared ReadOnly Property MoveUp() As String
				Get
					Return StringProvider.GetStringByID(1413, False)
				End Get
			End Property
			Public Shared ReadOnly Property MoveDown() As String
				Get
					Return StringProvider.GetStringByID(1414, False)
				End Get
			End Property
			Public Shared ReadOnly Property CopyPathToClipboard() As String
				Get
					Return StringProvider.GetStringByID(1439, False)
				End Get
			End Property
			''' <summary>
			''' InsertReplace (1543) and InsertInto (1544) are a two-way choice. Insert itself is
			''' much lower at 468.
			''' </summary>
			Public Shared ReadOnly Property InsertReplace() As String
				Get
					Return StringProvider.GetStringByID(1543, False)
				End Get
			End Property
			Public Shared ReadOnly Property InsertInto() As String
				Get
					Return StringProvider.GetStringByID(1544, False)
				End Get
			End Property
			''' <summary>
			''' Entries 1623 to 1628 come in two groups. EditDataSource is followed by its Current
			''' and Original choices, and EditType is followed by its ByValue and ByPercent choices.
			''' </summary>
			Public Shared ReadOnly Property EditDataSource() As String
				Get
					Return StringProvider.GetStringByID(1623, False)
				End Get
			End Property
			Public Shared ReadOnly Property EditDataSourceCurrent() As String
				Get
					Return StringProvider.GetStringByID(1624, False)
				End Get
			End Property
			Public Shared ReadOnly Property EditDataSourceOriginal() As String
				Get
					Return StringProvider.GetStringByID(1625, False)
				End Get
			End Property
			Public Shared ReadOnly Property EditType() As String
				Get
					Return StringProvider.GetStringByID(1626, False)
				End Get
			End Property
			Public Shared ReadOnly Property EditByValue() As String
				Get
					Return StringProvider.GetStringByID(1627, False)
				End Get
			End Property
			Public Shared ReadOnly Property EditByPercent() As String
				Get
					Return StringProvider.GetStringByID(1628, False)
				End Get
			End Property
			''' <summary>
			''' CopyChecksumToClipboard (1754) and CopyFormated (1784) are the last entries of this
			''' class. CopyFormated is used as spelled.
			''' </summary>
			Public Shared ReadOnly Property CopyChecksumToClipboard() As String
				Get
					Return StringProvider.GetStringByID(1754, False)
				End Get
			End Property
			Public Shared ReadOnly Property CopyFormated() As String
				Get
					Return StringProvider.GetStringByID(1784, False)
				End Get
			End Property
		End Class
		''' <summary>
		''' Six entries sit beside Common and Edit, with IDs 48 to 1537. Options.AdjustOptions takes
		''' the 48 that falls between Common's 47 and 49.
		''' </summary>
		Public Class Options
			Public Shared ReadOnly Property AdjustOptions() As String
				Get
					Return StringProvider.GetStringByID(48, False)
				End Get
			End Property
			Public Shared ReadOnly Property SoftwareOptions() As String
				Get
					Return StringProvider.GetStringByID(137, False)
				End Get
			End Property
			''' <summary>
			''' Reads entry 154, between Files' OpenProject (152) and Edit's Paste (156).
			''' </summary>
			Public Shared ReadOnly Property fp() As String
				Get
					Return StringProvider.GetStringByID(154, False)
				End Get
			End Property
			Public Shared ReadOnly Property AdditionalOptions() As String
				Get
					Return StringProvider.GetStringByID(902, False)
				End Get
			End Property
			''' <summary>
			''' FontsAndColors (1495) sits between Common's [Date] (1494) and Action (1496).
			''' </summary>
			Public Shared ReadOnly Property FontsAndColors() As String
				Get
					Return StringProvider.GetStringByID(1495, False)
				End Get
			End Property
			Public Shared ReadOnly Property Shortcuts() As String
				Get
					Return StringProvider.GetStringByID(1537, False)
				End Get
			End Property
		End Class
		Partial Public Class Files
			''' <summary>
			''' Files is declared Partial, unlike its siblings Common, Edit and Options. The four
			''' AutoLoad and AutoSave entries here use the unbroken run 55 to 58.
			''' </summary>
			Public Shared ReadOnly Property AutoLoadLastProject() As String
				Get
					Return StringProvider.GetStringByID(55, False)
				End Get
			End Property
			Public Shared ReadOnly Property AutoLoadLastSettings() As String
				Get
					Return StringProvider.GetStringByID(56, False)
				End Get
			End Property
			Public Shared ReadOnly Property AutoLoadProject() As String
				Get
					Return StringProvider.GetStringByID(57, False)
				End Get
			End Property
			Public Shared ReadOnly Property AutoSaveProjectFile() As String
				Get
					Return StringProvider.GetStringByID(58, False)
				End Get
			End Property
			Public Shared ReadOnly Property Browse() As String
				Get
					Return StringProvider.GetStringByID(63, False)
				End Get
			End Property
			''' <summary>
			''' CompareEditorWithFile (82) is paired in meaning with the two result texts
			''' FileAndEditorEqual and FileAndEditorNotEqual below. Nothing here links them, so the
			''' caller that compares picks the text.
			''' </summary>
			Public Shared ReadOnly Property CompareEditorWithFile() As String
				Get
					Return StringProvider.GetStringByID(82, False)
				End Get
			End Property
			Public Shared ReadOnly Property ErrorLoadingProject() As String
				Get
					Return StringProvider.GetStringByID(99, False)
				End Get
			End Property
			Public Shared ReadOnly Property ImportFile() As String
				Get
					Return StringProvider.GetStringByID(112, False)
				End Get
			End Property
			Public Shared ReadOnly Property LoadFileIntoBuffer() As String
				Get
					Return StringProvider.GetStringByID(121, False)
				End Get
			End Property
			Public Shared ReadOnly Property OpenFile() As String
				Get
					Return StringProvider.GetStringByID(149, False)
				End Get
			End Property
			Public Shared ReadOnly Property OpenProject() As String
				Get
					Return StringProvider.GetStringByID(152, False)
				End Get
			End Property
			''' <summary>
			''' Save (176), SaveProject (177) and SaveToFile (178) are consecutive. OpenFile (149)
			''' and OpenProject (152) leave a gap between them.
			''' </summary>
			Public Shared ReadOnly Property Save() As String
				Get
					Return StringProvider.GetStringByID(176, False)
				End Get
			End Property
			Public Shared ReadOnly Property SaveProject() As String
				Get
					Return StringProvider.GetStringByID(177, False)
				End Get
			End Property
			Public Shared ReadOnly Property SaveToFile() As String
				Get
					Return StringProvider.GetStringByID(178, False)
				End Get
			End Property
			''' <summary>
			''' FileAndEditorEqual (252) and FileAndEditorNotEqual (253) are adjacent. A caller
			''' showing a comparison result reads exactly one of them, based on the comparison it
			''' ran itself.
			''' </summary>
			Public Shared ReadOnly Property FileAndEditorEqual() As String
				Get
					Return StringProvider.GetStringByID(252, False)
				End Get
			End Property
			Public Shared ReadOnly Property FileAndEditorNotEqual() As String
				Get
					Return StringProvider.GetStringByID(253, False)
				End Get
			End Property
		End Class
	End Class
End Class
End Namespace
