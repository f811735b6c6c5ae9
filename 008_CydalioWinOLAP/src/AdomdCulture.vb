' Turns a language choice into a .NET culture and applies it. Assigning Languages first passes the
' value to the inherited setter, then stores it locally and picks a culture for it. Recognised
' values get a language-region name such as "fr-FR", which CreateSpecificCulture turns into a
' culture. The setter ends by calling ResetLanguage, so that culture takes effect. Reading the
' property returns the value that was stored here.
Imports System.Globalization

Imports Cydalio.Common.Constants

Partial Public Class AdomdCulture : Inherits ResetCulture


    ''' <summary>
    ''' The getter returns the local field, which is stored only after the base setter has run.
    ''' </summary>
    Public Overrides Property Languages() As LanguageEnum
        Get
            Return mvarLanguage
        End Get
        Set(ByVal Value As LanguageEnum)

            ' The inherited setter runs before anything else. If it throws, the local language,
            ' the culture and the resources all keep their old values, because none of the later
            ' steps has run.
            MyBase.Languages = Value
            Me.mvarLanguage = Value

            ' Enum values not listed below fall through the Select, so they keep the previous
            ' culture, or the current culture if none was set before.
            If mvarCulture Is Nothing Then
                ' CurrentCulture is read only at this point, so a later change to the thread's
                ' culture does not reach a culture that is already stored. This check also means
                ' mvarCulture holds a culture when ResetLanguage runs, even when no Case below
                ' matches.
                mvarCulture = CultureInfo.CurrentCulture
            End If

            ' Each listed value maps to one language-region name. CreateSpecificCulture builds the
            ' culture for that name and throws if the system does not know it; in that case the
            ' setter stops here, with the language already stored and ResetLanguage not called.
            ' Example: German selects "de-DE", so numbers then use German conventions for Germany,
            ' such as a comma as the decimal separator.
            Select Case Me.mvarLanguage

                Case LanguageEnum.Czech
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("cs-CZ")
                Case LanguageEnum.Denmark
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("da-DK")
                Case LanguageEnum.Dutch_Belgium
                    ' The Belgian variant; Dutch for the Netherlands has its own value below.
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("nl-BE")
                Case LanguageEnum.Dutch_Netherlands
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("nl-NL")
                Case LanguageEnum.English
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("")
                Case LanguageEnum.Finnish
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("fi-FI")
                Case LanguageEnum.French
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("fr-FR")
                Case LanguageEnum.German
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("de-DE")
                Case LanguageEnum.Greek
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("el-GR")
                Case LanguageEnum.Hungarian
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("hu-HU")
                Case LanguageEnum.Icelandic
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("is-IS")
                Case LanguageEnum.Indonesian
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("id-ID")
                Case LanguageEnum.Italian
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("it-IT")
                Case LanguageEnum.Japanese
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("ja-JP")
                Case LanguageEnum.Korean
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("ko-KR")
                Case LanguageEnum.Norwegian_Nynorsk
                    ' Norwegian Nynorsk; Bokmal is the separate Norwegian_Bokmal value.
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("nn-NO")
                Case LanguageEnum.Norwegian_Bokmal
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("nb-NO")
                Case LanguageEnum.Polish
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("pl-PL")
                ' Brazil and Portugal get separate cultures because both use Portuguese but have
                ' different region settings, such as currency.
                Case LanguageEnum.Portuguese_Brazil
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("pt-BR")

                Case LanguageEnum.Portuguese_Portugal

                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("pt-PT")

                Case LanguageEnum.Romanian
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("ro-RO")

                Case LanguageEnum.Russian
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("ru-RU")

                ' Serbian, Bosnian and Croatian each map to their own language and region, so no
                ' two of these values share a culture.
                Case LanguageEnum.Serbian
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("sr-SP")

                Case LanguageEnum.Bosnian
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("bs-BA")

                Case LanguageEnum.Croatian
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("hr-HR")

                Case LanguageEnum.Swedish
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("sv-SE")

                Case LanguageEnum.Slovak
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("sk-SK")

                Case LanguageEnum.Slovenian
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("sl-SI")

                Case LanguageEnum.Spanish
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("es-ES")

                Case LanguageEnum.Turkish
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("tr-TR")

                Case LanguageEnum.Arabic
                    ' Culture names are matched without regard to case, so the lower-case region
                    ' still resolves.
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("ar-sa")

                Case LanguageEnum.UKrainian
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("uk-UA")

                ' Both Malay values use the same language code and differ only in region, which
                ' decides conventions such as the currency symbol.
                Case LanguageEnum.Malay_Malaysia
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("ms-MY")

                Case LanguageEnum.Malay_Brunei
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("ms-BN")

                ' Hindi, Tamil and Telugu all use the India region, so they differ from each other
                ' only by language code.
                Case LanguageEnum.Hindi
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("hi-IN")

                Case LanguageEnum.Tamil
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("ta-IN")

                Case LanguageEnum.Telugu
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("te-IN")

                ' This is the last mapped value. A value that has no Case of its own keeps
                ' whatever culture was set before.
                Case LanguageEnum.Macedonian
                    mvarCulture = _
                        CultureInfo.CreateSpecificCulture("mk-MK")

            End Select

            ' Pushes the culture just chosen into the resources so the texts change right away.
            Me.ResetLanguage()

        End Set
    End Property


End Class
