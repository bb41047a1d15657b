' Supplies localized interface text from a SQLite localization database and caches every string of
' the active language in an array indexed by StringID. The field initializers turn the starting
' language into a database LanguageID, opening the database along the way, and load that
' language's colon format. CacheAllStrings then fills the text array and a per-product validity
' array, using English rows for strings that have no translation. Setting Language resolves the ID
' again and, only when the ID changes, rebuilds the cache, rewrites the Text of registered
' controls and notifies observers. The nested Strings classes expose fixed StringIDs as named
' read-only properties, and each of them reads through the cached GetStringByID.
#Region "usings"

Imports System.Globalization

Imports Bridalio.Localizer.StringProvider.Strings.Languages

#End Region

#Region "shortcuts"

#End Region

Namespace Localizer
Partial Public Class StringProvider

  ''' <summary>
  ''' Read only by CacheAllStrings. When it is False, a string that exists only in English is cached
  ''' as the marker text "**NO LOCALIZATION**" instead of the English text. A change takes effect at
  ''' the next cache rebuild, not at once.
  ''' </summary>
  Public Shared ReplaceMissingLocalizationsByEnglishLocalization As Boolean = True

#Region "members"

  ''' <summary>
  ''' Controls whose Text is rewritten on every effective language change. UpdateControls removes
  ''' entries that are Nothing while it walks the list.
  ''' </summary>
  Public Shared mControls As New System.Collections.ObjectModel.Collection(Of Control)
  ''' <summary>
  ''' Keeps the StringID overflow message in GetStringByID to one showing per process. Later
  ''' overflows return an empty string without any message.
  ''' </summary>
  Private Shared mLanguageOverflowErrorShown As Boolean

  ''' <summary>
  ''' The language as requested. Automatic is stored as it stands; only mLanguageID holds the
  ''' resolved database ID.
  ''' </summary>
  Private Shared mLanguage As LanguageEnum = LanguageEnum.Automatic
  ''' <summary>
  ''' This initializer also opens mDb through GetLanguageIdByEnum. It must run before the
  ''' initializer on the next line, which queries mDb without opening it first.
  ''' </summary>
  Private Shared mLanguageID As Integer = GetLanguageIDByEnum(mLanguage)
  ''' <summary>
  ''' A composite format string taken from the database. String.Format puts the string text in its
  ''' {0} placeholder. For example, a modifier of "{0}:" turns "Name" into "Name:".
  ''' </summary>
  Private Shared mColonModifier As String = GetLanguageColonModifier(mLanguageID)

  ''' <summary>
  ''' The English LanguageID. CacheAllStrings uses English rows for every StringID that has no
  ''' non-empty entry in the active language.
  ''' </summary>
  Private Shared ReadOnly mReplacementLanguageID As Integer = GetLanguageIdByEnum(LanguageEnum.English)
  ''' <summary>
  ''' Set by CacheAllStrings from the RightToLeft column of the active language. It stays False
  ''' until the first cache run.
  ''' </summary>
  Private Shared mRightToLeftLayout As Boolean

  ''' <summary>
  ''' Observers notified after the cache has been rebuilt and the controls updated, so they read
  ''' text that is already in the new language.
  ''' </summary>
  Private Shared ReadOnly mLanguageObserver As New System.Collections.ObjectModel.Collection(Of ILanguageObserver)

  ''' <summary>
  ''' Opened lazily by GetLanguageIdByEnum. Every other query in this class relies on that call
  ''' having already run during field initialization.
  ''' </summary>
  Private Shared mDb As Database.SqLiteDb

  ' Wenn eine Zeichenkette nicht für diese Anwendung gültig ist, wird das in GetStringById mit einer
  ' MsgBox gemeldet. Sind dort mehrere ungültige Zeichenketten, steht der User vor dem Problem, sehr
  ' viele MsgBox jeweils wegklicken zu müssen (aufgetreten beim Aktualisieren von Progapp 12.09)
  ' Diese Klassenvariable stellt sicher, dass solche Fehlermeldungen über eine MsgBox nur einmal ausgegben wird.
  Private Shared mSkipApplicationStringErrorMessages As Boolean

#End Region

#Region "Language handling"

  ''' <summary>
  ''' Localized text indexed directly by StringID. CacheAllStrings gives it 100 spare slots above
  ''' the highest ID it loads. IDs that have no row stay Nothing.
  ''' </summary>
  Private Shared mLocalizedStrings() As String
  ''' <summary>
  ''' Runs parallel to mLocalizedStrings. An entry is True when the string is linked to the current
  ''' product, or when the product name is empty.
  ''' </summary>
  Private Shared mLocalizedStringsApplicationValid() As Boolean

  Public Shared Property Language As LanguageEnum
    Get
      Return mLanguage
    End Get
    Set(ByVal Value As LanguageEnum)

      ' Two requests can resolve to the same ID, for example Automatic on a German system and
      ' German itself. The inner ID check skips the costly rebuild and notifications in that case.
      If mLanguage <> Value Then
        mLanguage = Value

        Dim newLanguageID As Integer = GetLanguageIdByEnum(mLanguage)
        If newLanguageID <> mLanguageID Then
          mLanguageID = newLanguageID
          mColonModifier = GetLanguageColonModifier(mLanguageID)
          ' The cache must be rebuilt before UpdateControls, because UpdateControl reads the new
          ' text from mLocalizedStrings.
          CacheAllStrings()

          UpdateControls()

          For Each observer As ILanguageObserver In mLanguageObserver
            observer.LanguageChanged(Nothing)
          Next
        End If

      End If
    End Set
  End Property

  Public Shared ReadOnly Property LCID As Integer
    Get
      ' Passes the requested enum, which may be Automatic, and not the resolved database ID.
      Return LocalizeTools.GetLCID(Language)
    End Get
  End Property

  Public Shared Function CreateCultureInfo() As CultureInfo
    Return New CultureInfo(LCID)
  End Function


  ''' <summary>
  ''' Adds the provided control to the list of controls which are to be called if the language was changed.
  ''' </summary>
  ''' <param name="Control"></param>
  ''' <remarks></remarks>
  Public Shared Sub AddControl(ByVal Control As Control)
    ' Stop breaks into the debugger on a duplicate registration. Execution then continues, and the
    ' control is added a second time.
    If mControls.Contains(Control) Then Stop
    mControls.Add(Control)
    ' Gives the control its current-language text at once, so it does not wait for the next
    ' language change.
    UpdateControl(Control)
  End Sub

  Public Shared Sub RemoveControl(ByVal Control As Control)
    mControls.Remove(Control)
  End Sub

  Public Shared Sub AddLanguageObserver(ByVal Observer As ILanguageObserver)
    mLanguageObserver.Add(Observer)

    ' This will initially update the correct language when adding this control:
    '
    Observer.LanguageChanged(Nothing)
  End Sub
  Public Shared Sub RemoveLanguageObserver(ByVal observer As ILanguageObserver)
    If mLanguageObserver.Contains(observer) Then
      mLanguageObserver.Remove(observer)
    End If
  End Sub


  ''' <summary>
  ''' Update the Text-property of the passed control using the returned value of GetStringByID
  ''' </summary>
  ''' <param name="aControl"></param>
  ''' <remarks></remarks>
  Public Shared Sub UpdateControl(ByVal aControl As Control)
    Dim lnStringID As Integer

    Dim lbIsBxControlInterface As Boolean

    ' IBxControl supplies both the StringID and whether the colon format applies. Any other
    ' control carries its StringID in Tag and never gets the colon format.
    If TypeOf aControl Is IBxControl Then
      lnStringID = CType(aControl, IBxControl).GetStringID
      lbIsBxControlInterface = CType(aControl, IBxControl).WithColon
    Else
      lnStringID = CInt(aControl.Tag)
      lbIsBxControlInterface = False
    End If
    ' Any negative ID leaves the control's text unchanged. GetStringByID itself also returns an
    ' empty string for -1.
    If lnStringID > -1 Then
      aControl.Text = GetStringByID(lnStringID, lbIsBxControlInterface)
    End If
  End Sub

  ''' <summary>
  ''' Returns the languageID matching the LanguageEnum
  ''' </summary>
  Private Shared Function GetLanguageIdByEnum(ByVal aLanguage As LanguageEnum) As Integer
    Dim languageToCheck As String
    Dim newLanguage As LanguageEnum

    ' Automatic maps the current culture's two-letter ISO code to a LanguageEnum, and that enum
    ' name is then looked up in the database.
    If aLanguage = LanguageEnum.Automatic Then
      newLanguage = LocalizeTools.Iso639ToLanguage(CultureInfo.CurrentCulture.TwoLetterISOLanguageName)
      languageToCheck = newLanguage.ToString
    Else
      languageToCheck = aLanguage.ToString
    End If

    If mDb Is Nothing Then mDb = Database.SqLiteDb.GetInstance(Database.DataBaseEnum.LocalizationDb, False)

    Dim sql As String = "SELECT LanguageID FROM Languages"
    ' LIKE without wildcards matches the whole Name, in SQLite ignoring ASCII case, so "german"
    ' still finds "German".
    sql &= " WHERE Name LIKE '" & languageToCheck & "'"

    Dim cID As Integer = mDb.GetDataInteger(sql, True)

    ' Falls back to English only once. The recursive call passes English, so it cannot recurse
    ' again. If English is missing too, the method returns -1.
    If cID = -1 AndAlso aLanguage <> LanguageEnum.English Then ' -1 = Command Failed or no value found
      ' so store the English strings as default
      cID = GetLanguageIdByEnum(LanguageEnum.English)
    End If
    Return cID
  End Function

  Private Shared Function GetLanguageColonModifier(ByVal LanguageID As Integer) As String
    Dim sql As String = "SELECT ColonModifier FROM Languages"
    sql &= " WHERE LanguageID = " & LanguageID

    ' The result depends on mDb already being open, which GetLanguageIdByEnum ensures during field
    ' initialization.
    Return mDb.GetDataString(sql, True)
  End Function


  ''' <summary>
  ''' Maps the cached Boolean to the WinForms RightToLeft value, for forms that take the enum and
  ''' not the layout flag.
  ''' </summary>
  Public Shared ReadOnly Property RightToLeft() As System.Windows.Forms.RightToLeft
    Get
      If mRightToLeftLayout Then
        Return System.Windows.Forms.RightToLeft.Yes
      Else
        Return System.Windows.Forms.RightToLeft.No
      End If
    End Get
  End Property
  Public Shared ReadOnly Property RightToLeftLayout() As Boolean
    Get
      Return mRightToLeftLayout
    End Get
  End Property

  ''' <summary>
  ''' Updates the controls.
  ''' </summary>
  ''' <remarks></remarks>
  Private Shared Sub UpdateControls()

    ' Walks backwards so that removing a Nothing entry does not shift entries that have not been
    ' visited yet.
    For i = mControls.Count - 1 To 0 Step -1
      If mControls(i) IsNot Nothing Then
        UpdateControl(mControls(i))
      Else
        mControls.Remove(mControls(i))
      End If
    Next i

  End Sub

  ''' <summary>
  ''' Fetches a string in any language. Only the active language uses the cache; any other language
  ''' is read from the database on each call. Because mLanguage may be Automatic, asking for its
  ''' resolved language by name still goes to the database. The colon format is never applied here.
  ''' </summary>
  Public Shared Function GetStringByID(ByVal aStringID As Integer, ByVal aLanguage As LanguageEnum, ByVal fallback As Boolean) As String

    ' security design: string cache is used to increase speed and therefore we have to query
    ' string of active language. Else: read language from db on demand.
    Dim result As String
    If mLanguage = aLanguage Then
      result = GetStringByID(aStringID, False)
    Else
      ' The enum name has to match Languages.Name exactly. Unlike the LIKE lookup in
      ' GetLanguageIdByEnum, this uses "=", so the comparison is case-sensitive.
      Dim lang As String = System.Enum.GetName(GetType(LanguageEnum), aLanguage)
      Dim sql As String = "SELECT Localization.String" & vbNewLine & "FROM Localization" & vbNewLine
      sql &= "WHERE Localization.StringID = " & aStringID & vbNewLine
      sql &= "AND Localization.LanguageID = (SELECT Languages.LanguageID" & vbNewLine
      sql &= "                               FROM Languages" & vbNewLine
      sql &= "                               WHERE languages.Name = '" & lang & "')"
      result = mDb.GetDataString(sql, True)
    End If

    ' Only a null or empty result triggers the English lookup. That call passes fallback False, so
    ' a missing English string ends the chain with an empty result.
    If String.IsNullOrEmpty(result) AndAlso fallback Then
      If Not aLanguage = LanguageEnum.English Then
        result = GetStringByID(aStringID, LanguageEnum.English, False)
      End If
    End If

    Return result
  End Function
  ''' <summary>
  ''' Returns the internal name from the Strings table, not the localized text. No language is
  ''' involved.
  ''' </summary>
  Public Shared Function GetStringNameByID(ByVal aStringID As Integer) As String
    Dim sql As String = "SELECT Strings.Name" & vbNewLine & "FROM Strings" & vbNewLine & "WHERE Strings.StringID = " & aStringID
    Return mDb.GetDataString(sql, True)
  End Function

  ''' <summary>
  ''' The main cached lookup. It applies the colon format when asked, turns a missing string into an
  ''' empty string and checks that the string is valid for the running product. It builds the cache
  ''' on first use when none exists yet.
  ''' </summary>
  Public Shared Function GetStringByID(ByVal StringID As Integer, ByVal WithColon As Boolean) As String

    If StringID = -1 Then Return ""

    If mLocalizedStrings Is Nothing Then
      CacheAllStrings()
      ' The cache can still be empty here, for example after a 5-second wait timeout in
      ' CacheAllStrings. A visible placeholder such as "locID:42" is then returned instead of
      ' text.
      If mLocalizedStrings Is Nothing Then Return "locID:" & StringID
    End If

    ' An ID only counts as overflow above the spare slots. With a highest loaded ID of 1945, the
    ' array's upper bound is 2045. ID 2000 then returns an empty string without any message, and
    ' only ID 2046 or higher reaches this branch.
    If StringID > mLocalizedStrings.GetUpperBound(0) Then
      If mLanguageOverflowErrorShown Then Return ""

      mLanguageOverflowErrorShown = True
      If MsgBox("Localizer StringID overflow error. StringID = " & StringID & " can't be found in the database " & mDb.DatabaseFilePath & ". Program will be continued but some strings will be missing. Please report this error to Bridalio. Open support email to Bridalio now?", CType(MsgBoxStyle.Critical + vbYesNo, MsgBoxStyle)) = MsgBoxResult.Yes Then

        ' The mailto template's {0} becomes the subject and {1} the body with the error details.
        ' %0A line breaks are already URL-encoded, and {2} is filled with an empty string.
        Dim strMail = "mailto:Service@Bridalio.com?subject={0}&body={1}%0A{2}%0A%0A"
        Dim body As String = "Localizer StringID overflow error.%0A Application Path = " & Application.StartupPath & "%0A Database path: " & mDb.DatabaseFilePath & "%0A String ID: " & StringID
        strMail = String.Format(strMail, "Bridalio Localizer Error", body, "")
        ' Starting a mailto URL hands it to the system's default mail handler.
        Process.Start(strMail)
      End If

      Return ""
    End If

    ' Replace control texts
    Dim result As String

    If WithColon Then
      ' A Nothing cache entry still formats to the modifier's own text without a string. Only the
      ' unformatted path can leave result as Nothing for the check below.
      result = String.Format(mColonModifier, mLocalizedStrings(StringID))
    Else
      result = mLocalizedStrings(StringID)
    End If

    If result Is Nothing Then
      result = ""
    End If

    ' Check if String is valid for the application and report an error if not.
    '    (don't report for StringID 943 = Verify successful because it can occur in Studio AND Express)
    If Not mSkipApplicationStringErrorMessages Then
      ' Answering Yes once sets mSkipApplicationStringErrorMessages, which silences this check for
      ' the rest of the process. It is never reset.
      Select Case StringID
        Case 943
          ' Verify successful is allowed in Express Edition.
        Case Else
          ' An entry is False when no StringProducts row links the string to the product found in
          ' CacheAllStrings.
          If Not mLocalizedStringsApplicationValid(StringID) Then
            Dim msg As String
            msg = "String ID " & StringID & " isn't tagged as valid for this application! " & Environment.NewLine & Environment.NewLine & result & Environment.NewLine & Environment.NewLine & "Skip further messages?"
            msg &= vbNewLine
            msg &= "Anwendungsname: " & My.Application.Info.ProductName & vbNewLine
            msg &= "DB Path=" & mDb.DatabaseFilePath
            Dim answer As MsgBoxResult = MsgBox(msg, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Bridalio Localizer")
            If answer = MsgBoxResult.Yes Then mSkipApplicationStringErrorMessages = True
          End If

      End Select
    End If

    Return result
  End Function
  ''' <summary>
  ''' Applies the active language's colon format to text that was not looked up here, for example
  ''' composed or user text.
  ''' </summary>
  Public Shared Function WithColon(ByVal Text As String) As String
    Return String.Format(mColonModifier, Text)
  End Function

  Public Shared Function GetDBProductNameFromAppMetadata() As String
    Dim anwendung As String = My.Application.Info.ProductName

    ' The match is a case-insensitive substring test on the assembly's product name. "express" or
    ' "production" selects the first database product name, "studio" the second, and the express
    ' test wins when both match.
    If anwendung.IndexOf("express", StringComparison.OrdinalIgnoreCase) >= 0 OrElse anwendung.IndexOf("production", StringComparison.OrdinalIgnoreCase) >= 0 Then
      anwendung = "Prog-Express"
    ElseIf anwendung.IndexOf("studio", StringComparison.OrdinalIgnoreCase) >= 0 Then
      anwendung = "Prog-Studio"
    Else
      ' An empty name matches any product in the LIKE query of CacheAllStrings and marks every
      ' string valid for the application.
      anwendung = String.Empty
    End If
    Return anwendung

  End Function
  ''' <summary>
  ''' Rebuilds both cache arrays and the right-to-left flag for mLanguageID in one database query.
  ''' Callers are the Language setter, when the resolved ID changes, and GetStringByID, when no
  ''' cache exists yet.
  ''' </summary>
  Public Shared Sub CacheAllStrings()
    Trace.WriteLine("Localization - Beginne alle verwendeten Zeichenketten zu cachen.")
    Dim start As Date = Now
    ' Polls every 10 ms while another run is marked as active. After 5 seconds it gives up,
    ' leaving the existing arrays untouched.
    Do While CachingIsRunning
      Threading.Thread.Sleep(10)
      Dim diff As TimeSpan = Now.Subtract(start)
      If diff.TotalMilliseconds > 5000 Then
        Debug.WriteLine("ERROR - cache timeout occured")
        Exit Sub
      End If

    Loop
    ' The Finally block below clears this flag even when the query or the duplicate check throws,
    ' so later calls are not blocked.
    CachingIsRunning = True
    Try


    Dim productID As Integer

    Dim aName As String = GetDBProductNameFromAppMetadata()

    ' The '%...%' pattern matches the product name anywhere inside Products.Name. With an empty
    ' name, it matches whatever row GetDataInteger returns first.
    productID = mDb.GetDataInteger("SELECT ProductID FROM Products WHERE Name LIKE '%" & aName & "%'", True)

    Dim sql As String

    sql = "SELECT RightToLeft FROM Languages WHERE LanguageID = " & mLanguageID
    mRightToLeftLayout = mDb.GetDataBoolean(sql)

    ' Returns one row per StringID: the active-language row when its text is non-empty, otherwise
    ' the English row. The LEFT JOIN keeps every string and fills StringProducts.ProductID only
    ' for strings linked to this product, which makes it NULL otherwise.
    sql = " SELECT *" & Environment.NewLine
    sql &= "  FROM Strings, Localization" & Environment.NewLine
    sql &= "  LEFT OUTER JOIN StringProducts" & Environment.NewLine
    sql &= "               ON Strings.StringID = StringProducts.StringID" & Environment.NewLine
    sql &= "              AND StringProducts.ProductID = " & productID & Environment.NewLine
    sql &= " WHERE Strings.StringID = Localization.StringID" & Environment.NewLine
    sql &= "   AND ((Localization.LanguageID = " & mLanguageID & Environment.NewLine
    sql &= "        AND Localization.String <> '')" & Environment.NewLine
    sql &= "        OR (Localization.LanguageID =" & mReplacementLanguageID & Environment.NewLine
    sql &= "            AND Strings.StringID NOT IN" & Environment.NewLine
    sql &= "                            (SELECT l2.StringID FROM Localization l2" & Environment.NewLine
    sql &= "                             WHERE l2.LanguageID = " & mLanguageID & Environment.NewLine
    sql &= "                               AND l2.String <> '')))" & Environment.NewLine
    ' The ordering puts the largest StringID in the last row, which the next lines use to size the
    ' arrays.
    sql &= " ORDER BY Strings.StringID"

    Dim dt As DataTable = mDb.GetDataTable(sql)

    Dim numStrings As Integer = CInt(dt.Rows(dt.Rows.Count - 1)("StringID"))

    mLocalizedStrings = Nothing
    ' ReDim n creates upper bound n. A highest ID of 1945 therefore gives indexes 0 to 2045, which
    ' leaves 100 spare slots for unknown IDs that return an empty string instead of causing an
    ' overflow.
    ReDim mLocalizedStrings(numStrings + 100)
    mLocalizedStringsApplicationValid = Nothing
    ReDim mLocalizedStringsApplicationValid(numStrings + 100)

    For Each dr As DataRow In dt.Rows
      Dim CurStringID As Integer = CInt(dr("StringID"))


      ' A second non-empty row for the same StringID means duplicate Localization rows or several
      ' matching StringProducts rows. The whole rebuild then aborts with an exception.
      If mLocalizedStrings(CurStringID) <> "" Then
        Throw New Exception("Double string localization error. StringID: " & CurStringID & ". Please contact Bridalio with this error message!")
      End If
      ' Uses Or, so when the replacement flag is True every row's text is kept, whichever language
      ' it came from.
      If CInt(dr("LanguageID")) = mLanguageID Or ReplaceMissingLocalizationsByEnglishLocalization Then
        'Language is available so overwrite the default value
        mLocalizedStrings(CurStringID) = dr("String").ToString
      Else
        ' Language is not available so use a fallback string
        mLocalizedStrings(CurStringID) = "**NO LOCALIZATION**"
      End If

      ' IsDBNull is the check on the LEFT JOIN column: a non-null ProductID means the string is
      ' linked to the current product.
      If Not IsDBNull(dr("ProductID")) OrElse String.IsNullOrEmpty(aName) Then
        mLocalizedStringsApplicationValid(CurStringID) = True
      End If
    Next

    Finally
      CachingIsRunning = False
    End Try
  End Sub

  Private Shared CachingIsRunning As Boolean = False

#Region "Localization file"

  ''' <summary>
  ''' Keyed by the requested enum name and not the resolved ID, so Automatic gets its own file, for
  ''' example "Localization Automatic.tmp".
  ''' </summary>
  Private Shared Function GetLocalizationFileStringName() As String
    Return IO.Path.Combine(Application.CommonAppDataPath, "Localization " & mLanguage.ToString & ".tmp")
  End Function

  ''' <summary>
  ''' Writes the cached string array as XML into the common application data folder. Any failure is
  ''' ignored, and the stream is closed whenever it was opened.
  ''' </summary>
  Private Shared Sub SaveStringLocalizationToFile()
    Dim fs As System.IO.FileStream = Nothing
    Try
      fs = New System.IO.FileStream(GetLocalizationFileStringName, IO.FileMode.Create, IO.FileAccess.Write)
      Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(String()))
      serializer.Serialize(fs, mLocalizedStrings)
    Catch e As Exception
      ' It's no serious error when a language file can't be serialized,
      ' nor it is someting to report. So we simply ignore the error.
    Finally
      ' Die Datei zum Schreiben geöffnet. Dann wird eine Exception geworfen, z.B. bei einem falschen Filter.
      ' Dann kann "fs" niemals "initialisiert" worden (aufwendiger Test um Compiler-Warning zu verhindern)
      ' ...ohne if oder try/catch:
      '     Die Datei wäre nie geschlossen worden, und z.B. mit Process Explorer unter DLLs zu sehen gewesen. Und nicht mehr überschreibbar.
      If Not IsNothing(fs) Then
        fs.Close()
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Loads a string array saved by SaveStringLocalizationFromFile only if the file was written
  ''' after the database file was last changed. It returns False, leaving the ByRef argument
  ''' unchanged, when the file is missing, older or unreadable.
  ''' </summary>
  Private Shared Function LoadStringLocalizationFromFile(ByRef localization As String()) As Boolean
    Dim localizationFile As String = GetLocalizationFileStringName()
    Dim loadedFromFile As Boolean = False

    If IO.File.Exists(localizationFile) Then
      If Date.Compare(IO.File.GetLastWriteTime(localizationFile), IO.File.GetLastWriteTime(mDb.DatabaseFilePath)) > 0 Then
        Dim fs As System.IO.FileStream = Nothing
        Try
          fs = New System.IO.FileStream(localizationFile, IO.FileMode.Open, IO.FileAccess.Read)
          Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(String()))
          ' Prohibiting DTDs and removing the resolver stops the reader from processing document
          ' type declarations or fetching external resources while deserializing.
          Dim settings As New System.Xml.XmlReaderSettings With {.DtdProcessing = System.Xml.DtdProcessing.Prohibit, .XmlResolver = Nothing}

          Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(fs, settings)
            localization = DirectCast(serializer.Deserialize(reader), String())
          End Using
          loadedFromFile = True
        Catch e As Exception
          ' It's no serious error when a language file can't be serialized,
          ' nor it is someting to report. So we simply ignore the error.
        Finally
          If Not IsNothing(fs) Then
            fs.Close()
          End If
        End Try
      End If
    End If

    Return loadedFromFile
  End Function

