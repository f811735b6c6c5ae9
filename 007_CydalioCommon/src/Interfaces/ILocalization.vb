''' <summary>
''' A panel whose texts follow the chosen language; ResetLanguage sets them again.
''' </summary>
Public Interface ILocalization
    Property Languages() As Constants.LanguageEnum
    Sub ResetLanguage()
End Interface
