' Maps a language choice to a specific CultureInfo and applies that culture to the PowerPanels
' resource strings. Setting Languages records the language, picks the matching culture and then
' calls ResetLanguage. ResetLanguage copies the stored culture onto the resource class, so later
' resource lookups come back in that language. The constructor is protected, so instances come
' from derived types, and it goes through the Languages setter so a culture is already applied
' when construction ends. Both members are Overridable, and a derived ResetLanguage runs at the
' end of every language change.
Imports Cydalio.Common
Imports System.Globalization
Imports System.Globalization.CultureInfo
Imports Cydalio.Common.Constants

Namespace Win.OLAP
    Public Class ResetCulture
        Implements ILocalization

        ''' <summary>
        ''' Culture last chosen by the Languages setter. It stays Nothing only until the first
        ''' setter or ResetLanguage call fills it with the current culture.
        ''' </summary>
        Protected mvarCulture As System.Globalization.CultureInfo
        ''' <summary>
        ''' Language as last assigned, returned unchanged by the Languages getter even when no
        ''' culture case matched it.
        ''' </summary>
        Protected mvarLanguage As Cydalio.Common.Constants.LanguageEnum

        Protected Sub New(ByVal MyLanguage As Cydalio.Common.Constants.LanguageEnum)
            MyBase.New()
            ' Assigning through the property instead of the field runs the culture selection and
            ' ResetLanguage during construction.
            Languages = MyLanguage
        End Sub

        Public Overridable Sub ResetLanguage() Implements Cydalio.Common.ILocalization.ResetLanguage
            ' Falls back to the thread's current culture when no culture has been chosen yet, so
            ' this method never hands Nothing to the resource class.
            If mvarCulture Is Nothing Then
                mvarCulture = CultureInfo.CurrentCulture
            End If

            ' Resource lookups through PowerPanels after this line select and format strings for
            ' this culture.
            My.Resources.PowerPanels.Culture = mvarCulture
        End Sub

        Public Overridable Property Languages() As Cydalio.Common.Constants.LanguageEnum Implements Cydalio.Common.ILocalization.Languages
            Get
                Return mvarLanguage
            End Get
            Set(ByVal MyValue As Cydalio.Common.Constants.LanguageEnum)
                mvarLanguage = MyValue

                ' Seeding the field first matters for languages the Select Case does not list.
                ' Those leave the culture as it was: the current culture on a first call, or the
                ' previously chosen culture later. For example, setting German and then an
                ' unlisted language keeps de-DE.
                If mvarCulture Is Nothing Then
                    mvarCulture = CultureInfo.CurrentCulture
                End If

                ' Each listed language maps to one fixed language-and-region culture name, so
                ' formatting follows that region. For example, Dutch gives nl-NL while
                ' DutchBelgium gives nl-BE.
                Select Case MyValue
                    Case LanguageEnum.Arabic
                        mvarCulture = CreateSpecificCulture("ar-sa")
                    Case LanguageEnum.Czech
                        mvarCulture = CreateSpecificCulture("cs-CZ")
                    Case LanguageEnum.Danish
                        mvarCulture = CreateSpecificCulture("da-DK")
                    Case LanguageEnum.Dutch
                        mvarCulture = CreateSpecificCulture("nl-NL")
                    Case LanguageEnum.DutchBelgium
                        mvarCulture = CreateSpecificCulture("nl-BE")
                    Case LanguageEnum.Finnish
                        mvarCulture = CreateSpecificCulture("fi-FI")
                    Case LanguageEnum.French
                        mvarCulture = CreateSpecificCulture("fr-FR")
                    Case LanguageEnum.Hindi
                        mvarCulture = CreateSpecificCulture("hi-IN")
                    Case LanguageEnum.Icelandic
                        mvarCulture = CreateSpecificCulture("is-IS")
                    Case LanguageEnum.Indonesian
                        mvarCulture = CreateSpecificCulture("id-ID")
                    Case LanguageEnum.Italian
                        mvarCulture = CreateSpecificCulture("it-IT")
                    Case LanguageEnum.Japanese
                        mvarCulture = CreateSpecificCulture("ja-JP")
                    Case LanguageEnum.Korean
                        mvarCulture = CreateSpecificCulture("ko-KR")
                    Case LanguageEnum.Macedonian
                        mvarCulture = CreateSpecificCulture("mk-MK")
                    Case LanguageEnum.Malay
                        mvarCulture = CreateSpecificCulture("ms-MY")
                    Case LanguageEnum.English_Malaysian
                        mvarCulture = CreateSpecificCulture("en-MY")
                    Case LanguageEnum.Norwegian
                        mvarCulture = CreateSpecificCulture("nb-NO")
                    Case LanguageEnum.Norwegian_Nynorsk
                        mvarCulture = CreateSpecificCulture("nn-NO")
                    Case LanguageEnum.Polish
                        mvarCulture = CreateSpecificCulture("pl-PL")
                    Case LanguageEnum.PortugueseBrazil
                        mvarCulture = CreateSpecificCulture("pt-BR")
                    Case LanguageEnum.PortuguesePortugal
                        mvarCulture = CreateSpecificCulture("pt-PT")
                    Case LanguageEnum.Romanian
                        mvarCulture = CreateSpecificCulture("ro-RO")
                    Case LanguageEnum.Russian
                        mvarCulture = CreateSpecificCulture("ru-RU")
                    Case LanguageEnum.Serbian
                        mvarCulture = CreateSpecificCulture("sr-SP")
                    Case LanguageEnum.Slovak
                        mvarCulture = CreateSpecificCulture("sk-SK")
                    Case LanguageEnum.Slovenian
                        mvarCulture = CreateSpecificCulture("sl-SI")
                    Case LanguageEnum.SpanishSpain
                        mvarCulture = CreateSpecificCulture("es-ES")
                    Case LanguageEnum.Swedish
                        mvarCulture = CreateSpecificCulture("sv-SE")
                    Case LanguageEnum.Ukrainian
                        mvarCulture = CreateSpecificCulture("uk-UA")
                    Case LanguageEnum.Turkish
                        mvarCulture = CreateSpecificCulture("tr-TR")
                    Case LanguageEnum.English
                        mvarCulture = CreateSpecificCulture("")
                    Case LanguageEnum.Bosnian
                        mvarCulture = CreateSpecificCulture("bs-BA")
                    Case LanguageEnum.Croatian
                        mvarCulture = CreateSpecificCulture("hr-HR")
                    Case LanguageEnum.German
                        mvarCulture = CreateSpecificCulture("de-DE")
                    Case LanguageEnum.Greek
                        mvarCulture = CreateSpecificCulture("el-GR")
                    Case LanguageEnum.Hungarian
                        mvarCulture = CreateSpecificCulture("hu-HU")
                    Case LanguageEnum.Telugu
                        mvarCulture = CreateSpecificCulture("te-IN")
                    Case LanguageEnum.Tamil
                        mvarCulture = CreateSpecificCulture("ta-IN")
                End Select

                ' Applies the newly chosen culture at once, so the resources never lag behind the
                ' stored language.
                ResetLanguage()
            End Set
        End Property


    End Class

End Namespace
