' Converts between LanguageEnum values and four other forms: two-letter ISO 639 codes, display
' names from StringProvider, Windows locale identifiers, and flag images from the resources. Each
' method is a shared, stateless Select Case lookup, so the methods can be called in any order. The
' only outside input is CultureInfo.CurrentCulture, which is read each time LanguageEnum.Automatic
' has to be resolved. The methods cover different subsets of the enum and fall back differently:
' English, "en", Unknown, Automatic, an exception or Nothing. Adding a language therefore means
' touching each Select that should know it. GetLanguageImage reuses Iso639ToLanguage to turn
' Automatic into a concrete language before it picks a flag.
Namespace Localizer
Public Class LocalizeTools

    ''' <summary>
    ''' Private and empty, so the class cannot be instantiated from outside and everything is
    ''' reached through the Shared functions.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Maps the listed lowercase codes to a language. Anything else, including Nothing, an empty
    ''' string or a code such as "ko", falls to Case Else. Only concrete languages come back:
    ''' Automatic, ChineseTraditional and Croatian are never returned. GetLanguageImage relies on
    ''' this to end its recursion after one step.
    ''' </summary>
    Public Shared Function Iso639ToLanguage(ByVal twoLetterIso As String) As LanguageEnum
        Select Case twoLetterIso
            Case "ar"
                Return LanguageEnum.Arabic
            Case "bn"
                Return LanguageEnum.Bengali
            Case "bg"
                Return LanguageEnum.Bulgarian
            ' Both Chinese variants share "zh" in LanguageToIso639, so ChineseTraditional
            ' converted to "zh" and back comes out as ChineseSimplified.
            Case "zh"
                Return LanguageEnum.ChineseSimplified
            Case "da"
                Return LanguageEnum.Danish
            Case "nl"
                Return LanguageEnum.Dutch
            Case "en"
                ' English is also the Case Else fallback, so "en" and any unrecognized code give
                ' the same value, and the result does not show whether the input was recognized.
                Return LanguageEnum.English
            Case "fi"
                Return LanguageEnum.Finnish
            Case "fr"
                Return LanguageEnum.French
            Case "de"
                Return LanguageEnum.German
            Case "el"
                Return LanguageEnum.Greek
            Case "hi"
                Return LanguageEnum.Hindi
            Case "hu"
                Return LanguageEnum.Hungarian
            Case "it"
                Return LanguageEnum.Italian
            Case "ja"
                Return LanguageEnum.Japanese
            Case "no"
                Return LanguageEnum.Norwegian
            Case "pl"
                Return LanguageEnum.Polish
            Case "pt"
                Return LanguageEnum.Portuguese
            Case "ro"
                Return LanguageEnum.Romanian
            Case "ru"
                Return LanguageEnum.Russian
            Case "sl"
                Return LanguageEnum.Slovenian
            Case "es"
                Return LanguageEnum.Spanish
            Case "sv"
                Return LanguageEnum.Swedish
            Case "tr"
                Return LanguageEnum.Turkish
            ' The fallback is English here, whereas GetLanguageEnumForString falls back to
            ' Automatic for text it cannot match.
            Case Else
                Return LanguageEnum.English
        End Select
    End Function

    ''' <summary>
    ''' Gives the two-letter code for a language. For Automatic the code comes from the current
    ''' culture at call time, so it can be a code with no enum member here; Iso639ToLanguage would
    ''' then map that code to English.
    ''' </summary>
    Public Shared Function LanguageToIso639(ByVal lang As LanguageEnum) As String
        Select Case lang
            Case LanguageEnum.Arabic
                Return "ar"
            Case LanguageEnum.Automatic
                ' Read on every call and not cached, so changing the thread's CurrentCulture
                ' changes the result of later calls.
                Return Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName
            Case LanguageEnum.Bengali
                Return "bn"
            Case LanguageEnum.Bulgarian
                Return "bg"
            Case LanguageEnum.ChineseSimplified
                Return "zh"
            ' Shares "zh" with ChineseSimplified, so the code alone does not tell the two apart.
            Case LanguageEnum.ChineseTraditional
                Return "zh"
            Case LanguageEnum.Danish
                Return "da"
            Case LanguageEnum.Dutch
                Return "nl"
            Case LanguageEnum.English
                Return "en"
            Case LanguageEnum.Finnish
                Return "fi"
            Case LanguageEnum.French
                Return "fr"
            Case LanguageEnum.German
                Return "de"
            Case LanguageEnum.Greek
                Return "el"
            Case LanguageEnum.Hindi
                Return "hi"
            Case LanguageEnum.Hungarian
                Return "hu"
            Case LanguageEnum.Italian
                Return "it"
            Case LanguageEnum.Japanese
                Return "ja"
            Case LanguageEnum.Norwegian
                Return "no"
            Case LanguageEnum.Polish
                Return "pl"
            Case LanguageEnum.Portuguese
                Return "pt"
            Case LanguageEnum.Romanian
                Return "ro"
            Case LanguageEnum.Russian
                Return "ru"
            Case LanguageEnum.Slovenian
                Return "sl"
            Case LanguageEnum.Spanish
                Return "es"
            Case LanguageEnum.Swedish
                Return "sv"
            Case LanguageEnum.Turkish
                Return "tr"
            ' Any member without its own case, Croatian included, is reported as "en".
            Case Else
                Return "en"
        End Select
    End Function

