Imports System.Windows.Forms
Imports Bridalio.Database
Imports Bridalio.Localizer

Namespace App
    ''' <summary>
    ''' Joins the App state collection because it changes the active language and the provider's
    ''' shared lists of observers and controls.
    ''' </summary>
    <Collection("App state")>
    Public Class LocalizerTests
        Implements ILanguageObserver

        ''' <summary>
        ''' Counts LanguageChanged calls. xUnit makes a new instance for each test, so the count
        ''' starts at 0.
        ''' </summary>
        Private notifications As Integer

        Public Sub LanguageChanged(sender As Object) Implements ILanguageObserver.LanguageChanged
            notifications += 1
        End Sub

        <Fact>
        Public Sub StringsFollowTheChosenLanguageWithEnglishFallbackAndNotifyEveryone()
            UseBuiltDatabases()
            ' English is set first so the switch to Dutch below is a real change, whatever an
            ' earlier test left.
            StringProvider.Language = LanguageEnum.English
            Dim db As SqLiteDb = SqLiteDb.GetInstance(DataBaseEnum.LocalizationDb)
            Dim shipped As String = db.DatabaseFilePath
            ' The localization database is pointed at a temporary copy, so the Dutch row inserted
            ' below never reaches the shipped file.
            Dim copy As String = Path.GetTempFileName()
            File.Copy(shipped, copy, True)
            db.SetDatabaseFilePath(copy)
            ' Adds a Dutch text for StringID 24 only, taking the LanguageID from the Languages row
            ' named Dutch.
            db.ExecuteSqlStatement("INSERT INTO Localization (StringID, LanguageID, String) SELECT 24, LanguageID, 'Engels' FROM Languages WHERE Name = 'Dutch'")
            ' The Tag gives the StringID for this control, so after the switch to Dutch its Text
            ' is expected to read Engels.
            Dim label As New Label With {.Tag = 24}
            ' Observers and controls left registered by other tests are set aside meanwhile.
            Dim observers = CType(GetType(StringProvider).GetField("mLanguageObserver", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), Collections.ObjectModel.Collection(Of ILanguageObserver))
            ' Snapshots are taken before clearing. Finally puts these observers and controls back
            ' after removing the test's own.
            Dim otherObservers As ILanguageObserver() = observers.ToArray(), otherControls As Control() = StringProvider.mControls.ToArray()
            observers.Clear()
            StringProvider.mControls.Clear()
            Try
                StringProvider.AddControl(label)
                StringProvider.AddLanguageObserver(Me)
                Assert.Equal("English", StringProvider.Strings.Languages.English)
                ' With only a Boolean after the ID, a colon is expected to be added: Arabic: in
                ' English, and English : with a space in French below.
                Assert.Equal("Arabic:", StringProvider.GetStringByID(14, True))

                StringProvider.Language = LanguageEnum.Dutch
                Assert.Equal("Engels", StringProvider.Strings.Languages.English)
                Assert.Equal("Arabic", StringProvider.Strings.Languages.Arabic)
                Assert.Equal("Engels", label.Text)
                ' Two calls are expected although the language changed once since the observer was
                ' added. The switch to French adds exactly one more.
                Assert.Equal(2, notifications)

                ' Another language than the active one is read from the database, with or without fallback.
                Assert.Equal("Arabic", StringProvider.GetStringByID(14, LanguageEnum.French, True))
                ' French has no text for StringID 14 here, so fallback gives the English Arabic
                ' and no fallback gives an empty string.
                Assert.Equal("", StringProvider.GetStringByID(14, LanguageEnum.French, False))

                StringProvider.Language = LanguageEnum.French
                Assert.Equal("English :", StringProvider.GetStringByID(24, True))
                Assert.Equal(3, notifications)
            Finally
                StringProvider.RemoveControl(label)
                StringProvider.RemoveLanguageObserver(Me)
                For Each o In otherObservers : observers.Add(o) : Next
                For Each c In otherControls : StringProvider.mControls.Add(c) : Next
                ' The path is restored before the language reset and the recaching, so the cache
                ' is filled from the shipped file. The copy is deleted last.
                db.SetDatabaseFilePath(shipped)
                StringProvider.Language = LanguageEnum.English
                StringProvider.CacheAllStrings()
                File.Delete(copy)
            End Try
        End Sub

        <Fact>
        Public Sub EditorMenuCopiesTheIntelliSenseSource()
            UseBuiltDatabases()
            ' Cleared first, so text already on the clipboard cannot satisfy the final assertion.
            Clipboard.Clear()
            ' The message that reports the copy is closed when it shows.
            ClosingMessageBoxes(Sub()
                                    Using editor As New Global.Bridalio.Windows.Forms.LocalizerEditor.Editor()
                                        ' PerformClick on the host item runs the menu item's click
                                        ' as a user's click would.
                                        editor.MenuButtonItem2.HostItem.PerformClick()
                                    End Using
                                End Sub)
            Assert.StartsWith("Partial Class StringProvider", Clipboard.GetText())
        End Sub

        <Fact>
        Public Sub EveryStringsPropertyAndOfferedLanguageHasItsRow()
            UseBuiltDatabases()
            Dim db As SqLiteDb = SqLiteDb.GetInstance(DataBaseEnum.LocalizationDb)
            ' The rows are ordered by LanguageID, so English must come first. Each name must also
            ' be a LanguageEnum member and serves as the failure message.
            Dim names As DataTable = db.GetDataTable("SELECT Name FROM Languages ORDER BY LanguageID")
            Assert.Equal("English", names.Rows(0)("Name"))
            For Each row As DataRow In names.Rows
                Assert.True([Enum].IsDefined(GetType(LanguageEnum), row("Name")), CStr(row("Name")))
            Next
            ' A string without a row would otherwise stop the run with a message box.
            GetType(StringProvider).GetField("mSkipApplicationStringErrorMessages", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, True)
            ' The stack walks Strings and every type nested in it at any depth. Each public shared
            ' property must give a non-empty string, and a failure is reported by its full name.
            Dim pending As New Stack(Of Type)({GetType(StringProvider.Strings)})
            Dim count As Integer
            While pending.Count > 0
                Dim t As Type = pending.Pop()
                For Each nested As Type In t.GetNestedTypes() : pending.Push(nested) : Next
                For Each p As Reflection.PropertyInfo In t.GetProperties(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
                    Assert.False(String.IsNullOrEmpty(CStr(p.GetValue(Nothing))), t.FullName & "." & p.Name)
                    count += 1
                Next
            End While
            ' A count above 1700 shows the walk really reached the nested types.
            Assert.True(count > 1700)
        End Sub
    End Class
End Namespace
