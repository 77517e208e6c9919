''' <summary>
''' The language stored as a number in Properties.Language; InitLanguage maps each to its
''' locales-xx file. 0, the default of a fresh install, is English.
''' </summary>
Public Enum DictionaryLanguageEnum
    LANGUAGE_EN = 0
    LANGUAGE_HR = 1
    LANGUAGE_RU = 2
    LANGUAGE_IT = 3
    LANGUAGE_FR = 4
    LANGUAGE_FI = 5
    LANGUAGE_UA = 6
End Enum
