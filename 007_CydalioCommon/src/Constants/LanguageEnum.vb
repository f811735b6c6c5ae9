Namespace Constants
    '—————————————————————————————————————————————————————————————————————————————————
    ' ENUM LanguageEnum
    '—————————————————————————————————————————————————————————————————————————————————
    Public Enum LanguageEnum
        ''' <summary>
        ''' English is 0 and each later language takes the next value. A new language belongs at the
        ''' end so that existing languages keep their values.
        ''' </summary>
        English
        Croatian
        French
        Spanish
        German
        Bosnian
        Czech
        Dutch_Belgium
        Dutch_Netherlands
        Hindi
        Italian
        Japanese
        Korean
        Macedonian
        Polish
        Portuguese_Brazil
        Portuguese_Portugal
        Romanian
        Russian
        Serbian
        Swedish
        Tamil
        Telugu
        Denmark
        Slovenian
        Finnish
        Greek
        Hungarian
        Indonesian
        Malay_Brunei
        Malay_Malaysia
        Norwegian_Bokmal
        Norwegian_Nynorsk
        Slovak
        Ukrainian
        Icelandic
        Turkish
        Arabic
    End Enum
End Namespace