#Disable Warning STR003 ' Gib weitere Zeichenfolgen aus den Eigenschaftendateien frei.
    Public Shared Function GetLanguageString(ByVal lang As LanguageEnum) As String
        Select Case lang
            Case LanguageEnum.Arabic
                Return StringProvider.Strings.Languages.Arabic
            Case LanguageEnum.Automatic
                ' Automatic has its own display text instead of being resolved to the name of the
                ' current culture's language, as the other methods do.
                Return StringProvider.Strings.Languages.Automatic
            Case LanguageEnum.Bengali
                Return StringProvider.Strings.Languages.Bengali
            Case LanguageEnum.Bulgarian
                Return StringProvider.Strings.Languages.Bulgarian
            Case LanguageEnum.ChineseSimplified
                Return StringProvider.Strings.Languages.ChineseSimplified
            Case LanguageEnum.ChineseTraditional
                Return StringProvider.Strings.Languages.ChineseTraditional
            Case LanguageEnum.Croatian
                Return StringProvider.Strings.Languages.Croatian
            Case LanguageEnum.Danish
                Return StringProvider.Strings.Languages.Danish
            Case LanguageEnum.Dutch
                Return StringProvider.Strings.Languages.Dutch
            Case LanguageEnum.English
                Return StringProvider.Strings.Languages.English
            Case LanguageEnum.Finnish
                Return StringProvider.Strings.Languages.Finnish
            Case LanguageEnum.French
                Return StringProvider.Strings.Languages.French
            Case LanguageEnum.German
                Return StringProvider.Strings.Languages.German
            Case LanguageEnum.Greek
                Return StringProvider.Strings.Languages.Greek
            Case LanguageEnum.Hindi
                Return StringProvider.Strings.Languages.Hindi
            Case LanguageEnum.Hungarian
                Return StringProvider.Strings.Languages.Hungarian
            Case LanguageEnum.Italian
                Return StringProvider.Strings.Languages.Italian
            Case LanguageEnum.Japanese
                Return StringProvider.Strings.Languages.Japanese
            Case LanguageEnum.Norwegian
                Return StringProvider.Strings.Languages.Norwegian
            Case LanguageEnum.Polish
                Return StringProvider.Strings.Languages.Polish
            Case LanguageEnum.Portuguese
                Return StringProvider.Strings.Languages.Portuguese
            Case LanguageEnum.Romanian
                Return StringProvider.Strings.Languages.Romanian
            Case LanguageEnum.Russian
                Return StringProvider.Strings.Languages.Russian
            Case LanguageEnum.Slovenian
                Return StringProvider.Strings.Languages.Slovenian
            Case LanguageEnum.Spanish
                Return StringProvider.Strings.Languages.Spanish
            Case LanguageEnum.Swedish
                Return StringProvider.Strings.Languages.Swedish
            Case LanguageEnum.Turkish
                Return StringProvider.Strings.Languages.Turkish
            ' Members with no case get the Unknown text rather than an exception, so callers
            ' listing every enum value need no exception handling here.
            Case Else
                Return StringProvider.Strings.Languages.Unknown
        End Select
    End Function
