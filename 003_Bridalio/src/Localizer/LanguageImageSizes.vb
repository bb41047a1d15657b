Namespace Localizer
''' <summary>
''' Sizes of the language flag images (LocalizeTools.GetLanguageImage).
''' </summary>
Public Enum LanguageImageSizes
    Px16
    Px24
End Enum
End Namespace
