Imports System.Windows.Forms
Imports Bridalio.Localizer
Imports Bridalio.Windows.Forms
Imports ProgExpress

Namespace ProgExpressTests
    ''' <summary>
    ''' Tests in the "MainForm" collection run one after another, not in parallel, so they can all
    ''' drive the one main form that the fixture holds.
    ''' </summary>
    <Collection("MainForm")>
    Public Class ToolbarAndLanguageTests
        ''' <summary>
        ''' The fixture outlives each test, so whatever one test leaves on the form is still there
        ''' for the next.
        ''' </summary>
        Private ReadOnly fx As MainFormFixture

        ''' <summary>
        ''' xUnit builds a new instance for each test, so this constructor runs before every test
        ''' and sets up the shared form again, whatever the test before it left behind.
        ''' </summary>
        Public Sub New(fixture As MainFormFixture)
            fx = fixture
            ' The reply is set before any test clicks anything, so every dialog a click raises
            ' gets Cancel, and a question such as the online-video prompt goes no further.
            fx.Answer = DialogResult.Cancel
            ' A previous test may have left the form in settings mode, so each test starts back on
            ' the start screen.
            fx.Run(Sub(f) f.ChangeMode(ProgExpressModeEnum.StartScreen, True))
        End Sub

        <Fact>
        Public Sub VideoButtonAsksBeforeShowingTheVideoOnline()
            fx.Run(Sub(f) fx.Panel(Of StartScreen)().btnShowVideo.PerformClick())
            ' The fixture records each dialog's text, and the last entry must hold the localized
            ' question, so the user is asked before anything opens.
            Assert.Contains(StringProvider.Strings.Multimedia.Video.AskVideoOnline, fx.Dialogs.Last())
        End Sub

        <Fact>
        Public Sub TestAndCalibrateButtonOpensTheTestTool()
            fx.Run(Sub(f) f.ProgrammerTestButton.PerformClick())
            ' Only the start of the last recorded entry is checked; it must begin with the test
            ' tool's type name.
            Assert.StartsWith("BxProgrammerTestGUI:", fx.Dialogs.Last())
        End Sub

        <Fact>
        Public Sub LanguagePageSwitchesTheWindowsLanguage()
            fx.Run(Sub(f)
                       f.SettingsModeButton.PerformClick()
                       ' OfType is lazy, so each Single below enumerates the language page's
                       ' controls again at the moment it is called.
                       Dim buttons = fx.Panel(Of SettingsGUI)().LanguagePage.Controls.OfType(Of BxGdiButton)()
                       ' The button's Tag holds its LanguageEnum; Single throws if no button, or
                       ' more than one, carries Arabic.
                       buttons.Single(Function(b) CType(b.Tag, LanguageEnum) = LanguageEnum.Arabic).PerformClick()
                       Assert.Equal(LanguageEnum.Arabic, StringProvider.Language)
                       ' The saved setting keeps the language as its name in text, not as the enum
                       ' value.
                       Assert.Equal("Arabic", Bridalio.Software.Settings.ProgExpress.Other.Language)
                       ' Arabic turns the whole form right-to-left, and switching back to English
                       ' below must undo it.
                       Assert.Equal(RightToLeft.Yes, f.RightToLeft)
                       buttons.Single(Function(b) CType(b.Tag, LanguageEnum) = LanguageEnum.English).PerformClick()
                       Assert.Equal(RightToLeft.No, f.RightToLeft)
                       ' The title is read after the switch back, so the test shows the texts are
                       ' reloaded, not just the layout direction.
                       Assert.Equal(StringProvider.Strings.Options.SoftwareOptions, f.hctlMainDisplay.Title)
                   End Sub)
        End Sub

        <Fact>
        Public Sub ChoosingGermanGivesGermanTexts()
            fx.Run(Sub(f)
                       f.SettingsModeButton.PerformClick()
                       Dim page = fx.Panel(Of SettingsGUI)()
                       Dim buttons = page.LanguagePage.Controls.OfType(Of BxGdiButton)()
                       buttons.Single(Function(b) CType(b.Tag, LanguageEnum) = LanguageEnum.German).PerformClick()
                       ' The German literals are compared directly, so the title and the page text
                       ' must both come from the German strings.
                       Assert.Equal("Software-Optionen", f.hctlMainDisplay.Title)
                       Assert.Equal("Sprache", page.LanguagePage.Text)
                       ' English is restored inside the callback, so the shared form is not left
                       ' German for later tests.
                       buttons.Single(Function(b) CType(b.Tag, LanguageEnum) = LanguageEnum.English).PerformClick()
                   End Sub)
            ' No string is left to fall back to English.
            Dim db = Bridalio.Database.SqLiteDb.GetInstance(Bridalio.Database.DataBaseEnum.LocalizationDb)
            ' The query counts rows of Strings that have no non-empty German Localization row; a
            ' count of zero means every string has German text.
            Assert.Equal(0, db.GetDataInteger("SELECT COUNT(*) FROM Strings WHERE StringID NOT IN (SELECT StringID FROM Localization JOIN Languages USING (LanguageID) WHERE Name = 'German' AND String <> '')", True))
        End Sub
    End Class
End Namespace