#Enable Warning STR003 ' Gib weitere Zeichenfolgen aus den Eigenschaftendateien frei.

    ''' <summary>
    ''' Parses an enum member name, as produced by ToString on the member, back into the value; for
    ''' example "German" gives LanguageEnum.German. The Case expressions are evaluated at run time,
    ''' in order, until one matches.
    ''' </summary>
    Public Shared Function GetLanguageEnumForString(ByVal lang As String) As LanguageEnum
        Select Case lang
            ' The Case values come from ToString on the members. Renaming a member changes the
            ' text accepted here, and text stored under the old name then falls to Case Else.
            Case LanguageEnum.Arabic.ToString()
                Return LanguageEnum.Arabic
            Case LanguageEnum.Automatic.ToString()
                Return LanguageEnum.Automatic
            Case LanguageEnum.Bengali.ToString()
                Return LanguageEnum.Bengali
            Case LanguageEnum.Bulgarian.ToString()
                Return LanguageEnum.Bulgarian
            Case LanguageEnum.ChineseSimplified.ToString()
                Return LanguageEnum.ChineseSimplified
            Case LanguageEnum.ChineseTraditional.ToString()
                Return LanguageEnum.ChineseTraditional
            Case LanguageEnum.Danish.ToString()
                Return LanguageEnum.Danish
            Case LanguageEnum.Dutch.ToString()
                Return LanguageEnum.Dutch
            Case LanguageEnum.English.ToString()
                Return LanguageEnum.English
            Case LanguageEnum.Finnish.ToString()
                Return LanguageEnum.Finnish
            Case LanguageEnum.French.ToString()
                Return LanguageEnum.French
            Case LanguageEnum.German.ToString()
                Return LanguageEnum.German
            Case LanguageEnum.Greek.ToString()
                Return LanguageEnum.Greek
            Case LanguageEnum.Hindi.ToString()
                Return LanguageEnum.Hindi
            Case LanguageEnum.Hungarian.ToString()
                Return LanguageEnum.Hungarian
            Case LanguageEnum.Italian.ToString()
                Return LanguageEnum.Italian
            Case LanguageEnum.Japanese.ToString()
                Return LanguageEnum.Japanese
            Case LanguageEnum.Norwegian.ToString()
                Return LanguageEnum.Norwegian
            Case LanguageEnum.Polish.ToString()
                Return LanguageEnum.Polish
            Case LanguageEnum.Portuguese.ToString()
                Return LanguageEnum.Portuguese
            Case LanguageEnum.Romanian.ToString()
                Return LanguageEnum.Romanian
            Case LanguageEnum.Russian.ToString()
                Return LanguageEnum.Russian
            Case LanguageEnum.Slovenian.ToString()
                Return LanguageEnum.Slovenian
            Case LanguageEnum.Spanish.ToString()
                Return LanguageEnum.Spanish
            Case LanguageEnum.Swedish.ToString()
                Return LanguageEnum.Swedish
            Case LanguageEnum.Turkish.ToString()
                Return LanguageEnum.Turkish
            ' Unmatched text gives Automatic; this includes Nothing, an empty string, a different
            ' spelling, or an unlisted member such as Croatian. A stored value this method cannot
            ' read is therefore resolved from the current culture by the other methods here.
            Case Else
                Return LanguageEnum.Automatic
        End Select
    End Function

    ''' <summary>
    ''' Returns the Windows locale identifier for a language and covers more members than the other
    ''' methods. The values are written partly in decimal and partly in hexadecimal; for example
    ''' &amp;HC04 is 3076 and &amp;H816 is 2070, and the notation does not change the Integer
    ''' returned.
    ''' </summary>
    Public Shared Function GetLCID(ByVal lang As LanguageEnum) As Integer
        Select Case lang
            Case LanguageEnum.Albanian
                Return 1052
            Case LanguageEnum.Arabic
                Return 1025
            Case LanguageEnum.Automatic
                ' Uses the current culture's own LCID, which can be a value that no other case
                ' here returns.
                Return Globalization.CultureInfo.CurrentCulture.LCID
            Case LanguageEnum.Belarusian
                Return 1059
            Case LanguageEnum.Bengali
                Return 1093
            Case LanguageEnum.Bulgarian
                Return 1026
            Case LanguageEnum.Bosnian
                Return &H141A
            Case LanguageEnum.Breton
                Return 1150
            Case LanguageEnum.Catalan
                Return 1027
            Case LanguageEnum.ChineseSimplified
                Return 2052
            Case LanguageEnum.ChineseTraditional
                Return &HC04
            Case LanguageEnum.Croatian
                Return 1050
            Case LanguageEnum.Czech
                Return 1029
            Case LanguageEnum.Danish
                Return 1030
            Case LanguageEnum.Dutch
                Return 1043
            Case LanguageEnum.English
                Return 1033
            Case LanguageEnum.Estonian
                Return 1061
            Case LanguageEnum.Farsi
                Return 1065
            Case LanguageEnum.Finnish
                Return 1035
            Case LanguageEnum.French
                Return 1036
            Case LanguageEnum.German
                Return 1031
            Case LanguageEnum.Greek
                Return 1032
            Case LanguageEnum.Hebrew
                Return 1037
            Case LanguageEnum.Hindi
                Return 1081
            Case LanguageEnum.Hungarian
                Return 1038
            Case LanguageEnum.Icelandic
                Return 1039
            Case LanguageEnum.Indonesian
                Return 1057
            Case LanguageEnum.Italian
                Return 1040
            Case LanguageEnum.Japanese
                Return 1041
            Case LanguageEnum.Korean
                Return 1042
            Case LanguageEnum.Kurdish
                Return 1055
            Case LanguageEnum.Latvian
                Return 1062
            Case LanguageEnum.Lithuanian
                Return 1063
            Case LanguageEnum.Luxembourgish
                Return 1134
            Case LanguageEnum.Macedonian
                Return 1071
            Case LanguageEnum.Malay
                Return 1086
            Case LanguageEnum.Mongolian
                Return &H850
            Case LanguageEnum.Norwegian
                Return 1044
            Case LanguageEnum.Polish
                Return 1045
            Case LanguageEnum.Portuguese
                Return &H816
            Case LanguageEnum.PortugueseBR
                Return 1046
            Case LanguageEnum.Romanian
                Return 1048
            Case LanguageEnum.Russian
                Return 1049
            Case LanguageEnum.Serbian
                Return &HC1A
            Case LanguageEnum.SerbianLatin
                Return &H81A
            Case LanguageEnum.Slovak
                Return 1051
            Case LanguageEnum.Slovenian
                Return 1060
            Case LanguageEnum.Spanish
                Return 1034
            Case LanguageEnum.Swedish
                Return 1053
            Case LanguageEnum.Thai
                Return 1054
            Case LanguageEnum.Turkish
                Return 1055
            Case LanguageEnum.Ukrainian
                Return 1058
            ' Unlike the other lookups this one has no soft fallback. An enum member without a
            ' case here raises NotSupportedException, so callers must pass a listed value or catch
            ' the exception.
            Case Else
                Throw New NotSupportedException("unknown language")
        End Select
    End Function


    ''' <summary>
    ''' Returns the flag image for a language at 16 or 24 pixels. It returns Nothing when the
    ''' language or the size has no image, so callers must check the result before drawing it.
    ''' </summary>
    Public Shared Function GetLanguageImage(ByVal lang As LanguageEnum, ByVal imageSize As LanguageImageSizes) As Image

        ' Automatic is resolved first. The current culture's two-letter code goes through
        ' Iso639ToLanguage, which never returns Automatic, so the recursive call cannot come back
        ' here and runs only once. For example, a culture of "de" gives German and germany16 at
        ' Px16, while "ko" has no case there and gives English's flag.
        If lang = LanguageEnum.Automatic Then
            Return GetLanguageImage(Iso639ToLanguage(Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName), imageSize)
        End If

        ' Only Px16 and Px24 are handled. Any other LanguageImageSizes value leaves this Select
        ' without returning and reaches the final Return Nothing.
        Select Case imageSize
            Case LanguageImageSizes.Px16
                ' The 16-pixel table. Croatian has a flag here although Iso639ToLanguage cannot
                ' produce it, so that flag is reached only when the caller passes Croatian
                ' directly.
                Select Case lang
                    Case LanguageEnum.Arabic
                        Return My.Resources.Images.united_arab_emirates16
                    Case LanguageEnum.Bengali
                        Return My.Resources.Images.bangladesh16
                    Case LanguageEnum.Bulgarian
                        Return My.Resources.Images.bulgaria16
                    Case LanguageEnum.ChineseSimplified
                        Return My.Resources.Images.china16
                    ' Both Chinese variants get the same china resource, at this size and at 24
                    ' pixels.
                    Case LanguageEnum.ChineseTraditional
                        Return My.Resources.Images.china16
                    Case LanguageEnum.Croatian
                        Return My.Resources.Images.croatia16
                    Case LanguageEnum.Danish
                        Return My.Resources.Images.denmark16
                    Case LanguageEnum.Dutch
                        Return My.Resources.Images.dutch16
                    ' English uses a different resource at each size: usa16 here and usauk24 in
                    ' the 24-pixel table.
                    Case LanguageEnum.English
                        Return My.Resources.Images.usa16
                    Case LanguageEnum.Finnish
                        Return My.Resources.Images.finland16
                    Case LanguageEnum.French
                        Return My.Resources.Images.france16
                    Case LanguageEnum.German
                        Return My.Resources.Images.germany16
                    Case LanguageEnum.Greek
                        Return My.Resources.Images.greece16
                    Case LanguageEnum.Hindi
                        Return My.Resources.Images.india16
                    Case LanguageEnum.Hungarian
                        Return My.Resources.Images.hungary16
                    Case LanguageEnum.Italian
                        Return My.Resources.Images.italy16
                    Case LanguageEnum.Japanese
                        Return My.Resources.Images.japan16
                    Case LanguageEnum.Norwegian
                        Return My.Resources.Images.norway16
                    Case LanguageEnum.Polish
                        Return My.Resources.Images.poland16
                    Case LanguageEnum.Portuguese
                        Return My.Resources.Images.portugal16
                    Case LanguageEnum.Romanian
                        Return My.Resources.Images.romania16
                    Case LanguageEnum.Russian
                        Return My.Resources.Images.russia16
                    Case LanguageEnum.Slovenian
                        Return My.Resources.Images.slovenia16
                    Case LanguageEnum.Spanish
                        Return My.Resources.Images.spain16
                    Case LanguageEnum.Swedish
                        Return My.Resources.Images.sweden16
                    Case LanguageEnum.Turkish
                        Return My.Resources.Images.turkey16
                    ' Members with no flag, such as Albanian, which only GetLCID lists, yield
                    ' Nothing.
                    Case Else
                        Return Nothing
                End Select
            Case LanguageImageSizes.Px24
                ' The 24-pixel table has the same language set as the 16-pixel one, each entry
                ' pointing to the matching 24-pixel resource.
                Select Case lang
                    Case LanguageEnum.Arabic
                        Return My.Resources.Images.united_arab_emirates24
                    Case LanguageEnum.Bengali
                        Return My.Resources.Images.bangladesh24
                    Case LanguageEnum.Bulgarian
                        Return My.Resources.Images.bulgaria24
                    Case LanguageEnum.ChineseSimplified
                        Return My.Resources.Images.china24
                    Case LanguageEnum.ChineseTraditional
                        Return My.Resources.Images.china24
                    Case LanguageEnum.Croatian
                        Return My.Resources.Images.croatia24
                    Case LanguageEnum.Danish
                        Return My.Resources.Images.denmark24
                    Case LanguageEnum.Dutch
                        Return My.Resources.Images.dutch24
                    Case LanguageEnum.English
                        Return My.Resources.Images.usauk24
                    Case LanguageEnum.Finnish
                        Return My.Resources.Images.finland24
                    Case LanguageEnum.French
                        Return My.Resources.Images.france24
                    Case LanguageEnum.German
                        Return My.Resources.Images.germany24
                    Case LanguageEnum.Greek
                        Return My.Resources.Images.greece24
                    Case LanguageEnum.Hindi
                        Return My.Resources.Images.india24
                    Case LanguageEnum.Hungarian
                        Return My.Resources.Images.hungary24
                    Case LanguageEnum.Italian
                        Return My.Resources.Images.italy24
                    Case LanguageEnum.Japanese
                        Return My.Resources.Images.japan24
                    Case LanguageEnum.Norwegian
                        Return My.Resources.Images.norway24
                    Case LanguageEnum.Polish
                        Return My.Resources.Images.poland24
                    Case LanguageEnum.Portuguese
                        Return My.Resources.Images.portugal24
                    Case LanguageEnum.Romanian
                        Return My.Resources.Images.romania24
                    Case LanguageEnum.Russian
                        Return My.Resources.Images.russia24
                    Case LanguageEnum.Slovenian
                        Return My.Resources.Images.slovenia24
                    Case LanguageEnum.Spanish
                        Return My.Resources.Images.spain24
                    Case LanguageEnum.Swedish
                        Return My.Resources.Images.sweden24
                    Case LanguageEnum.Turkish
                        Return My.Resources.Images.turkey24
                    Case Else
                        Return Nothing
                End Select
        End Select
        ' Reached only when imageSize is neither Px16 nor Px24, because every branch of both inner
        ' Selects returns.
        Return Nothing
    End Function
End Class
End Namespace