#End Region

#End Region

#Region "Construct / Init / Dispose"

  Shared Sub New()
  End Sub

#End Region

#Region "Internal"

  Public Shared Function IsGerman() As Boolean
    Dim ci As CultureInfo = CultureInfo.CurrentCulture

    ' Checks the requested language and the culture name directly, without the database lookup, so
    ' it needs no open database or cache.
    Return Language = LanguageEnum.German OrElse (Language = LanguageEnum.Automatic AndAlso ci.Name.StartsWith("de"))
  End Function

#End Region

#Region "Special Strings"

  Partial Public Class Strings

    ''' <summary>
    ''' Named accessors for language display names. Each one returns the cached text for its fixed
    ''' StringID without the colon format.
    ''' </summary>
    Public Class Languages

      Public Shared ReadOnly Property Arabic As String
        Get
          Return GetStringByID(14, False)
        End Get
      End Property
      Public Shared ReadOnly Property Automatic As String
        Get
          Return GetStringByID(17, False)
        End Get
      End Property
      Public Shared ReadOnly Property Bengali As String
        Get
          Return GetStringByID(18, False)
        End Get
      End Property
      Public Shared ReadOnly Property Chinese As String
        Get
          Return GetStringByID(21, False)
        End Get
      End Property
      Public Shared ReadOnly Property Danish As String
        Get
          Return GetStringByID(22, False)
        End Get
      End Property
      Public Shared ReadOnly Property Dutch As String
        Get
          Return GetStringByID(23, False)
        End Get
      End Property
      Public Shared ReadOnly Property English As String
        Get
          Return GetStringByID(24, False)
        End Get
      End Property
      Public Shared ReadOnly Property Finnish As String
        Get
          Return GetStringByID(25, False)
        End Get
      End Property
      Public Shared ReadOnly Property French As String
        Get
          Return GetStringByID(26, False)
        End Get
      End Property
      Public Shared ReadOnly Property German As String
        Get
          Return GetStringByID(27, False)
        End Get
      End Property
      Public Shared ReadOnly Property Greek As String
        Get
          Return GetStringByID(28, False)
        End Get
      End Property
      Public Shared ReadOnly Property Hindi As String
        Get
          Return GetStringByID(29, False)
        End Get
      End Property
      Public Shared ReadOnly Property Italian As String
        Get
          Return GetStringByID(30, False)
        End Get
      End Property
      Public Shared ReadOnly Property Japanese As String
        Get
          Return GetStringByID(31, False)
        End Get
      End Property
      Public Shared ReadOnly Property Norwegian As String
        Get
          Return GetStringByID(32, False)
        End Get
      End Property
      Public Shared ReadOnly Property Portuguese As String
        Get
          Return GetStringByID(34, False)
        End Get
      End Property
      Public Shared ReadOnly Property Russian As String
        Get
          Return GetStringByID(35, False)
        End Get
      End Property
      Public Shared ReadOnly Property Spanish As String
        Get
          Return GetStringByID(36, False)
        End Get
      End Property
      Public Shared ReadOnly Property Swedish As String
        Get
          Return GetStringByID(37, False)
        End Get
      End Property
      Public Shared ReadOnly Property Turkish As String
        Get
          Return GetStringByID(38, False)
        End Get
      End Property
      Public Shared ReadOnly Property Unknown As String
        Get
          Return GetStringByID(39, False)
        End Get
      End Property
      Public Shared ReadOnly Property Hungarian As String
        Get
          Return GetStringByID(1603, False)
        End Get
      End Property
      Public Shared ReadOnly Property Slovenian As String
        Get
          Return GetStringByID(1757, False)
        End Get
      End Property
      Public Shared ReadOnly Property Romanian As String
        Get
          Return GetStringByID(1922, False)
        End Get
      End Property
      Public Shared ReadOnly Property Bulgarian As String
        Get
          Return GetStringByID(1924, False)
        End Get
      End Property
      Public Shared ReadOnly Property ChineseSimplified As String
        Get
          Return GetStringByID(1925, False)
        End Get
      End Property
      Public Shared ReadOnly Property ChineseTraditional As String
        Get
          Return GetStringByID(1926, False)
        End Get
      End Property
      Public Shared ReadOnly Property Polish As String
        Get
          Return GetStringByID(1927, False)
        End Get
      End Property
      Public Shared ReadOnly Property Croatian As String
        Get
          Return GetStringByID(1945, False)
        End Get
      End Property

      ''' <summary>
      ''' Accessors for general language-related messages, read through the same cached lookup as
      ''' the language names.
      ''' </summary>
      Public Class Common
        Public Shared ReadOnly Property Language As String
          Get
            Return GetStringByID(118, False)
          End Get
        End Property
        Public Shared ReadOnly Property LanguageNotSupported As String
          Get
            Return GetStringByID(264, False)
          End Get
        End Property
        Public Shared ReadOnly Property LanguageTranslationOffer As String
          Get
            Return GetStringByID(265, False)
          End Get
        End Property
        Public Shared ReadOnly Property SettingUpInterfaceLanguage As String
          Get
            Return GetStringByID(1115, False)
          End Get
        End Property

      End Class

    End Class

    Partial Public Class Chip

      Partial Public Class Options

        ''' <summary>
        ''' Each chip option label maps to one fixed StringID. These properties never apply the
        ''' colon format, so callers that need it wrap the result with WithColon.
        ''' </summary>
        Public Shared ReadOnly Property ChipOptions As String
          Get
            Return GetStringByID(79, False)
          End Get
        End Property
        Public Shared ReadOnly Property ProgrammingOptions As String
          Get
            Return GetStringByID(163, False)
          End Get
        End Property
        Public Shared ReadOnly Property ProgrammingOptionsColon As String
          Get
            Return GetStringByID(164, False)
          End Get
        End Property
        Public Shared ReadOnly Property SetAllBytesTo As String
          Get
            Return GetStringByID(194, False)
          End Get
        End Property
        Public Shared ReadOnly Property StartOptions As String
          Get
            Return GetStringByID(201, False)
          End Get
        End Property
        Public Shared ReadOnly Property UseSpecialOptions As String
          Get
            Return GetStringByID(211, False)
          End Get
        End Property
        Public Shared ReadOnly Property UseStandardOptions As String
          Get
            Return GetStringByID(212, False)
          End Get
        End Property
        Public Shared ReadOnly Property NoSpecialOptionsUsed As String
          Get
            Return GetStringByID(1175, False)
          End Get
        End Property
        Public Shared ReadOnly Property ReadIntoNewHexEditor As String
          Get
            Return GetStringByID(1548, False)
          End Get
        End Property
        Public Shared ReadOnly Property ReadIntoActiveHexEditor As String
          Get
            Return GetStringByID(1549, False)
          End Get
        End Property
        Public Shared ReadOnly Property ReadAdditionallyToActiveHexEditor As String
          Get
            Return GetStringByID(1550, False)
          End Get
        End Property
        Public Shared ReadOnly Property ReadWarningSplitOptionOn As String
          Get
            Return GetStringByID(1749, False)
          End Get
        End Property
        Public Shared ReadOnly Property ReadWarningOffsetOptionOn As String
          Get
            Return GetStringByID(1750, False)
          End Get
        End Property
        Public Shared ReadOnly Property ReadWarningSwitchChipOptionOff As String
          Get
            Return GetStringByID(1751, False)
          End Get
        End Property

        ''' <summary>
        ''' Labels for buffer and chip offset settings. Their IDs fall into two separate ranges but
        ''' use the same cached lookup.
        ''' </summary>
        Public Class Offset

          Public Shared ReadOnly Property BufferOffset As String
            Get
              Return GetStringByID(65, False)
            End Get
          End Property
          Public Shared ReadOnly Property ChipOffset As String
            Get
              Return GetStringByID(76, False)
            End Get
          End Property
          Public Shared ReadOnly Property ChipOffsetProgBytes As String
            Get
              Return GetStringByID(77, False)
            End Get
          End Property
          Public Shared ReadOnly Property ChipOffsetStartFunctions As String
            Get
              Return GetStringByID(78, False)
            End Get
          End Property
          Public Shared ReadOnly Property OffsetOptions As String
            Get
              Return GetStringByID(147, False)
            End Get
          End Property
          Public Shared ReadOnly Property BufferOffsetAddress As String
            Get
              Return GetStringByID(1158, False)
            End Get
          End Property
          Public Shared ReadOnly Property UseBufferDataUntil As String
            Get
              Return GetStringByID(1159, False)
            End Get
          End Property
          Public Shared ReadOnly Property EndOfBuffer As String
            Get
              Return GetStringByID(1160, False)
            End Get
          End Property
          Public Shared ReadOnly Property SpecificAddress As String
            Get
              Return GetStringByID(1161, False)
            End Get
          End Property
          Public Shared ReadOnly Property ChipOffsetEndFunctions As String
            Get
              Return GetStringByID(1162, False)
            End Get
          End Property
          Public Shared ReadOnly Property ChipLastAddress As String
            Get
              Return GetStringByID(1163, False)
            End Get
          End Property
          Public Shared ReadOnly Property ChipLastAddressAtEndOfBufferData As String
            Get
              Return GetStringByID(1164, False)
            End Get
          End Property
          Public Shared ReadOnly Property LastUsedChipAddress As String
            Get
              Return GetStringByID(1169, False)
            End Get
          End Property
          Public Shared ReadOnly Property LastUsedBufferAddress As String
            Get
              Return GetStringByID(1170, False)
            End Get
          End Property
          Public Shared ReadOnly Property BufferStartAndEndValues As String
            Get
              Return GetStringByID(1179, False)
            End Get
          End Property
          Public Shared ReadOnly Property AdjustBufferRange As String
            Get
              Return GetStringByID(1604, False)
            End Get
          End Property
          Public Shared ReadOnly Property AdjustMemoryRange As String
            Get
              Return GetStringByID(1605, False)
            End Get
          End Property
          Public Shared ReadOnly Property StartAddress As String
            Get
              Return GetStringByID(1606, False)
            End Get
          End Property
          Public Shared ReadOnly Property EndAddress As String
            Get
              Return GetStringByID(1607, False)
            End Get
          End Property

        End Class

        ''' <summary>
        ''' Labels for byte-split choices. The digits at the end of each property name are part of
        ''' the name; the text itself comes from the database.
        ''' </summary>
        Public Class Split

          Public Shared ReadOnly Property AllBytes0123 As String
            Get
              Return GetStringByID(50, False)
            End Get
          End Property

          Public Shared ReadOnly Property Even024 As String
            Get
              Return GetStringByID(100, False)
            End Get
          End Property

          Public Shared ReadOnly Property FirstOfFour048 As String
            Get
              Return GetStringByID(103, False)
            End Get
          End Property

          Public Shared ReadOnly Property FourthOfFour3711 As String
            Get
              Return GetStringByID(104, False)
            End Get
          End Property

          Public Shared ReadOnly Property Odd135 As String
            Get
              Return GetStringByID(146, False)
            End Get
          End Property

          Public Shared ReadOnly Property SecondOfFour159 As String
            Get
              Return GetStringByID(186, False)
            End Get
          End Property
          Public Shared ReadOnly Property SplitOptions As String
            Get
              Return GetStringByID(200, False)
            End Get
          End Property
          Public Shared ReadOnly Property ThirdOfFour2610 As String
            Get
              Return GetStringByID(207, False)
            End Get
          End Property
        End Class

        ''' <summary>
        ''' Labels shown when a chip has, or does not support, options of its own.
        ''' </summary>
        Public Class ChipSpecific
          Public Shared ReadOnly Property ChipSpecificOptions As String
            Get
              Return GetStringByID(1166, False)
            End Get
          End Property
          Public Shared ReadOnly Property ChipSpecificOptionsNotSupported As String
            Get
              Return GetStringByID(1168, False)
            End Get
          End Property
        End Class

        ''' <summary>
        ''' Labels for protection-bit settings, including the message for chips without them.
        ''' </summary>
        Public Class Protection

          Public Shared ReadOnly Property ProtectionBitsHeader As String
            Get
              Return GetStringByID(1165, False)
            End Get
          End Property

          Public Shared ReadOnly Property ProtecionBitsNotSupported As String
            Get
              Return GetStringByID(1167, False)
            End Get
          End Property

          Public Shared ReadOnly Property ProtectionNumberDescription As String
            Get
              Return GetStringByID(1764, False)
            End Get
          End Property

        End Class

        ''' <summary>
        ''' Labels for the real-time clock options, read through the same cached lookup.
        ''' </summary>
        Public Class RealTimeClock

          Public Shared ReadOnly Property RealTimeClockOptions As String
            Get
              Return GetStringByID(1454, False)
            End Get
          End Property

          Public Shared ReadOnly Property SetSpecificDateAndTime As String
            Get
              Return GetStringByID(1455, False)
            End Get
          End Property
          Public Shared ReadOnly Property SetSystemDateAndTime As String
            Get
              Return GetStringByID(1456, False)
            End Get
          End Property
          Public Shared ReadOnly Property DontChangeDateAndTime As String
            Get
              Return GetStringByID(1457, False)
            End Get
          End Property
          Public Shared ReadOnly Property CalibrationValue As String
            Get
              Return GetStringByID(1458, False)
            End Get
          End Property

          Public Shared ReadOnly Property UseSourceOrHexEditorData As String
            Get
              Return GetStringByID(1943, False)
            End Get
          End Property

        End Class

        Partial Public Class Nand

          ''' <summary>
          ''' NAND block-management labels. They use a contiguous ID range and, like every accessor
          ''' here, are subject to the product validity check in GetStringByID.
          ''' </summary>
          Public Shared ReadOnly Property InvalidBlockManagement As String
            Get
              Return GetStringByID(1793, False)
            End Get
          End Property
          Public Shared ReadOnly Property StartBlock As String
            Get
              Return GetStringByID(1794, False)
            End Get
          End Property
          Public Shared ReadOnly Property UserArea As String
            Get
              Return GetStringByID(1795, False)
            End Get
          End Property
          Public Shared ReadOnly Property CheckForRequiredValidBlockArea As String
            Get
              Return GetStringByID(1796, False)
            End Get
          End Property
          Public Shared ReadOnly Property SpareAreaUsage As String
            Get
              Return GetStringByID(1797, False)
            End Get
          End Property
          Public Shared ReadOnly Property NumberOfBlocks As String
            Get
              Return GetStringByID(1798, False)
            End Get
          End Property
        End Class
      End Class

    End Class

  End Class

#End Region

End Class
End Namespace
