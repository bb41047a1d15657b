Namespace Localizer
Partial Public Class StringProvider
    Partial Public Class Strings
        Partial Public Class ProjectManager
            Partial Public Class Messages
                ''' <summary>
                ''' The getter stores nothing itself, so each read returns whatever GetStringByID
                ''' gives at that moment. Every getter in these classes passes False as the second
                ''' argument; a new entry that passes True would be the only one doing so.
                ''' </summary>
                Public Shared ReadOnly Property ThisNameIsAlreadyinUse() As String
                    Get
                        ' The number is the key into the string table; the property name is not.
                        ' Renaming the property keeps the text, but changing 1256 makes the
                        ' property return whatever text that ID holds. No two properties in these
                        ' classes use the same ID, and reusing one would make both show the same
                        ' text.
                        Return StringProvider.GetStringByID(1256, False)
                    End Get
                End Property
                ''' <summary>
                ''' SystemIsAlreadyPartOfTheProject reads 1257, directly after
                ''' ThisNameIsAlreadyinUse at 1256. These two are the only IDs in this class below
                ''' 1521, and they are fetched independently of each other.
                ''' </summary>
                Public Shared ReadOnly Property SystemIsAlreadyPartOfTheProject() As String
                    Get
                        ' The getter has no error handling. Anything GetStringByID throws for 1257
                        ' reaches the code that read this property unchanged, and the same holds
                        ' for every getter in these classes.
                        Return StringProvider.GetStringByID(1257, False)
                    End Get
                End Property
                ''' <summary>
                ''' This is the first of four consecutive loading-failure entries, at 1521. The
                ''' empty-file case has its own ID, separate from the unreadable-format case at
                ''' 1522, so the two can carry different texts.
                ''' </summary>
                Public Shared ReadOnly Property ProjectLoadingFailedBecauseSystemXmlFileIsEmpty() As String
                    Get
                        ' This class mixes the run 1521–1524 with 1256, 1257 and 1919. The IDs of
                        ' neighbouring properties therefore say nothing about which number a new
                        ' entry should take.
                        Return StringProvider.GetStringByID(1521, False)
                    End Get
                End Property
                ''' <summary>
                ''' UnabletoreadProjectformat takes 1522. Which of 1521 to 1524 a failed load shows
                ''' is chosen by the caller; these getters only return the text for their fixed ID.
                ''' </summary>
                Public Shared ReadOnly Property UnabletoreadProjectformat() As String
                    Get
                        Return StringProvider.GetStringByID(1522, False)
                    End Get
                End Property
                ''' <summary>
                ''' 1523 is kept apart from 1524, so an I/O failure and an unhandled exception can
                ''' show different texts. Nothing here inspects an exception or its type.
                ''' </summary>
                Public Shared ReadOnly Property LoadingFailedBecauseOfAnIOError() As String
                    Get
                        Return StringProvider.GetStringByID(1523, False)
                    End Get
                End Property
                Public Shared ReadOnly Property LoadingFailedBecauseOfUnhandledException() As String
                    Get
                        ' 1524 closes the run of four consecutive loading IDs. A fifth loading
                        ' text would not fit at 1525 without first checking that no other property
                        ' reads that number.
                        Return StringProvider.GetStringByID(1524, False)
                    End Get
                End Property
                ''' <summary>
                ''' Callers bind to this exact name, so renaming it breaks every caller at compile
                ''' time. That holds for every property here, whatever its spelling.
                ''' </summary>
                Public Shared ReadOnly Property LoaingSystemFailed() As String
                    Get
                        ' 1919 lies far above the 1521–1524 run, so its text is fetched
                        ' independently of the four project-loading entries even though the names
                        ' look related.
                        Return StringProvider.GetStringByID(1919, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' This class holds its own Messages class. Inside NewProjectDialog the name Messages
            ''' means NewProjectDialog.Messages; elsewhere under ProjectManager it means
            ''' ProjectManager.Messages. Callers outside should qualify which one they want.
            ''' </summary>
            Public Class NewProjectDialog
                ''' <summary>
                ''' The dialog's IDs run 554, 555, 565, 582, 583, 612, 627, 631, 657, 658, 662, 1876
                ''' and 1878, rising in the same order as the properties. The dialog's only message,
                ''' 661, sits in the nested Messages class.
                ''' </summary>
                Public Shared ReadOnly Property SpecifyYourProjectSettings() As String
                    Get
                        Return StringProvider.GetStringByID(554, False)
                    End Get
                End Property
                ''' <summary>
                ''' 555 directly follows SpecifyYourProjectSettings at 554. The two are fetched by
                ''' separate calls, so showing them together is left to whatever code reads both.
                ''' </summary>
                Public Shared ReadOnly Property EnterProjectNameAndLocation() As String
                    Get
                        Return StringProvider.GetStringByID(555, False)
                    End Get
                End Property
                ''' <summary>
                ''' PleaseSelectProjectLocation (565) and Location (612) are separate entries.
                ''' Changing the label text does not change the prompt text, and the reverse holds
                ''' too.
                ''' </summary>
                Public Shared ReadOnly Property PleaseSelectProjectLocation() As String
                    Get
                        Return StringProvider.GetStringByID(565, False)
                    End Get
                End Property
                ''' <summary>
                ''' CreateProjectSubfolder (582) and DoCreateAMainSystem (583) are consecutive IDs.
                ''' Each getter returns only a label; no folder or system is created here.
                ''' </summary>
                Public Shared ReadOnly Property CreateProjectSubfolder() As String
                    Get
                        Return StringProvider.GetStringByID(582, False)
                    End Get
                End Property
                Public Shared ReadOnly Property DoCreateAMainSystem() As String
                    Get
                        Return StringProvider.GetStringByID(583, False)
                    End Get
                End Property
                ''' <summary>
                ''' Inside NewProjectDialog the bare name Location binds to this property. Code
                ''' added to this class that needs any other member named Location must qualify it.
                ''' </summary>
                Public Shared ReadOnly Property Location() As String
                    Get
                        Return StringProvider.GetStringByID(612, False)
                    End Get
                End Property
                ''' <summary>
                ''' ProjectName reads 627 and SystemName reads 631. The two labels are independent
                ''' entries, and 628 between them belongs to Commands.RemoveItemFromProject.
                ''' </summary>
                Public Shared ReadOnly Property ProjectName() As String
                    Get
                        Return StringProvider.GetStringByID(627, False)
                    End Get
                End Property
                Public Shared ReadOnly Property SystemName() As String
                    Get
                        Return StringProvider.GetStringByID(631, False)
                    End Get
                End Property
                ''' <summary>
                ''' UseProjectNameAlsoForSystem returns the label at 657 and nothing more. Copying
                ''' one name into the other field is not done by this getter.
                ''' </summary>
                Public Shared ReadOnly Property UseProjectNameAlsoForSystem() As String
                    Get
                        Return StringProvider.GetStringByID(657, False)
                    End Get
                End Property
                ''' <summary>
                ''' UseSourceCodeWizard reads 658, next to 657. The nested Messages entry at 661
                ''' falls between this and NewProjectDotDotDot at 662.
                ''' </summary>
                Public Shared ReadOnly Property UseSourceCodeWizard() As String
                    Get
                        Return StringProvider.GetStringByID(658, False)
                    End Get
                End Property
                ''' <summary>
                ''' NewProjectDotDotDot reads 662, while Commands.NewProject reads 788. The dialog
                ''' text and the command text come from separate entries, so editing one leaves the
                ''' other as it is.
                ''' </summary>
                Public Shared ReadOnly Property NewProjectDotDotDot() As String
                    Get
                        Return StringProvider.GetStringByID(662, False)
                    End Get
                End Property
                ''' <summary>
                ''' ProjectType reads 1876 and ChooseaProjectType reads 1878. 1877 is not read by
                ''' any property here, so the pair is not consecutive.
                ''' </summary>
                Public Shared ReadOnly Property ProjectType() As String
                    Get
                        Return StringProvider.GetStringByID(1876, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ChooseaProjectType() As String
                    Get
                        Return StringProvider.GetStringByID(1878, False)
                    End Get
                End Property
                ''' <summary>
                ''' Holds only the invalid-name text, 661, which lies between the dialog's 658 and
                ''' 662. Text for project loading lives in ProjectManager.Messages.
                ''' </summary>
                Public Class Messages
                    ''' <summary>
                    ''' Reached from outside as
                    ''' ProjectManager.NewProjectDialog.Messages.TheEnteredProjectNameIsInvalid. The
                    ''' getter checks no name itself; it returns the text stored under 661.
                    ''' </summary>
                    Public Shared ReadOnly Property TheEnteredProjectNameIsInvalid() As String
                        Get
                            Return StringProvider.GetStringByID(661, False)
                        End Get
                    End Property
                End Class
            End Class
            ''' <summary>
            ''' Four entries here take the consecutive IDs 1405–1408, but the class as a whole
            ''' ranges from 548 to 1817.
            ''' </summary>
            Public Class Commands
                ''' <summary>
                ''' 548, 549 and 550 are consecutive and NewSystem follows at 552. Neither 551 nor
                ''' 553 is read by any property here; 554 already belongs to NewProjectDialog.
                ''' </summary>
                Public Shared ReadOnly Property NewSourceFile() As String
                    Get
                        Return StringProvider.GetStringByID(548, False)
                    End Get
                End Property
                Public Shared ReadOnly Property NewBinaryFile() As String
                    Get
                        Return StringProvider.GetStringByID(549, False)
                    End Get
                End Property
                Public Shared ReadOnly Property NewDocumentFile() As String
                    Get
                        Return StringProvider.GetStringByID(550, False)
                    End Get
                End Property
                ''' <summary>
                ''' NewSystem (552) and AddExistingSystem (1037) are separate entries. A menu
                ''' offering both must read both properties.
                ''' </summary>
                Public Shared ReadOnly Property NewSystem() As String
                    Get
                        Return StringProvider.GetStringByID(552, False)
                    End Get
                End Property
                ''' <summary>
                ''' RemoveItemFromProject reads 628 and RemoveFromSystem reads 1408. Although the
                ''' names are close, the two texts are unrelated in this code.
                ''' </summary>
                Public Shared ReadOnly Property RemoveItemFromProject() As String
                    Get
                        Return StringProvider.GetStringByID(628, False)
                    End Get
                End Property
                ''' <summary>
                ''' AddExistingFile reads 722. The file-creation entries 548–550 and 1405–1406 are
                ''' fetched separately from it.
                ''' </summary>
                Public Shared ReadOnly Property AddExistingFile() As String
                    Get
                        Return StringProvider.GetStringByID(722, False)
                    End Get
                End Property
                ''' <summary>
                ''' CloseProject reads 742. Like every getter here it only returns text and performs
                ''' no action on a project.
                ''' </summary>
                Public Shared ReadOnly Property CloseProject() As String
                    Get
                        Return StringProvider.GetStringByID(742, False)
                    End Get
                End Property
                ''' <summary>
                ''' NewProject reads 788, which falls between DockingAndLayout.NewHoritontalTabGroup
                ''' at 787 and NewVerticalTabGroup at 791. IDs here do not follow class boundaries.
                ''' </summary>
                Public Shared ReadOnly Property NewProject() As String
                    Get
                        Return StringProvider.GetStringByID(788, False)
                    End Get
                End Property
                ''' <summary>
                ''' OpenExampleProject reads 796. Nothing in this class reads the IDs between 788
                ''' and 796.
                ''' </summary>
                Public Shared ReadOnly Property OpenExampleProject() As String
                    Get
                        Return StringProvider.GetStringByID(796, False)
                    End Get
                End Property
                ''' <summary>
                ''' 824 sits between Debug.SetNextStatement at 823 and Errors.XErrors at 825.
                ''' Neighbouring IDs often belong to different classes, so a class's range cannot be
                ''' inferred from its neighbours.
                ''' </summary>
                Public Shared ReadOnly Property SetCurrentSystemActive() As String
                    Get
                        Return StringProvider.GetStringByID(824, False)
                    End Get
                End Property
                ''' <summary>
                ''' AddExistingSystem reads 1037. 1038 is Menus.AddOrRemoveButtons and 1039 is
                ''' Themes.ApplyingTheme, so the run continues across three classes.
                ''' </summary>
                Public Shared ReadOnly Property AddExistingSystem() As String
                    Get
                        Return StringProvider.GetStringByID(1037, False)
                    End Get
                End Property
                ''' <summary>
                ''' 1405 starts the run that ends with RemoveFromSystem at 1408.
                ''' </summary>
                Public Shared ReadOnly Property NewCFile() As String
                    Get
                        Return StringProvider.GetStringByID(1405, False)
                    End Get
                End Property
                ''' <summary>
                ''' NewCHeaderFile reads 1406, one above NewCFile. The two entries are fetched
                ''' separately, so their texts can differ freely.
                ''' </summary>
                Public Shared ReadOnly Property NewCHeaderFile() As String
                    Get
                        Return StringProvider.GetStringByID(1406, False)
                    End Get
                End Property

                ''' <summary>
                ''' AddToSystem (1407) and RemoveFromSystem (1408) form a pair at the end of the
                ''' run. Each returns a label only and changes no system membership.
                ''' </summary>
                Public Shared ReadOnly Property AddToSystem() As String
                    Get
                        Return StringProvider.GetStringByID(1407, False)
                    End Get
                End Property
                Public Shared ReadOnly Property RemoveFromSystem() As String
                    Get
                        Return StringProvider.GetStringByID(1408, False)
                    End Get
                End Property
                ''' <summary>
                ''' This entry reads 1817, directly after AboutDialog.About at 1816. It is the
                ''' highest ID in Commands and stands apart from the other command IDs.
                ''' </summary>
                Public Shared ReadOnly Property ImportPS6File() As String
                    Get
                        Return StringProvider.GetStringByID(1817, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' Debug also holds a class named Options. Inside Debug the bare name Options means
            ''' Debug.Options, so the project-manager options must be qualified there.
            ''' </summary>
            Public Class Options
                ''' <summary>
                ''' 891 is one above Debug.Options.DebuggerInterval at 890, and 928 is one below
                ''' Debug.Options.UpdateEditorAtRun at 929. The two Options classes sit in the same
                ''' ID neighbourhoods but share no ID.
                ''' </summary>
                Public Shared ReadOnly Property DisplayProjectmanagerTooltips() As String
                    Get
                        Return StringProvider.GetStringByID(891, False)
                    End Get
                End Property
                ''' <summary>
                ''' TryToAutoloadMainAsm reads 928. The getter returns only the option's caption;
                ''' whether anything is loaded is decided elsewhere.
                ''' </summary>
                Public Shared ReadOnly Property TryToAutoloadMainAsm() As String
                    Get
                        Return StringProvider.GetStringByID(928, False)
                    End Get
                End Property
                ''' <summary>
                ''' ChooseTheUsedToolchain reads 1601, the only ID in the 1600s read in these
                ''' classes.
                ''' </summary>
                Public Shared ReadOnly Property ChooseTheUsedToolchain() As String
                    Get
                        Return StringProvider.GetStringByID(1601, False)
                    End Get
                End Property
            End Class
        End Class
        ''' <summary>
        ''' Dialogs holds five texts directly (1418–1421 and 1432) as well as the nested AboutDialog
        ''' and Activation classes. Callers reach the direct ones as Dialogs.X and the nested ones
        ''' as Dialogs.AboutDialog.X or Dialogs.Activation.X.
        ''' </summary>
        Public Class Dialogs
            Public Shared ReadOnly Property UseOutputWindow() As String
                Get
                    Return StringProvider.GetStringByID(1418, False)
                End Get
            End Property
            ''' <summary>
            ''' PromtforArguments reads 1419 and EnterArguments reads 1432. The two are not linked
            ''' in this code, so editing one entry leaves the other unchanged.
            ''' </summary>
            Public Shared ReadOnly Property PromtforArguments() As String
                Get
                    Return StringProvider.GetStringByID(1419, False)
                End Get
            End Property
            ''' <summary>
            ''' TreatOutputasUnicode returns the caption at 1420. The getter applies no encoding to
            ''' any output itself.
            ''' </summary>
            Public Shared ReadOnly Property TreatOutputasUnicode() As String
                Get
                    Return StringProvider.GetStringByID(1420, False)
                End Get
            End Property
            ''' <summary>
            ''' CloseOnExit reads 1421, the last of the consecutive 1418–1421 run. The next direct
            ''' text, EnterArguments, jumps to 1432.
            ''' </summary>
            Public Shared ReadOnly Property CloseOnExit() As String
                Get
                    Return StringProvider.GetStringByID(1421, False)
                End Get
            End Property
            Public Shared ReadOnly Property EnterArguments() As String
                Get
                    Return StringProvider.GetStringByID(1432, False)
                End Get
            End Property
            ''' <summary>
            ''' Read as Strings.Dialogs.AboutDialog.X. Most IDs here run from 665 to 681, and the
            ''' rest lie between 720 and 1816.
            ''' </summary>
            Public Class AboutDialog
                ''' <summary>
                ''' Author opens the consecutive AboutDialog block at 665. Each property in the
                ''' block reads one fixed ID and keeps no state between reads.
                ''' </summary>
                Public Shared ReadOnly Property Author() As String
                    Get
                        Return StringProvider.GetStringByID(665, False)
                    End Get
                End Property
                ''' <summary>
                ''' 666, 667 and 668 are consecutive and follow the property order. The getters
                ''' return link captions only and open nothing.
                ''' </summary>
                Public Shared ReadOnly Property VisitBridalioWebsite() As String
                    Get
                        Return StringProvider.GetStringByID(666, False)
                    End Get
                End Property
                Public Shared ReadOnly Property SoftHardwareAndMicrocontrollerForum() As String
                    Get
                        Return StringProvider.GetStringByID(667, False)
                    End Get
                End Property
                Public Shared ReadOnly Property VisitProgForum() As String
                    Get
                        Return StringProvider.GetStringByID(668, False)
                    End Get
                End Property
                ''' <summary>
                ''' ForWindowsVersion reads 669. 670 is not read by any property here, so
                ''' LicenceInfo jumps to 671.
                ''' </summary>
                Public Shared ReadOnly Property ForWindowsVersion() As String
                    Get
                        Return StringProvider.GetStringByID(669, False)
                    End Get
                End Property
                ''' <summary>
                ''' LicenceInfo (671), LicenceStatus (672) and LicenseVersion (673) are three
                ''' separate entries. The getters read no licence data; any status shown comes from
                ''' the caller.
                ''' </summary>
                Public Shared ReadOnly Property LicenceInfo() As String
                    Get
                        Return StringProvider.GetStringByID(671, False)
                    End Get
                End Property
                Public Shared ReadOnly Property LicenceStatus() As String
                    Get
                        Return StringProvider.GetStringByID(672, False)
                    End Get
                End Property
                Public Shared ReadOnly Property LicenseVersion() As String
                    Get
                        Return StringProvider.GetStringByID(673, False)
                    End Get
                End Property
                ''' <summary>
                ''' LinksAndAcknowledgements reads 674, continuing the run without a gap up to 681.
                ''' </summary>
                Public Shared ReadOnly Property LinksAndAcknowledgements() As String
                    Get
                        Return StringProvider.GetStringByID(674, False)
                    End Get
                End Property
                ''' <summary>
                ''' 675 and 676 follow directly. They are independent entries even where their
                ''' captions are shown side by side.
                ''' </summary>
                Public Shared ReadOnly Property ServiceAtBridalioDotCom() As String
                    Get
                        Return StringProvider.GetStringByID(675, False)
                    End Get
                End Property
                Public Shared ReadOnly Property NewsAndInformationOnBridalioProducts() As String
                    Get
                        Return StringProvider.GetStringByID(676, False)
                    End Get
                End Property
                ''' <summary>
                ''' NewsUpdatesAndInformationOnX reads 677 and returns it as stored; nothing is
                ''' inserted into the text here.
                ''' </summary>
                Public Shared ReadOnly Property NewsUpdatesAndInformationOnX() As String
                    Get
                        Return StringProvider.GetStringByID(677, False)
                    End Get
                End Property
                ''' <summary>
                ''' 678 is another link caption in the run. As with its neighbours, no address or
                ''' action is attached to it in this code.
                ''' </summary>
                Public Shared ReadOnly Property VisitProgStudioWebside() As String
                    Get
                        Return StringProvider.GetStringByID(678, False)
                    End Get
                End Property
                ''' <summary>
                ''' SupportAndService (679), TechnicalSupport (837) and ServiceAndTechnicalHelp
                ''' (1000) are three separate entries. Changing one does not change the others.
                ''' </summary>
                Public Shared ReadOnly Property SupportAndService() As String
                    Get
                        Return StringProvider.GetStringByID(679, False)
                    End Get
                End Property
                ''' <summary>
                ''' Returned unchanged from GetStringByID. This property does not build any text
                ''' from the running version.
                ''' </summary>
                Public Shared ReadOnly Property VersionXXXX() As String
                    Get
                        Return StringProvider.GetStringByID(680, False)
                    End Get
                End Property
                ''' <summary>
                ''' PiracyWarning reads 681 and ends the consecutive 665–681 block, which has a
                ''' single gap at 670.
                ''' </summary>
                Public Shared ReadOnly Property PiracyWarning() As String
                    Get
                        Return StringProvider.GetStringByID(681, False)
                    End Get
                End Property
                ''' <summary>
                ''' AboutX reads 720, AboutProgStudio reads 1383 and About reads 1816. These three
                ''' about texts are fetched independently of one another.
                ''' </summary>
                Public Shared ReadOnly Property AboutX() As String
                    Get
                        Return StringProvider.GetStringByID(720, False)
                    End Get
                End Property
                ''' <summary>
                ''' SendEmailToService (822) and MailToService (866) are separate entries, so the
                ''' two captions can be worded differently.
                ''' </summary>
                Public Shared ReadOnly Property SendEmailToService() As String
                    Get
                        Return StringProvider.GetStringByID(822, False)
                    End Get
                End Property
                Public Shared ReadOnly Property TechnicalSupport() As String
                    Get
                        Return StringProvider.GetStringByID(837, False)
                    End Get
                End Property
                ''' <summary>
                ''' VisitNewsSide reads 846, next to Themes.LikeVisualStudio2005 at 847 and
                ''' Watch.WatchText at 848.
                ''' </summary>
                Public Shared ReadOnly Property VisitNewsSide() As String
                    Get
                        Return StringProvider.GetStringByID(846, False)
                    End Get
                End Property
                Public Shared ReadOnly Property MailToService() As String
                    Get
                        Return StringProvider.GetStringByID(866, False)
                    End Get
                End Property
                ''' <summary>
                ''' ServiceAndTechnicalHelp reads 1000. Nothing else in AboutDialog lies between 866
                ''' and 1010.
                ''' </summary>
                Public Shared ReadOnly Property ServiceAndTechnicalHelp() As String
                    Get
                        Return StringProvider.GetStringByID(1000, False)
                    End Get
                End Property
                ''' <summary>
                ''' WithoutWarranty reads 1010. The getter returns the text only; any licence logic
                ''' sits outside these classes.
                ''' </summary>
                Public Shared ReadOnly Property WithoutWarranty() As String
                    Get
                        Return StringProvider.GetStringByID(1010, False)
                    End Get
                End Property
                ''' <summary>
                ''' HoursOfBusiness reads 1042, one below Activation.ByEmailOrTelephon at 1043.
                ''' </summary>
                Public Shared ReadOnly Property HoursOfBusiness() As String
                    Get
                        Return StringProvider.GetStringByID(1042, False)
                    End Get
                End Property
                ''' <summary>
                ''' ComanyX reads 1045 and Company reads 1047, as two distinct names with distinct
                ''' IDs. Neither 1046 nor 1048 is read here.
                ''' </summary>
                Public Shared ReadOnly Property ComanyX() As String
                    Get
                        Return StringProvider.GetStringByID(1045, False)
                    End Get
                End Property
                Public Shared ReadOnly Property Company() As String
                    Get
                        Return StringProvider.GetStringByID(1047, False)
                    End Get
                End Property
                ''' <summary>
                ''' AdditionalContactinformation reads 1049, the last of the contact entries in the
                ''' 1040s.
                ''' </summary>
                Public Shared ReadOnly Property AdditionalContactinformation() As String
                    Get
                        Return StringProvider.GetStringByID(1049, False)
                    End Get
                End Property
                ''' <summary>
                ''' 1383 directly follows Windows.DATARAM at 1382, in another class entirely.
                ''' </summary>
                Public Shared ReadOnly Property AboutProgStudio() As String
                    Get
                        Return StringProvider.GetStringByID(1383, False)
                    End Get
                End Property
                ''' <summary>
                ''' About reads 1816, one below Commands.ImportPS6File at 1817.
                ''' </summary>
                Public Shared ReadOnly Property About() As String
                    Get
                        Return StringProvider.GetStringByID(1816, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' Activation IDs run mostly from 1022 to 1121, then jump to 1319, 1739 and 1836. A
            ''' missing or wrong entry cannot be spotted by scanning for gaps in the sequence.
            ''' </summary>
            Public Class Activation
                ''' <summary>
                ''' Activated opens thirteen consecutive IDs, 1022 to 1034, which run in the same
                ''' order as the properties down to YouHaveXDaysLeft.
                ''' </summary>
                Public Shared ReadOnly Property Activated() As String
                    Get
                        Return StringProvider.GetStringByID(1022, False)
                    End Get
                End Property
                ''' <summary>
                ''' ActivateLater (1023) and ActivateNow (1024) are two separate choices. What each
                ''' choice does is left to the code that shows them.
                ''' </summary>
                Public Shared ReadOnly Property ActivateLater() As String
                    Get
                        Return StringProvider.GetStringByID(1023, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ActivateNow() As String
                    Get
                        Return StringProvider.GetStringByID(1024, False)
                    End Get
                End Property
                ''' <summary>
                ''' ActivationDataMissing reads 1025, separate from RegistrationFileIsCorrupt at
                ''' 1105. Neither getter examines any activation data.
                ''' </summary>
                Public Shared ReadOnly Property ActivationDataMissing() As String
                    Get
                        Return StringProvider.GetStringByID(1025, False)
                    End Get
                End Property
                ''' <summary>
                ''' ActivateX reads 1026 and returns it unchanged; nothing is filled into the text
                ''' here.
                ''' </summary>
                Public Shared ReadOnly Property ActivateX() As String
                    Get
                        Return StringProvider.GetStringByID(1026, False)
                    End Get
                End Property
                ''' <summary>
                ''' ActivationFailed (1027) and ActivationSuccess (1031) are independent entries.
                ''' Choosing between them is the caller's work.
                ''' </summary>
                Public Shared ReadOnly Property ActivationFailed() As String
                    Get
                        Return StringProvider.GetStringByID(1027, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ActivationInfo() As String
                    Get
                        Return StringProvider.GetStringByID(1028, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ActivationIsEasy() As String
                    Get
                        Return StringProvider.GetStringByID(1029, False)
                    End Get
                End Property
                ''' <summary>
                ''' ActivationPendling reads 1030 and sits between ActivationIsEasy at 1029 and
                ''' ActivationSuccess at 1031.
                ''' </summary>
                Public Shared ReadOnly Property ActivationPendling() As String
                    Get
                        Return StringProvider.GetStringByID(1030, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ActivationSuccess() As String
                    Get
                        Return StringProvider.GetStringByID(1031, False)
                    End Get
                End Property
                ''' <summary>
                ''' ActivationByTelefonFailed (1032) and ActivationByTelefonFailedThreeTimes (1033)
                ''' are separate texts. The getters keep no count of attempts, so the caller decides
                ''' which of the two applies.
                ''' </summary>
                Public Shared ReadOnly Property ActivationByTelefonFailed() As String
                    Get
                        Return StringProvider.GetStringByID(1032, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ActivationByTelefonFailedThreeTimes() As String
                    Get
                        Return StringProvider.GetStringByID(1033, False)
                    End Get
                End Property
                ''' <summary>
                ''' 1034 is fetched like any other entry. Anything the returned text needs filled in
                ''' is supplied by the caller.
                ''' </summary>
                Public Shared ReadOnly Property YouHaveXDaysLeft() As String
                    Get
                        Return StringProvider.GetStringByID(1034, False)
                    End Get
                End Property
                ''' <summary>
                ''' 1040 is the first Activation ID after the 1022–1034 run, and it sits just above
                ''' Themes.ApplyingTheme at 1039.
                ''' </summary>
                Public Shared ReadOnly Property TheEnteredFullkeyIsInvalid() As String
                    Get
                        Return StringProvider.GetStringByID(1040, False)
                    End Get
                End Property
                ''' <summary>
                ''' ByEmailOrTelephon reads 1043. The 1041 and 1042 between it and 1040 are not
                ''' Activation entries.
                ''' </summary>
                Public Shared ReadOnly Property ByEmailOrTelephon() As String
                    Get
                        Return StringProvider.GetStringByID(1043, False)
                    End Get
                End Property
                ''' <summary>
                ''' FollowTheseStepsToActivate reads 1063, apart from the numbered step texts at
                ''' 1119–1121.
                ''' </summary>
                Public Shared ReadOnly Property FollowTheseStepsToActivate() As String
                    Get
                        Return StringProvider.GetStringByID(1063, False)
                    End Get
                End Property
                ''' <summary>
                ''' ProductKeyEncrypted reads 1066. The getter neither encrypts nor reads any key;
                ''' it returns a stored text.
                ''' </summary>
                Public Shared ReadOnly Property ProductKeyEncrypted() As String
                    Get
                        Return StringProvider.GetStringByID(1066, False)
                    End Get
                End Property
                ''' <summary>
                ''' YouEnteredThreeInvalidFullKeys (1067) pairs in meaning with
                ''' TheEnteredFullkeyIsInvalid (1040), but the two IDs are far apart and fetched
                ''' separately.
                ''' </summary>
                Public Shared ReadOnly Property YouEnteredThreeInvalidFullKeys() As String
                    Get
                        Return StringProvider.GetStringByID(1067, False)
                    End Get
                End Property
                ''' <summary>
                ''' HowWhouldYouLikeToActivateX reads 1068, closing the 1066–1068 run.
                ''' </summary>
                Public Shared ReadOnly Property HowWhouldYouLikeToActivateX() As String
                    Get
                        Return StringProvider.GetStringByID(1068, False)
                    End Get
                End Property
                ''' <summary>
                ''' InstallationID reads 1071 and returns only a label. No installation ID is
                ''' computed here.
                ''' </summary>
                Public Shared ReadOnly Property InstallationID() As String
                    Get
                        Return StringProvider.GetStringByID(1071, False)
                    End Get
                End Property
                ''' <summary>
                ''' InternetActivation (1072) and HandOperatedActivation (1836) are separate entries
                ''' at opposite ends of the class.
                ''' </summary>
                Public Shared ReadOnly Property InternetActivation() As String
                    Get
                        Return StringProvider.GetStringByID(1072, False)
                    End Get
                End Property
                ''' <summary>
                ''' VB names are case-insensitive, so a property spelled LicenseeFormat could not be
                ''' added next to this one. licenseeFormat (1079) and Licensee (1319) are separate
                ''' entries with separate IDs.
                ''' </summary>
                Public Shared ReadOnly Property licenseeFormat() As String
                    Get
                        Return StringProvider.GetStringByID(1079, False)
                    End Get
                End Property
                ''' <summary>
                ''' ReasonForActivation reads 1101. Nothing else in Activation uses the IDs between
                ''' 1079 and 1101.
                ''' </summary>
                Public Shared ReadOnly Property ReasonForActivation() As String
                    Get
                        Return StringProvider.GetStringByID(1101, False)
                    End Get
                End Property
                ''' <summary>
                ''' ProductRegistration, RegisterProductKey and RegistrationFileIsCorrupt take
                ''' consecutive IDs 1103–1105. 1102 is not read by any property here.
                ''' </summary>
                Public Shared ReadOnly Property ProductRegistration() As String
                    Get
                        Return StringProvider.GetStringByID(1103, False)
                    End Get
                End Property
                Public Shared ReadOnly Property RegisterProductKey() As String
                    Get
                        Return StringProvider.GetStringByID(1104, False)
                    End Get
                End Property
                ''' <summary>
                ''' RegistrationFileIsCorrupt returns the text at 1105. It does not open or check
                ''' any file.
                ''' </summary>
                Public Shared ReadOnly Property RegistrationFileIsCorrupt() As String
                    Get
                        Return StringProvider.GetStringByID(1105, False)
                    End Get
                End Property
                ''' <summary>
                ''' Step1 to Step3 take 1119–1121 in step order. Reordering the steps on screen
                ''' means changing which property each step shows, not these IDs.
                ''' </summary>
                Public Shared ReadOnly Property Step1ContactOurService() As String
                    Get
                        Return StringProvider.GetStringByID(1119, False)
                    End Get
                End Property
                Public Shared ReadOnly Property Step2ProvideFollowingInformation() As String
                    Get
                        Return StringProvider.GetStringByID(1120, False)
                    End Get
                End Property
                ''' <summary>
                ''' 1121 directly precedes Debug.StopDebuggerQuestion at 1122.
                ''' </summary>
                Public Shared ReadOnly Property Step3EnterActivationCode() As String
                    Get
                        Return StringProvider.GetStringByID(1121, False)
                    End Get
                End Property

                ''' <summary>
                ''' Uses 1319, apart from the other activation texts. Keep it distinct from
                ''' licenseeFormat at 1079.
                ''' </summary>
                Public Shared ReadOnly Property Licensee() As String
                    Get
                        Return StringProvider.GetStringByID(1319, False)
                    End Get
                End Property
                ''' <summary>
                ''' ActivationText reads 1739, one of the three late Activation IDs outside the main
                ''' run.
                ''' </summary>
                Public Shared ReadOnly Property ActivationText() As String
                    Get
                        Return StringProvider.GetStringByID(1739, False)
                    End Get
                End Property
                ''' <summary>
                ''' 1836 sits one below Windows.AutoHide at 1837, in another class.
                ''' </summary>
                Public Shared ReadOnly Property HandOperatedActivation() As String
                    Get
                        Return StringProvider.GetStringByID(1836, False)
                    End Get

                End Property
            End Class
        End Class
        ''' <summary>
        ''' Menu captions take 868–875 in the order Debug, Edit, Extra, File, Help, Project, View,
        ''' Window. The property order does not set the menu order; that is decided where these
        ''' texts are used.
        ''' </summary>
        Public Class Menus
            ''' <summary>
            ''' Inside Menus the name Debug means this property, which hides the Strings.Debug
            ''' class. Code placed in Menus must write StringProvider.Strings.Debug to reach the
            ''' debugger strings.
            ''' </summary>
            Public Shared ReadOnly Property Debug() As String
                Get
                    Return StringProvider.GetStringByID(868, False)
                End Get
            End Property
            ''' <summary>
            ''' Inside Menus the bare name Edit binds to this property, so any other Edit member
            ''' must be qualified there.
            ''' </summary>
            Public Shared ReadOnly Property Edit() As String
                Get
                    Return StringProvider.GetStringByID(869, False)
                End Get
            End Property
            ''' <summary>
            ''' Extra reads 870, third in the 868–875 block of menu captions.
            ''' </summary>
            Public Shared ReadOnly Property Extra() As String
                Get
                    Return StringProvider.GetStringByID(870, False)
                End Get
            End Property
            ''' <summary>
            ''' Inside Menus the name File means this property. Code added in Menus that needs
            ''' System.IO.File must qualify it.
            ''' </summary>
            Public Shared ReadOnly Property File() As String
                Get
                    Return StringProvider.GetStringByID(871, False)
                End Get
            End Property
            ''' <summary>
            ''' Inside Menus the bare name Help binds to this property.
            ''' </summary>
            Public Shared ReadOnly Property Help() As String
                Get
                    Return StringProvider.GetStringByID(872, False)
                End Get
            End Property
            ''' <summary>
            ''' Inside Menus the name Project binds to this property. The ProjectManager class is
            ''' unaffected because its name differs.
            ''' </summary>
            Public Shared ReadOnly Property Project() As String
                Get
                    Return StringProvider.GetStringByID(873, False)
                End Get
            End Property
            ''' <summary>
            ''' View reads 874. Each menu caption is a separate fetch, so the captions can be
            ''' localized independently.
            ''' </summary>
            Public Shared ReadOnly Property View() As String
                Get
                    Return StringProvider.GetStringByID(874, False)
                End Get
            End Property
            ''' <summary>
            ''' Inside Menus, Window names this property, while Windows still names the
            ''' Strings.Windows class, since the two names differ by more than case.
            ''' </summary>
            Public Shared ReadOnly Property Window() As String
                Get
                    Return StringProvider.GetStringByID(875, False)
                End Get
            End Property
            ''' <summary>
            ''' AddOrRemoveButtons reads 1038, between Commands.AddExistingSystem at 1037 and
            ''' Themes.ApplyingTheme at 1039.
            ''' </summary>
            Public Shared ReadOnly Property AddOrRemoveButtons() As String
                Get
                    Return StringProvider.GetStringByID(1038, False)
                End Get
            End Property
            ''' <summary>
            ''' MainMenu reads 1091, directly after DockingAndLayout.LoadWindowLayout at 1090.
            ''' </summary>
            Public Shared ReadOnly Property MainMenu() As String
                Get
                    Return StringProvider.GetStringByID(1091, False)
                End Get
            End Property
            ''' <summary>
            ''' Toolbar names take 1015, 1017 and 1018, with the caption at 1128. 1016 is not read
            ''' by any property here.
            ''' </summary>
            Public Class Toolbars
                ''' <summary>
                ''' DocumentationFormat reads 1015 and is unrelated to the Strings.Format class; the
                ''' name only resembles it.
                ''' </summary>
                Public Shared ReadOnly Property DocumentationFormat() As String
                    Get
                        Return StringProvider.GetStringByID(1015, False)
                    End Get
                End Property
                ''' <summary>
                ''' SourceEditor reads 1017. The skip over 1016 is not filled by any property here.
                ''' </summary>
                Public Shared ReadOnly Property SourceEditor() As String
                    Get
                        Return StringProvider.GetStringByID(1017, False)
                    End Get
                End Property
                ''' <summary>
                ''' Standard reads 1018, the last of the toolbar names before the jump to 1128.
                ''' </summary>
                Public Shared ReadOnly Property Standard() As String
                    Get
                        Return StringProvider.GetStringByID(1018, False)
                    End Get
                End Property
                ''' <summary>
                ''' 1128 lies between Colors.Common.TextForecolor at 1127 and
                ''' Debug.Options.UpdateRAMWindowAtRun at 1130. 1129 is not read here.
                ''' </summary>
                Public Shared ReadOnly Property ToolbarText() As String
                    Get
                        Return StringProvider.GetStringByID(1128, False)
                    End Get
                End Property
            End Class
        End Class

        ''' <summary>
        ''' Presentation holds three direct texts as well as the DockingAndLayout, Themes and Colors
        ''' classes.
        ''' </summary>
        Public Class Presentation
            ''' <summary>
            ''' IDETheme reads 772 and returns only a caption. The theme names themselves are in the
            ''' nested Themes class.
            ''' </summary>
            Public Shared ReadOnly Property IDETheme() As String
                Get
                    Return StringProvider.GetStringByID(772, False)
                End Get
            End Property
            ''' <summary>
            ''' Surface reads 942, which no other class here uses in its neighbourhood.
            ''' </summary>
            Public Shared ReadOnly Property Surface() As String
                Get
                    Return StringProvider.GetStringByID(942, False)
                End Get
            End Property
            ''' <summary>
            ''' Preview reads 1150, the highest of the three direct Presentation IDs.
            ''' </summary>
            Public Shared ReadOnly Property Preview() As String
                Get
                    Return StringProvider.GetStringByID(1150, False)
                End Get
            End Property
            ''' <summary>
            ''' Tab-group and split commands (787, 791, 829, 830) share this class with the layout
            ''' load and save texts (923 to 1132).
            ''' </summary>
            Public Class DockingAndLayout
                ''' <summary>
                ''' NewHoritontalTabGroup (787) and NewVerticalTabGroup (791) form a pair. 788
                ''' between them is Commands.NewProject.
                ''' </summary>
                Public Shared ReadOnly Property NewHoritontalTabGroup() As String
                    Get
                        Return StringProvider.GetStringByID(787, False)
                    End Get
                End Property
                Public Shared ReadOnly Property NewVerticalTabGroup() As String
                    Get
                        Return StringProvider.GetStringByID(791, False)
                    End Get
                End Property
                ''' <summary>
                ''' SplitHorizontal (829) and SplitVertical (830) are consecutive. 828 just before
                ''' them is Debug.SingleStep.
                ''' </summary>
                Public Shared ReadOnly Property SplitHorizontal() As String
                    Get
                        Return StringProvider.GetStringByID(829, False)
                    End Get
                End Property
                Public Shared ReadOnly Property SplitVertical() As String
                    Get
                        Return StringProvider.GetStringByID(830, False)
                    End Get
                End Property
                ''' <summary>
                ''' RestoreLayout (923) and ResetWindowsToDefaultLayout (1107) are separate entries,
                ''' so their captions can differ.
                ''' </summary>
                Public Shared ReadOnly Property RestoreLayout() As String
                    Get
                        Return StringProvider.GetStringByID(923, False)
                    End Get
                End Property
                ''' <summary>
                ''' LoadingUserLayout reads 1088. 1089 between it and LoadWindowLayout belongs to
                ''' Watch.LoadingWatchlistControl.
                ''' </summary>
                Public Shared ReadOnly Property LoadingUserLayout() As String
                    Get
                        Return StringProvider.GetStringByID(1088, False)
                    End Get
                End Property
                Public Shared ReadOnly Property LoadWindowLayout() As String
                    Get
                        Return StringProvider.GetStringByID(1090, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ResetWindowsToDefaultLayout() As String
                    Get
                        Return StringProvider.GetStringByID(1107, False)
                    End Get
                End Property
                ''' <summary>
                ''' SaveWindowLayout (1114) and LoadWindowLayout (1090) are fetched separately. No
                ''' layout is saved or loaded by these getters.
                ''' </summary>
                Public Shared ReadOnly Property SaveWindowLayout() As String
                    Get
                        Return StringProvider.GetStringByID(1114, False)
                    End Get
                End Property
                ''' <summary>
                ''' UseCustomForms reads 1132, next to Debug.Options.UpdateXRAMWindowAtRun at 1131
                ''' and Debug.WaitingForDebuggerThread at 1133.
                ''' </summary>
                Public Shared ReadOnly Property UseCustomForms() As String
                    Get
                        Return StringProvider.GetStringByID(1132, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' The four "Like" entries and ProgStudioTheme each have their own ID. Adding a theme
            ''' name means adding a property and an ID; there is no list to extend.
            ''' </summary>
            Public Class Themes
                ''' <summary>
                ''' The first two Like entries take consecutive IDs 792 and 793. Later additions
                ''' were placed at 847 and 1464, not next to them.
                ''' </summary>
                Public Shared ReadOnly Property LikeOffice2002() As String
                    Get
                        Return StringProvider.GetStringByID(792, False)
                    End Get
                End Property
                Public Shared ReadOnly Property LikeOffice2003() As String
                    Get
                        Return StringProvider.GetStringByID(793, False)
                    End Get
                End Property
                ''' <summary>
                ''' ProgStudioTheme reads 805, between the first pair of Like entries and the next
                ''' at 847.
                ''' </summary>
                Public Shared ReadOnly Property ProgStudioTheme() As String
                    Get
                        Return StringProvider.GetStringByID(805, False)
                    End Get
                End Property
                ''' <summary>
                ''' 847 falls between AboutDialog.VisitNewsSide at 846 and Watch.WatchText at 848.
                ''' </summary>
                Public Shared ReadOnly Property LikeVisualStudio2005() As String
                    Get
                        Return StringProvider.GetStringByID(847, False)
                    End Get
                End Property
                ''' <summary>
                ''' 1039 sits between Menus.AddOrRemoveButtons at 1038 and
                ''' Activation.TheEnteredFullkeyIsInvalid at 1040.
                ''' </summary>
                Public Shared ReadOnly Property ApplyingTheme() As String
                    Get
                        Return StringProvider.GetStringByID(1039, False)
                    End Get
                End Property
                ''' <summary>
                ''' The fourth Like entry reads 1464, the highest ID in Themes.
                ''' </summary>
                Public Shared ReadOnly Property LikeOffice2007() As String
                    Get
                        Return StringProvider.GetStringByID(1464, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' Colors holds only Common, so every color text is read as Colors.Common.X.
            ''' </summary>
            Public Class Colors
                Public Class Common
                    ''' <summary>
                    ''' ColorSettings reads 883. It is the only color entry in the 800s.
                    ''' </summary>
                    Public Shared ReadOnly Property ColorSettings() As String
                        Get
                            Return StringProvider.GetStringByID(883, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' UseDefaultColors reads 932, directly after
                    ''' Debug.Options.UpdateWatchAndLocalsAtRun at 931.
                    ''' </summary>
                    Public Shared ReadOnly Property UseDefaultColors() As String
                        Get
                            Return StringProvider.GetStringByID(932, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' TextBackcolor (1126) and TextForecolor (1127) are a consecutive pair.
                    ''' </summary>
                    Public Shared ReadOnly Property TextBackcolor() As String
                        Get
                            Return StringProvider.GetStringByID(1126, False)
                        End Get
                    End Property
                    Public Shared ReadOnly Property TextForecolor() As String
                        Get
                            Return StringProvider.GetStringByID(1127, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' Element reads 1143. 1144 is not read here, so Forecolor follows at 1145.
                    ''' </summary>
                    Public Shared ReadOnly Property Element() As String
                        Get
                            Return StringProvider.GetStringByID(1143, False)
                        End Get
                    End Property
                    ''' <summary>
                    ''' Forecolor (1145) and TextForecolor (1127) are distinct entries. Changing one
                    ''' caption leaves the other as it is.
                    ''' </summary>
                    Public Shared ReadOnly Property Forecolor() As String
                        Get
                            Return StringProvider.GetStringByID(1145, False)
                        End Get
                    End Property
                End Class
            End Class
        End Class
        ''' <summary>
        ''' Inside Strings the name Format means this class. Code placed under Strings must qualify
        ''' Microsoft.VisualBasic's Format function to call it, because the nested type is found
        ''' first.
        ''' </summary>
        Public Class Format
            ''' <summary>
            ''' AlignCenter, AlignLeft and AlignRight take consecutive IDs 724–726. The getters
            ''' align nothing; they return labels only.
            ''' </summary>
            Public Shared ReadOnly Property AlignCenter() As String
                Get
                    Return StringProvider.GetStringByID(724, False)
                End Get
            End Property
            Public Shared ReadOnly Property AlignLeft() As String
                Get
                    Return StringProvider.GetStringByID(725, False)
                End Get
            End Property
            Public Shared ReadOnly Property AlignRight() As String
                Get
                    Return StringProvider.GetStringByID(726, False)
                End Get
            End Property
            ''' <summary>
            ''' Bullets reads 734, next to Debug.Breakpoints at 731 but in another class.
            ''' </summary>
            Public Shared ReadOnly Property Bullets() As String
                Get
                    Return StringProvider.GetStringByID(734, False)
                End Get
            End Property
            ''' <summary>
            ''' IncreaseWidth reads 774. 772 nearby is Presentation.IDETheme.
            ''' </summary>
            Public Shared ReadOnly Property IncreaseWidth() As String
                Get
                    Return StringProvider.GetStringByID(774, False)
                End Get
            End Property
            ''' <summary>
            ''' IndentSelection (1154) and DedentSelection (1155) are a consecutive pair.
            ''' </summary>
            Public Shared ReadOnly Property IndentSelection() As String
                Get
                    Return StringProvider.GetStringByID(1154, False)
                End Get
            End Property
            Public Shared ReadOnly Property DedentSelection() As String
                Get
                    Return StringProvider.GetStringByID(1155, False)
                End Get
            End Property
            ''' <summary>
            ''' 1931 is the highest ID read in these classes.
            ''' </summary>
            Public Shared ReadOnly Property Separator() As String
                Get
                    Return StringProvider.GetStringByID(1931, False)
                End Get
            End Property
        End Class
        ''' <summary>
        ''' Inside Strings the name Debug means this class, not System.Diagnostics.Debug. Code
        ''' placed anywhere under Strings must qualify the diagnostics class fully, or
        ''' Debug.WriteLine will fail to compile against this class.
        ''' </summary>
        Public Class Debug
            ''' <summary>
            ''' Breakpoints (731), ToggleBreakpoint (840) and LoadingBreakpointControl (1083) are
            ''' three separate entries.
            ''' </summary>
            Public Shared ReadOnly Property Breakpoints() As String
                Get
                    Return StringProvider.GetStringByID(731, False)
                End Get
            End Property
            ''' <summary>
            ''' GotoNextStatement (769) and GotoPreviousStatement (770) are consecutive.
            ''' </summary>
            Public Shared ReadOnly Property GotoNextStatement() As String
                Get
                    Return StringProvider.GetStringByID(769, False)
                End Get
            End Property
            Public Shared ReadOnly Property GotoPreviousStatement() As String
                Get
                    Return StringProvider.GetStringByID(770, False)
                End Get
            End Property
            ''' <summary>
            ''' Pause reads 802. The getter returns a caption and does not pause anything.
            ''' </summary>
            Public Shared ReadOnly Property Pause() As String
                Get
                    Return StringProvider.GetStringByID(802, False)
                End Get
            End Property
            ''' <summary>
            ''' SetNextStatement (823) and PleaseSetTheNextStatementToContinueDebugSession (1768)
            ''' are separate entries, so their wording can differ.
            ''' </summary>
            Public Shared ReadOnly Property SetNextStatement() As String
                Get
                    Return StringProvider.GetStringByID(823, False)
                End Get
            End Property
            ''' <summary>
            ''' SingleStep reads 828, just before DockingAndLayout.SplitHorizontal at 829.
            ''' </summary>
            Public Shared ReadOnly Property SingleStep() As String
                Get
                    Return StringProvider.GetStringByID(828, False)
                End Get
            End Property
            Public Shared ReadOnly Property ToggleBreakpoint() As String
                Get
                    Return StringProvider.GetStringByID(840, False)
                End Get
            End Property
            ''' <summary>
            ''' Debugging (862), Debugger (937) and DebugText (1014) are three distinct entries
            ''' despite their similar names.
            ''' </summary>
            Public Shared ReadOnly Property Debugging() As String
                Get
                    Return StringProvider.GetStringByID(862, False)
                End Get
            End Property
            Public Shared ReadOnly Property Debugger() As String
                Get
                    Return StringProvider.GetStringByID(937, False)
                End Get
            End Property
            Public Shared ReadOnly Property DebugText() As String
                Get
                    Return StringProvider.GetStringByID(1014, False)
                End Get
            End Property
            ''' <summary>
            ''' DebuggerStartTakesXSeconds reads 1053 and returns it as stored; no number is
            ''' inserted here.
            ''' </summary>
            Public Shared ReadOnly Property DebuggerStartTakesXSeconds() As String
                Get
                    Return StringProvider.GetStringByID(1053, False)
                End Get
            End Property
            ''' <summary>
            ''' DisplayMachineCycles (1055) and DisplayProgramCounter (1056) are consecutive IDs.
            ''' </summary>
            Public Shared ReadOnly Property DisplayMachineCycles() As String
                Get
                    Return StringProvider.GetStringByID(1055, False)
                End Get
            End Property
            Public Shared ReadOnly Property DisplayProgramCounter() As String
                Get
                    Return StringProvider.GetStringByID(1056, False)
                End Get
            End Property
            ''' <summary>
            ''' InitializeDebugger reads 1070. The getter starts no debugger.
            ''' </summary>
            Public Shared ReadOnly Property InitializeDebugger() As String
                Get
                    Return StringProvider.GetStringByID(1070, False)
                End Get
            End Property
            ''' <summary>
            ''' 1083 begins a cluster of loading texts across classes: 1084 is
            ''' Errors.LoadingErrorControl, 1086 is Monitor.LoadingMonitor and 1088 is
            ''' LoadingUserLayout.
            ''' </summary>
            Public Shared ReadOnly Property LoadingBreakpointControl() As String
                Get
                    Return StringProvider.GetStringByID(1083, False)
                End Get
            End Property
            ''' <summary>
            ''' 1096 is fetched like any other entry. Whatever the text asks the user to do is
            ''' carried out by the caller, not by this property.
            ''' </summary>
            Public Shared ReadOnly Property NoOutputFileAvailableRebuild() As String
                Get
                    Return StringProvider.GetStringByID(1096, False)
                End Get
            End Property
            ''' <summary>
            ''' StopDebuggerQuestion reads 1122. The getter only returns text and stops nothing.
            ''' </summary>
            Public Shared ReadOnly Property StopDebuggerQuestion() As String
                Get
                    Return StringProvider.GetStringByID(1122, False)
                End Get
            End Property
            ''' <summary>
            ''' WaitingForDebuggerThread reads 1133, one above DockingAndLayout.UseCustomForms at
            ''' 1132.
            ''' </summary>
            Public Shared ReadOnly Property WaitingForDebuggerThread() As String
                Get
                    Return StringProvider.GetStringByID(1133, False)
                End Get
            End Property
            ''' <summary>
            ''' UnableToContinueFromOldPosition reads 1279, the only ID in the 1200s read by Debug.
            ''' </summary>
            Public Shared ReadOnly Property UnableToContinueFromOldPosition() As String
                Get
                    Return StringProvider.GetStringByID(1279, False)
                End Get
            End Property
            ''' <summary>
            ''' InternalDebugSettings reads 1461, three below Themes' last entry at 1464.
            ''' </summary>
            Public Shared ReadOnly Property InternalDebugSettings() As String
                Get
                    Return StringProvider.GetStringByID(1461, False)
                End Get
            End Property
            Public Shared ReadOnly Property PleaseSetTheNextStatementToContinueDebugSession() As String
                Get
                    Return StringProvider.GetStringByID(1768, False)
                End Get
            End Property
            ''' <summary>
            ''' OnDebuggerStart reads 1910, the highest ID in Debug.
            ''' </summary>
            Public Shared ReadOnly Property OnDebuggerStart() As String
                Get
                    Return StringProvider.GetStringByID(1910, False)
                End Get
            End Property
            ''' <summary>
            ''' These entries are distinct from ProjectManager.Options. Outside Debug, write
            ''' Debug.Options to reach them.
            ''' </summary>
            Public Class Options
                ''' <summary>
                ''' DebuggerInterval reads 890, one below
                ''' ProjectManager.Options.DisplayProjectmanagerTooltips at 891.
                ''' </summary>
                Public Shared ReadOnly Property DebuggerInterval() As String
                    Get
                        Return StringProvider.GetStringByID(890, False)
                    End Get
                End Property
                ''' <summary>
                ''' UpdateEditorAtRun, UpdateMonitorAtRun and UpdateWatchAndLocalsAtRun take
                ''' consecutive IDs 929–931 in property order.
                ''' </summary>
                Public Shared ReadOnly Property UpdateEditorAtRun() As String
                    Get
                        Return StringProvider.GetStringByID(929, False)
                    End Get
                End Property
                Public Shared ReadOnly Property UpdateMonitorAtRun() As String
                    Get
                        Return StringProvider.GetStringByID(930, False)
                    End Get
                End Property
                Public Shared ReadOnly Property UpdateWatchAndLocalsAtRun() As String
                    Get
                        Return StringProvider.GetStringByID(931, False)
                    End Get
                End Property
                ''' <summary>
                ''' EnableEditAndContinue (1060) and ExecutingASingleStepUpdatesAllControls (1061)
                ''' are consecutive.
                ''' </summary>
                Public Shared ReadOnly Property EnableEditAndContinue() As String
                    Get
                        Return StringProvider.GetStringByID(1060, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ExecutingASingleStepUpdatesAllControls() As String
                    Get
                        Return StringProvider.GetStringByID(1061, False)
                    End Get
                End Property
                ''' <summary>
                ''' UpdateRAMWindowAtRun (1130) and UpdateXRAMWindowAtRun (1131) are a consecutive
                ''' pair of option captions.
                ''' </summary>
                Public Shared ReadOnly Property UpdateRAMWindowAtRun() As String
                    Get
                        Return StringProvider.GetStringByID(1130, False)
                    End Get
                End Property
                Public Shared ReadOnly Property UpdateXRAMWindowAtRun() As String
                    Get
                        Return StringProvider.GetStringByID(1131, False)
                    End Get
                End Property
            End Class
        End Class
        Partial Public Class Windows
            ''' <summary>
            ''' Windows holds five direct texts plus the Monitor, Errors, Watch and Startpage
            ''' classes. Each tool window's own texts sit in its nested class.
            ''' </summary>
            Public Shared ReadOnly Property ShowStatusbar() As String
                Get
                    ' ShowStatusbar reads 1341. The other direct Windows texts read 1382, 1452,
                    ' 1837 and 1841.
                    Return StringProvider.GetStringByID(1341, False)
                End Get
            End Property
            ''' <summary>
            ''' Uses 1382, right after the three watch-list IDs 1379–1381, although it sits in
            ''' Windows and they sit in Watch. The class and the ID range do not line up.
            ''' </summary>
            Public Shared ReadOnly Property DATARAM() As String
                Get
                    Return StringProvider.GetStringByID(1382, False)
                End Get
            End Property
            ''' <summary>
            ''' CodeExplorer reads 1452. No other class here uses the 1450s except
            ''' Debug.InternalDebugSettings at 1461 nearby.
            ''' </summary>
            Public Shared ReadOnly Property CodeExplorer() As String
                Get
                    Return StringProvider.GetStringByID(1452, False)
                End Get
            End Property

            ''' <summary>
            ''' AutoHide reads 1837, directly after Activation.HandOperatedActivation at 1836.
            ''' </summary>
            Public Shared ReadOnly Property AutoHide() As String
                Get
                    Return StringProvider.GetStringByID(1837, False)
                End Get
            End Property
            ''' <summary>
            ''' EnableCustomRenderer reads 1841. 1838 to 1840 are not read by any property here.
            ''' </summary>
            Public Shared ReadOnly Property EnableCustomRenderer() As String
                Get
                    Return StringProvider.GetStringByID(1841, False)
                End Get
            End Property
            ''' <summary>
            ''' The three draw-mode texts take 753–755 and the zoom texts take 856–858. Each is
            ''' fetched separately, so the texts in a group are not tied together.
            ''' </summary>
            Public Class Monitor
                ''' <summary>
                ''' ChannelAdd, ChannelRemove and RemoveAllChannel take consecutive IDs 737–739.
                ''' </summary>
                Public Shared ReadOnly Property ChannelAdd() As String
                    Get
                        Return StringProvider.GetStringByID(737, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ChannelRemove() As String
                    Get
                        ' This is the Windows.Monitor entry. Debug has no Monitor class, so there
                        ' is no name clash here.
                        Return StringProvider.GetStringByID(738, False)
                    End Get
                End Property
                Public Shared ReadOnly Property RemoveAllChannel() As String
                    Get
                        Return StringProvider.GetStringByID(739, False)
                    End Get
                End Property
                ''' <summary>
                ''' The draw-mode captions read 753, 754 and 755. Selecting a draw mode is not done
                ''' by these getters.
                ''' </summary>
                Public Shared ReadOnly Property UseDrawModeBars() As String
                    Get
                        Return StringProvider.GetStringByID(753, False)
                    End Get
                End Property
                Public Shared ReadOnly Property UseDrawModeLines() As String
                    Get
                        Return StringProvider.GetStringByID(754, False)
                    End Get
                End Property
                Public Shared ReadOnly Property UseDrawModePeeks() As String
                    Get
                        Return StringProvider.GetStringByID(755, False)
                    End Get
                End Property
                ''' <summary>
                ''' MonitorText reads 783 and stands apart from the draw-mode and zoom groups.
                ''' </summary>
                Public Shared ReadOnly Property MonitorText() As String
                    Get
                        Return StringProvider.GetStringByID(783, False)
                    End Get
                End Property
                ''' <summary>
                ''' ZoomIn (856), ResetZoomToDefault (857) and ZoomOut (858) are consecutive, with
                ''' the reset caption in the middle.
                ''' </summary>
                Public Shared ReadOnly Property ZoomIn() As String
                    Get
                        Return StringProvider.GetStringByID(856, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ResetZoomToDefault() As String
                    Get
                        Return StringProvider.GetStringByID(857, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ZoomOut() As String
                    Get
                        Return StringProvider.GetStringByID(858, False)
                    End Get
                End Property
                ''' <summary>
                ''' LoadingMonitor reads 1086 and belongs to the cross-class cluster of loading
                ''' texts from 1083 to 1090.
                ''' </summary>
                Public Shared ReadOnly Property LoadingMonitor() As String
                    Get
                        Return StringProvider.GetStringByID(1086, False)
                    End Get
                End Property
                ''' <summary>
                ''' Channel reads 1136, separate from the channel commands at 737–739.
                ''' </summary>
                Public Shared ReadOnly Property Channel() As String
                    Get
                        Return StringProvider.GetStringByID(1136, False)
                    End Get
                End Property

            End Class
            ''' <summary>
            ''' The three counter labels take 825–827. ErrorList (757) and LoadingErrorControl
            ''' (1084) come from other ranges.
            ''' </summary>
            Public Class Errors
                ''' <summary>
                ''' ErrorList reads 757. The three counter labels that follow are fetched separately
                ''' from it.
                ''' </summary>
                Public Shared ReadOnly Property ErrorList() As String
                    Get
                        Return StringProvider.GetStringByID(757, False)
                    End Get
                End Property
                ''' <summary>
                ''' XErrors (825), XMessages (826) and XWarnings (827) are returned as stored; no
                ''' count is inserted by these getters.
                ''' </summary>
                Public Shared ReadOnly Property XErrors() As String
                    Get
                        Return StringProvider.GetStringByID(825, False)
                    End Get
                End Property
                Public Shared ReadOnly Property XMessages() As String
                    Get
                        Return StringProvider.GetStringByID(826, False)
                    End Get
                End Property
                Public Shared ReadOnly Property XWarnings() As String
                    Get
                        Return StringProvider.GetStringByID(827, False)
                    End Get
                End Property
                ''' <summary>
                ''' LoadingErrorControl reads 1084, one above Debug.LoadingBreakpointControl at
                ''' 1083.
                ''' </summary>
                Public Shared ReadOnly Property LoadingErrorControl() As String
                    Get
                        Return StringProvider.GetStringByID(1084, False)
                    End Get
                End Property
            End Class
            ''' <summary>
            ''' Each watch list has its own ID: 1379, 1380 and 1381. No indexed lookup exists here,
            ''' so a fourth list needs its own ID and its own property.
            ''' </summary>
            Public Class Watch
                ''' <summary>
                ''' Locals reads 779 and WatchText reads 848. Both lie well below the watch-list IDs
                ''' at 1379–1381.
                ''' </summary>
                Public Shared ReadOnly Property Locals() As String
                    Get
                        Return StringProvider.GetStringByID(779, False)
                    End Get
                End Property
                Public Shared ReadOnly Property WatchText() As String
                    Get
                        Return StringProvider.GetStringByID(848, False)
                    End Get
                End Property
                ''' <summary>
                ''' EnterNameOfFolder (1058) and EditNameOfSymbol (1059) are consecutive prompts.
                ''' Neither getter validates any name.
                ''' </summary>
                Public Shared ReadOnly Property EnterNameOfFolder() As String
                    Get
                        Return StringProvider.GetStringByID(1058, False)
                    End Get
                End Property
                Public Shared ReadOnly Property EditNameOfSymbol() As String
                    Get
                        Return StringProvider.GetStringByID(1059, False)
                    End Get
                End Property
                ''' <summary>
                ''' LoadingWatchlistControl reads 1089, between DockingAndLayout entries at 1088 and
                ''' 1090.
                ''' </summary>
                Public Shared ReadOnly Property LoadingWatchlistControl() As String
                    Get
                        Return StringProvider.GetStringByID(1089, False)
                    End Get
                End Property
                ''' <summary>
                ''' Watchlist1 to Watchlist3 differ only in ID. A caller choosing a list by number
                ''' has to map 1, 2 and 3 to these properties itself.
                ''' </summary>
                Public Shared ReadOnly Property Watchlist1() As String
                    Get
                        Return StringProvider.GetStringByID(1379, False)
                    End Get
                End Property
                ''' <summary>
                ''' Watchlist2 reads 1380, the middle of the three consecutive list IDs.
                ''' </summary>
                Public Shared ReadOnly Property Watchlist2() As String
                    Get
                        Return StringProvider.GetStringByID(1380, False)
                    End Get
                End Property
                ''' <summary>
                ''' Watchlist3 reads 1381. 1382 directly after it is Windows.DATARAM.
                ''' </summary>
                Public Shared ReadOnly Property Watchlist3() As String
                    Get
                        Return StringProvider.GetStringByID(1381, False)
                    End Get
                End Property
            End Class
            Partial Public Class Startpage
                ''' <summary>
                ''' The Startpage texts take 832, 965, 970 and 994–997. The last four are
                ''' consecutive and match the property order here.
                ''' </summary>
                Public Shared ReadOnly Property StartpageText() As String
                    Get
                        Return StringProvider.GetStringByID(832, False)
                    End Get
                End Property
                ''' <summary>
                ''' FirstSteps reads 965 and JoinTheCommunity reads 970. These two are not
                ''' consecutive, unlike the 994–997 group.
                ''' </summary>
                Public Shared ReadOnly Property FirstSteps() As String
                    Get
                        Return StringProvider.GetStringByID(965, False)
                    End Get
                End Property
                Public Shared ReadOnly Property JoinTheCommunity() As String
                    Get
                        Return StringProvider.GetStringByID(970, False)
                    End Get
                End Property
                ''' <summary>
                ''' The 994–997 group starts here. Each of the four is a separate fetch, so one text
                ''' can be changed without affecting the others.
                ''' </summary>
                Public Shared ReadOnly Property LearnMoreAboutProgStudioByDocumentation() As String
                    Get
                        Return StringProvider.GetStringByID(994, False)
                    End Get
                End Property
                Public Shared ReadOnly Property StudyTheExamplesToGetInTouchWithX() As String
                    Get
                        Return StringProvider.GetStringByID(995, False)
                    End Get
                End Property
                Public Shared ReadOnly Property OurForumIsAMeetingPoint() As String
                    Get
                        Return StringProvider.GetStringByID(996, False)
                    End Get
                End Property
                Public Shared ReadOnly Property ReadOurHomepage() As String
                    Get
                        Return StringProvider.GetStringByID(997, False)
                    End Get
                End Property
            End Class
        End Class
    End Class
End Class
End Namespace
