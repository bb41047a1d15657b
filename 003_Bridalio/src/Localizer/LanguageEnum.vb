Namespace Localizer
''' <summary>
''' Languages by name. The name equals Languages.Name in BxLocalizer.db3; Automatic follows the
''' culture of the system, NotAssigned marks no language.
''' </summary>
Public Enum LanguageEnum
    Automatic
    NotAssigned
    English
    Albanian
    Arabic
    Belarusian
    Bengali
    Bosnian
    Breton
    Bulgarian
    Catalan
    ChineseSimplified
    ChineseTraditional
    Croatian
    Czech
    Danish
    Dutch
    Estonian
    Farsi
    Finnish
    French
    German
    Greek
    Hebrew
    Hindi
    Hungarian
    Icelandic
    Indonesian
    Italian
    Japanese
    Korean
    Kurdish
    Latvian
    Lithuanian
    Luxembourgish
    Macedonian
    Malay
    Mongolian
    Norwegian
    Polish
    Portuguese
    PortugueseBR
    Romanian
    Russian
    Serbian
    SerbianLatin
    Slovak
    Slovenian
    Spanish
    Swedish
    Thai
    Turkish
    Ukrainian
End Enum
End Namespace
