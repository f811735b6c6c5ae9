' Numbers 38 distinct members from English at 0 to Arabic at 37 in declaration order. Alias names
' then follow that reuse earlier values, such as Danish equal to Denmark at 23 and Portuguese
' equal to Portuguese_Portugal at 16.
Namespace Constants
    '—————————————————————————————————————————————————————————————————————————————————
    ' ENUM LanguageEnum
    '—————————————————————————————————————————————————————————————————————————————————
    Public Enum LanguageEnum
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
        ''' <summary>
        ''' Aliases add no new numbers, and converting a shared value back to text may yield either
        ''' of its names.
        ''' </summary>
        Danish = Denmark
        Dutch = Dutch_Netherlands
        DutchBelgium = Dutch_Belgium
        Malay = Malay_Malaysia
        English_Malaysian = Malay_Brunei
        Norwegian = Norwegian_Bokmal
        PortugueseBrazil = Portuguese_Brazil
        PortuguesePortugal = Portuguese_Portugal
        Portuguese = Portuguese_Portugal
        ''' <summary>
        ''' A member added after this line without its own value would take 4 and so equal German.
        ''' </summary>
        SpanishSpain = Spanish
    End Enum
End Namespace
