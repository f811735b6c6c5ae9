Imports Cydalio.Common.Constants

Partial Public Class AdomdCulture
    Inherits ResetCulture

    ''' <summary>
    ''' Runs the base reset first, then points the resource text at mvarCulture so on-screen strings
    ''' follow the chosen language.
    ''' </summary>
    Public Overrides Sub ResetLanguage()
        MyBase.ResetLanguage()
        If mvarCulture Is Nothing Then
            mvarCulture = System.Globalization.CultureInfo.CurrentCulture
            mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("")
        End If
        ' Every later lookup in PowerPanels uses this culture, so it must run after mvarCulture
        ' has been settled above.
        My.Resources.PowerPanels.Culture = mvarCulture
    End Sub

    ''' <summary>
    ''' The getter returns the value stored here, not the base class's copy.
    ''' </summary>
    Public Overrides Property Languages As LanguageEnum
        Get
            Return mvarLanguage
        End Get
        Set(value As LanguageEnum)
            ' The base class is told first so its state matches before the culture is rebuilt
            ' below.
            MyBase.Languages = value
            mvarLanguage = value
            ' This keeps mvarCulture non-null for enum values that have no case below.
            If mvarCulture Is Nothing Then
                mvarCulture = System.Globalization.CultureInfo.CurrentCulture
            End If
            ' Each language maps to one specific culture, which sets both the resource language
            ' and the date and number formatting.
            Select Case mvarLanguage
                Case LanguageEnum.Danish
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("da-DK")

                Case LanguageEnum.Spanish
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("es-ES")

                Case LanguageEnum.Polish
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("pl-PL")

                Case LanguageEnum.French
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("fr-FR")

                Case LanguageEnum.Czech
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("cs-CZ")

                Case LanguageEnum.Slovenian
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("sl-SL")

                Case LanguageEnum.Telugu
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("te-IN")

                Case LanguageEnum.Italian
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("it-IT")

                Case LanguageEnum.None
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("")

                Case LanguageEnum.Korean
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("ko-KR")

                Case LanguageEnum.Swedish
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("sv-SE")

                Case LanguageEnum.Hindi
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("hi-IN")

                Case LanguageEnum.Serbian_Cyrillic
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("sr-SP")

                Case LanguageEnum.Tamil
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("ta-IN")

                Case LanguageEnum.Bosnian
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("bs-BA")

                Case LanguageEnum.Croatian
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("hr-HR")

                Case LanguageEnum.Portuguese_Brazil
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("pt-BR")

                Case LanguageEnum.Dutch_Belgium
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("nl-BE")

                Case LanguageEnum.Dutch_Netherlands
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("nl-NL")

                Case LanguageEnum.Macedonian
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("mk-MK")

                Case LanguageEnum.Japanese
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("ja-JP")

                Case LanguageEnum.Russian
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("ru-RU")

                Case LanguageEnum.German_Default
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("de-DE")

                Case LanguageEnum.Romanian
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("ro-RO")

                Case LanguageEnum.Portuguese_Portugal
                    mvarCulture = System.Globalization.CultureInfo.CreateSpecificCulture("pt-PT")

                ' Unlisted languages keep the previous culture, or the current culture when none
                ' was set yet.
                Case Else
                    Exit Select
            End Select
            ' Applies the new culture to the resources; this also runs the base reset a second
            ' time.
            ResetLanguage()
        End Set
    End Property

    ''' <summary>
    ''' Returns the new instance typed as ResetCulture.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal MyLanguage As LanguageEnum) As ResetCulture
        Dim rVal As New AdomdCulture(MyLanguage)
        Return rVal
    End Function
End Class
