' Maps a LanguageEnum value to a specific CultureInfo and applies it as the Culture of the
' PowerPanels resources, so captions read from those resources follow the chosen language. Callers
' get an instance through CreateInstance, whose protected constructor assigns the Languages
' property. That setter stores the language, picks the culture and then calls ResetLanguage to
' push it to the resources. The culture stays in mvarCulture between calls, so a later
' ResetLanguage reapplies the last chosen culture. A shared overload sets the resource culture
' straight from a CultureInfo without touching any instance state.
Imports Cydalio.Common
Imports Cydalio.Common.Constants

Public Class ConnectonCulture
    Implements ILocalization
    ''' <summary>
    ''' Culture last chosen by the Languages setter; Nothing until the first assignment, which the
    ''' constructor always makes.
    ''' </summary>
    Dim mvarCulture As System.Globalization.CultureInfo
    ''' <summary>
    ''' Language last assigned through Languages; protected so derived classes can read it directly.
    ''' </summary>
    Protected mvarLanguage As LanguageEnum

    ''' <summary>
    ''' Assigning Languages here runs the full setter, so the resource culture is already applied
    ''' when construction returns. Because ResetLanguage is overridable, a derived override runs at
    ''' this point, before the derived constructor body.
    ''' </summary>
    Protected Sub New(ByVal MyLanguage As LanguageEnum)
        Languages = MyLanguage
    End Sub

    ''' <summary>
    ''' Returns a new instance whose language and resource culture are already set; for example,
    ''' CreateInstance(LanguageEnum.German) leaves the resources on de-DE.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal MyLanguage As LanguageEnum) As ConnectonCulture
        CreateInstance = New ConnectonCulture(MyLanguage)
    End Function

    ''' <summary>
    ''' Sets the culture of the captions directly, for a caller that holds a CultureInfo rather
    ''' than a LanguageEnum.
    ''' </summary>
    Public Shared Sub ResetLanguage(ByVal MyCulture As Globalization.CultureInfo)
        ' Changes only the shared resource culture and leaves mvarCulture on existing instances as
        ' it was, so a later instance ResetLanguage puts that instance's own culture back.
        My.Resources.PowerPanels.Culture = MyCulture
    End Sub

    Public Overridable Sub ResetLanguage() Implements ILocalization.ResetLanguage
        ' Reapplies the stored culture to the resources. The Nothing branch runs only if no
        ' culture has been stored yet, and it then ends on the same empty culture name that the
        ' English case uses.
        Dim IsNothing As Boolean = mvarCulture Is Nothing
        If IsNothing Then
            mvarCulture = Globalization.CultureInfo.CurrentCulture
            mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("")
        End If
        ' My.Resources culture is shared, so the last instance to call this decides the culture
        ' for every caption lookup.
        My.Resources.PowerPanels.Culture = mvarCulture
    End Sub

    Public Overridable Property Languages() As LanguageEnum Implements ILocalization.Languages
        Get
            ' Returns only the stored enum; the culture it produced is kept separately in
            ' mvarCulture.
            Languages = mvarLanguage
        End Get
        Set(ByVal MyValue As LanguageEnum)

            ' Stored before the culture is chosen, so the getter already returns the new value if
            ' an override of ResetLanguage reads it.
            mvarLanguage = MyValue
            ' Seeds the culture with the thread's current culture, so a language with no Case
            ' below keeps that culture on the first assignment. On later assignments, such a
            ' language keeps whatever culture was chosen before.
            If mvarCulture Is Nothing Then
                mvarCulture = Globalization.CultureInfo.CurrentCulture
            End If

            ' Each listed language maps to one specific culture name; for example,
            ' Portuguese_Brazil yields pt-BR and Norwegian_Nynorsk yields nn-NO.
            Select Case mvarLanguage
                Case LanguageEnum.English
                    ' English is the only case without a language-country name; it uses the same
                    ' empty name as the fallback in ResetLanguage.
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("")
                Case LanguageEnum.French
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("fr-FR")
                Case LanguageEnum.German
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("de-DE")
                Case LanguageEnum.Spanish
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("es-ES")
                Case LanguageEnum.Polish
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("pl-PL")
                Case LanguageEnum.Czech
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("cs-CZ")
                Case LanguageEnum.Dutch_Netherlands
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("nl-NL")
                Case LanguageEnum.Dutch_Belgium
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("nl-BE")
                Case LanguageEnum.Portuguese_Brazil
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("pt-BR")
                Case LanguageEnum.Portuguese_Portugal
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("pt-PT")
                Case LanguageEnum.Norwegian_Bokmal
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("nb-NO")
                Case LanguageEnum.Norwegian_Nynorsk
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("nn-NO")
                Case LanguageEnum.Swedish
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("sv-SE")
                Case LanguageEnum.Denmark
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("da-DK")
                Case LanguageEnum.Russian
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("ru-RU")
                Case LanguageEnum.Italian
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("it-IT")
                Case LanguageEnum.Finnish
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("fi-FI")
                Case LanguageEnum.Arabic
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("ar-sa")
                Case LanguageEnum.Turkish
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("tr-TR")
                Case LanguageEnum.Japanese
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("ja-JP")
                Case LanguageEnum.Slovak
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("sk-SK")
                Case LanguageEnum.Icelandic
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("is-IS")
                Case LanguageEnum.Korean
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("ko-KR")
                Case LanguageEnum.Bosnian
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("bs-BA")
                Case LanguageEnum.Macedonian
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("mk-MK")
                Case LanguageEnum.Croatian
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("hr-HR")
                Case LanguageEnum.Serbian
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("sr-SP")
                Case LanguageEnum.Ukrainian
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("uk-UA")
                Case LanguageEnum.Hungarian
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("hu-HU")
                Case LanguageEnum.Slovenian
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("sl-SI")
                Case LanguageEnum.Malay_Brunei
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("ms-BN")
                Case LanguageEnum.Malay_Malaysia
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("ms-MY")
                Case LanguageEnum.Tamil
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("ta-IN")
                Case LanguageEnum.Hindi
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("hi-IN")
                Case LanguageEnum.Romanian
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("ro-RO")
                Case LanguageEnum.Indonesian
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("id-ID")
                Case LanguageEnum.Telugu
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("te-IN")
                Case LanguageEnum.Greek
                    mvarCulture = Globalization.CultureInfo.CreateSpecificCulture("el-GR")
            End Select
            'change the ressource string of this culture
            ResetLanguage()
        End Set
    End Property

End Class
