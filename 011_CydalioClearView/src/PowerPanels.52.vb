' Handles language switching for the ribbon form by turning a chosen language value into a culture
' and refreshing the form's text. The Languages property is the one place where the choice is
' stored. The interface callback, OnLanguageChanged and the per-language menu handlers all assign
' it and then mark the matching entry in the help menu's language button group. The setter keeps a
' culture object alongside the language value and calls ResetLanguage only when the value actually
' changes. The file also declares menu item fields whose events the form can handle.
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels
    Inherits C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, ISegmentationControlEvents, ISQLTableEvents

    ''' <summary>
    ''' Specifies the language to be used.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property Languages() As Constants.LanguageEnum Implements Cydalio.Common.ILocalization.Languages
        Get
            Return mvarLanguage

        End Get
        Set(ByVal MyValue As Constants.LanguageEnum)

            ' Comparing first means repeated assignments, such as a handler firing for the
            ' language already active, do not rebuild the culture or call ResetLanguage.
            If mvarLanguage <> MyValue Then
                mvarLanguage = MyValue

                ' The current culture acts as the fallback. A language with no Case below keeps it
                ' on first use, or keeps whatever culture a previous language set.
                If mvarCulture Is Nothing Then
                    mvarCulture = Globalization.CultureInfo.CurrentCulture
                End If

                ' Each Case builds a new CultureInfo from a specific name. For example, German
                ' gives de-DE, Portuguese gives pt-PT and Portuguese_Brazil gives pt-BR, so
                ' regional variants of one language get distinct cultures.
                Select Case mvarLanguage
                    Case Constants.LanguageEnum.Czech
                        mvarCulture = New Globalization.CultureInfo("cs-CZ")
                    Case Constants.LanguageEnum.Dutch_Netherlands
                        mvarCulture = New Globalization.CultureInfo("nl-NL")
                    Case Constants.LanguageEnum.Dutch_Belgium
                        mvarCulture = New Globalization.CultureInfo("nl-BE")
                    Case Constants.LanguageEnum.Danish
                        mvarCulture = New Globalization.CultureInfo("da-DK")
                    Case Constants.LanguageEnum.English
                        ' An empty name yields the invariant culture, so English uses
                        ' culture-neutral formatting rather than the formatting of a specific
                        ' English-speaking region.
                        mvarCulture = New Globalization.CultureInfo("")
                    Case Constants.LanguageEnum.Finnish
                        mvarCulture = New Globalization.CultureInfo("fi-FI")
                    Case Constants.LanguageEnum.French
                        mvarCulture = New Globalization.CultureInfo("fr-FR")
                    Case Constants.LanguageEnum.German
                        mvarCulture = New Globalization.CultureInfo("de-DE")
                    Case Constants.LanguageEnum.Greek
                        mvarCulture = New Globalization.CultureInfo("el-GR")
                    Case Constants.LanguageEnum.Japanese
                        mvarCulture = New Globalization.CultureInfo("ja-JP")
                    Case Constants.LanguageEnum.Hindi
                        mvarCulture = New Globalization.CultureInfo("hi-IN")
                    Case Constants.LanguageEnum.Hungarian
                        mvarCulture = New Globalization.CultureInfo("hu-HU")
                    Case Constants.LanguageEnum.Icelandic
                        mvarCulture = New Globalization.CultureInfo("is-IS")
                    Case Constants.LanguageEnum.Indonesian
                        mvarCulture = New Globalization.CultureInfo("id-ID")

                    Case Constants.LanguageEnum.Italian
                        mvarCulture = New Globalization.CultureInfo("it-IT")
                    Case Constants.LanguageEnum.Korean
                        mvarCulture = New Globalization.CultureInfo("ko-KR")
                    Case Constants.LanguageEnum.Malay
                        mvarCulture = New Globalization.CultureInfo("ms-MY")
                    Case Constants.LanguageEnum.Malay_Brunei
                        mvarCulture = New Globalization.CultureInfo("ms-BN")
                    Case Constants.LanguageEnum.Macedonian
                        mvarCulture = New Globalization.CultureInfo("mk-MK")
                    Case Constants.LanguageEnum.Norwegian_Bokmal
                        mvarCulture = New Globalization.CultureInfo("nb-NO")
                    Case Constants.LanguageEnum.Norwegian_Nynorsk
                        mvarCulture = New Globalization.CultureInfo("nn-NO")
                    Case Constants.LanguageEnum.Polish
                        mvarCulture = New Globalization.CultureInfo("pl-PL")
                    Case Constants.LanguageEnum.Portuguese
                        mvarCulture = New Globalization.CultureInfo("pt-PT")
                    Case Constants.LanguageEnum.Portuguese_Brazil
                        mvarCulture = New Globalization.CultureInfo("pt-BR")
                    Case Constants.LanguageEnum.Croatian
                        mvarCulture = New Globalization.CultureInfo("hr-HR")
                    Case Constants.LanguageEnum.Bosnian
                        mvarCulture = New Globalization.CultureInfo("bs-BA")
                    Case Constants.LanguageEnum.Romanian
                        mvarCulture = New Globalization.CultureInfo("ro-RO")

                    Case Constants.LanguageEnum.Russian
                        mvarCulture = New Globalization.CultureInfo("ru-RU")

                    Case Constants.LanguageEnum.Slovak
                        mvarCulture = New Globalization.CultureInfo("sk-SK")
                    Case Constants.LanguageEnum.Slovenian
                        mvarCulture = New Globalization.CultureInfo("sl-SI")
                    Case Constants.LanguageEnum.Spanish
                        mvarCulture = New Globalization.CultureInfo("es-ES")
                    Case Constants.LanguageEnum.Swedish
                        mvarCulture = New Globalization.CultureInfo("sv-SE")
                    Case Constants.LanguageEnum.Tamil
                        mvarCulture = New Globalization.CultureInfo("ta-IN")
                    Case Constants.LanguageEnum.Turkish
                        mvarCulture = New Globalization.CultureInfo("tr-TR")
                    Case Constants.LanguageEnum.Telugu
                        mvarCulture = New Globalization.CultureInfo("te-IN")
                    Case Constants.LanguageEnum.Serbian
                        ' The name selects Serbian in Latin script for Serbia, not the Cyrillic
                        ' form.
                        mvarCulture = New Globalization.CultureInfo("sr-Latn-RS")
                    Case Constants.LanguageEnum.Ukrainian
                        mvarCulture = New Globalization.CultureInfo("uk-UA")
                    Case Constants.LanguageEnum.Arabic
                        ' Culture names are matched without regard to case, so the lowercase
                        ' region still resolves to Arabic for Saudi Arabia.
                        mvarCulture = New Globalization.CultureInfo("ar-sa")

                End Select

                ' Called only after mvarCulture holds the new culture, so anything ResetLanguage
                ' reads from mvarCulture already matches the new language.
                Me.ResetLanguage()
            End If

            ' Covers the path where the value was unchanged and no culture had been set yet. With
            ' this check, and the guard and Cases above, mvarCulture is never Nothing once any
            ' assignment finishes.
            If mvarCulture Is Nothing Then
                mvarCulture = Globalization.CultureInfo.CurrentCulture
            End If

            ' Runs on every assignment and swaps the @Title and @Description placeholders for
            ' resource strings. Once the placeholders have been replaced, later calls leave the
            ' label text unchanged unless the placeholders are put back.
            Me.lblWelcome.Text = Replace(Replace(Me.lblWelcome.Text, "@Title", My.Resources.Title), "@Description", My.Resources.Description)

        End Set
    End Property

    ''' <summary>
    ''' Entry point for language changes that come from outside the form. Returning early when the
    ''' language already matches avoids running the setter again and reselecting the menu entry.
    ''' </summary>
    Friend Sub OnLanguageChanged(ByVal MyValue As Constants.LanguageEnum)

        If Me.Languages = MyValue Then Exit Sub
        Me.Languages = MyValue
        ' The enum's integer value is used directly as the selection in the language button group.
        ' The group's items must therefore line up with the enum values for the highlighted entry
        ' to match the language.
        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    ''' <summary>
    ''' Specifies that the panel is changing language
    ''' </summary>
    ''' <param name="MyValue"></param>
    ''' <remarks></remarks>
    Private Sub IPowerPanel_OnLanguageChanged(ByVal MyValue As Constants.LanguageEnum) Implements IPowerPanel.OnLanguageChanged

        ' Delegates to the Friend method so that interface callers and internal callers share the
        ' same early-exit check.
        OnLanguageChanged(MyValue)

    End Sub

    ''' <summary>
    ''' Menu handlers use the standard event signature and ignore both sender and arguments. Unlike
    ''' OnLanguageChanged they have no early exit, so the setter's own comparison decides whether
    ''' any work is done, and the button group selection is always resynchronised.
    ''' </summary>
    Friend Sub OnLanguageEnglish(ByVal MySender As Object, ByVal e As EventArgs)

        Me.Languages = Constants.LanguageEnum.English

        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    ''' <summary>
    ''' Croatian maps to hr-HR in the setter. Choosing it again while it is active only reselects
    ''' the menu entry and reapplies the welcome-label substitution.
    ''' </summary>
    Friend Sub OnLanguageCroatian(ByVal MySender As Object, ByVal e As EventArgs)

        Me.Languages = Constants.LanguageEnum.Croatian

        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    Friend Sub OnLanguageGerman(ByVal MySender As Object, ByVal e As EventArgs)

        Me.Languages = Constants.LanguageEnum.German

        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    Friend Sub OnLanguageFrench(ByVal MySender As Object, ByVal e As EventArgs)

        Me.Languages = Constants.LanguageEnum.French

        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    Friend Sub OnLanguageItalian(ByVal MySender As Object, ByVal e As EventArgs)

        Me.Languages = Constants.LanguageEnum.Italian

        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    Friend Sub OnLanguageDanish(ByVal MySender As Object, ByVal e As EventArgs)

        Me.Languages = Constants.LanguageEnum.Danish

        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    Friend Sub OnLanguageSwedish(ByVal MySender As Object, ByVal e As EventArgs)

        Me.Languages = Constants.LanguageEnum.Swedish

        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    Friend Sub OnLanguagePolish(ByVal MySender As Object, ByVal e As EventArgs)

        Me.Languages = Constants.LanguageEnum.Polish

        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    Friend Sub OnLanguageRomanian(ByVal MySender As Object, ByVal e As EventArgs)

        Me.Languages = Constants.LanguageEnum.Romanian

        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    ''' <summary>
    ''' Russian is listed in the setter and maps to ru-RU, so this handler changes both the language
    ''' value and the culture.
    ''' </summary>
    Friend Sub OnLanguageRussian(ByVal MySender As Object, ByVal e As EventArgs)

        Me.Languages = Constants.LanguageEnum.Russian

        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    Friend Sub OnLanguageCzech(ByVal MySender As Object, ByVal e As EventArgs)

        Me.Languages = Constants.LanguageEnum.Czech

        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    Friend Sub OnLanguageSlovenian(ByVal MySender As Object, ByVal e As EventArgs)

        Me.Languages = Constants.LanguageEnum.Slovenian

        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    Friend Sub OnLanguageMacedonian(ByVal MySender As Object, ByVal e As EventArgs)

        Me.Languages = Constants.LanguageEnum.Macedonian

        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    ''' <summary>
    ''' The setter maps Serbian to the Latin-script culture, so this menu choice affects formatting
    ''' as well as text.
    ''' </summary>
    Friend Sub OnLanguageSerbian(ByVal MySender As Object, ByVal e As EventArgs)

        Me.Languages = Constants.LanguageEnum.Serbian

        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    ''' <summary>
    ''' Brazil and Portugal are separate enum values with separate handlers, giving pt-BR and pt-PT
    ''' cultures respectively.
    ''' </summary>
    Friend Sub OnLanguagePortuguese_Brazil(ByVal MySender As Object, ByVal e As EventArgs)
        Me.Languages = Constants.LanguageEnum.Portuguese_Brazil

        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    ''' <summary>
    ''' Assigns the plain Portuguese value, not a Portugal-specific one; the setter maps that value
    ''' to pt-PT.
    ''' </summary>
    Friend Sub OnLanguagePortuguese_Portugal(ByVal MySender As Object, ByVal e As EventArgs)

        Me.Languages = Constants.LanguageEnum.Portuguese

        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    ''' <summary>
    ''' The Belgium and Netherlands handlers map to nl-BE and nl-NL, so number and date formats
    ''' follow the chosen region even though the language is the same.
    ''' </summary>
    Friend Sub OnLanguageDutch_Belgium(ByVal MySender As Object, ByVal e As EventArgs)

        Me.Languages = Constants.LanguageEnum.Dutch_Belgium

        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    Friend Sub OnLanguageDutch_Netherlands(ByVal MySender As Object, ByVal e As EventArgs)

        Me.Languages = Constants.LanguageEnum.Dutch_Netherlands
        Me.menuHelp_LanguageButtonGroup.SelectedItem = CInt(Me.Languages)

    End Sub

    ''' <summary>
    ''' Declared WithEvents so that methods with Handles clauses on these fields can respond to
    ''' their events. No instance is created here, so each field stays Nothing until one is
    ''' assigned.
    ''' </summary>
    Private WithEvents MenuCopy As ToolStripMenuItem
    Private WithEvents MenuPaste As ToolStripMenuItem
    Private WithEvents MenuPivotGraph As ToolStripMenuItem
    Private WithEvents MenuPivotGraph3D As ToolStripMenuItem
    Private WithEvents MenuEdit As ToolStripMenuItem

End Class
