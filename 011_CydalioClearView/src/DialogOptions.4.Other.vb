' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from DialogOptions.4.vb.

Imports System.Drawing.Printing
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.Win32
Imports Cydalio.Common.Constants
Imports C1.Win.C1Command
Imports PowerPanels.Entities
Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Classes
Imports Cydalio.Common.CI
Imports Cydalio.Common

Partial Public Class DialogOptions

    ''' <summary>
    ''' Copies m_UserOptions into the controls and writes nothing back. m_UserOptions must be set
    ''' before this runs.
    ''' </summary>
    Private Sub InitialiseControls()
        ' None of the Select blocks has a Case Else. A stored value with no matching case leaves
        ' the control showing whatever it held before, and no error is raised.
        Select Case m_UserOptions.ColorSchema
            ' Each of the six ColorSchemaEnum values selects its own cboStyles option, so
            ' Blue2010, for example, ends as OptionStyleBlue2010 being the selected style.
            Case ColorSchemaEnum.Blue2007
                cboStyles.SelectedOption = OptionStyleBlue2007
            Case ColorSchemaEnum.Silver2007
                cboStyles.SelectedOption = OptionStyleSiver2007
            Case ColorSchemaEnum.Black2007
                cboStyles.SelectedOption = OptionStyleBlack2007
            Case ColorSchemaEnum.Blue2010
                cboStyles.SelectedOption = OptionStyleBlue2010
            Case ColorSchemaEnum.Silver2010
                cboStyles.SelectedOption = OptionStyleSilver2010
            Case ColorSchemaEnum.Black2010
                cboStyles.SelectedOption = OptionStyleBlack2010
        End Select

        ' Both flags are copied as they are, so a stored True checks the box and a stored False
        ' clears it.
        chkShowToolTips.Checked = m_UserOptions.ShowToolTips
        chkShowStartPage.Checked = m_UserOptions.ShowStartPage

        ' Only the radio button of the stored alignment is set to Checked; nothing here sets the
        ' other three to False.
        Select Case m_UserOptions.TabAlignment
            Case TabAlignment.Top
                RBTabsAlignTop.Checked = True
            Case TabAlignment.Bottom
                RBTabsAlignBottom.Checked = True
            Case TabAlignment.Left
                RBTabsAlignLeft.Checked = True
            Case TabAlignment.Right
                RBTabsAlignRight.Checked = True
        End Select

        ' ShowTabs is copied apart from TabAlignment, so an alignment button stays selected even
        ' when tabs are hidden.
        ChkShowTabs.Checked = m_UserOptions.ShowTabs

        ' A new LanguageEnum value needs its own case and IOLanguage option here. Without them,
        ' cboLanguages will not show the saved language.
        Select Case m_UserOptions.Language
            ' Each language value selects the IOLanguage option with the same suffix; for example,
            ' LanguageEnum.Dutch_Belgium selects IOLanguageDutch_Belgium, and LanguageEnum.German
            ' selects IOLanguageGerman.
            Case LanguageEnum.English
                cboLanguages.SelectedOption = IOLanguageEnglish
            Case LanguageEnum.Croatian
                cboLanguages.SelectedOption = IOLanguageCroatian
            Case LanguageEnum.Czech
                cboLanguages.SelectedOption = IOLanguageCzech
            Case LanguageEnum.Danish
                cboLanguages.SelectedOption = IOLanguageDanish
            Case LanguageEnum.Dutch_Belgium
                cboLanguages.SelectedOption = IOLanguageDutch_Belgium
            Case LanguageEnum.Dutch_Netherlands
                cboLanguages.SelectedOption = IOLanguageDutch_Netherlands
            Case LanguageEnum.Estonian
                cboLanguages.SelectedOption = IOLanguageEstonian
            Case LanguageEnum.Finnish
                cboLanguages.SelectedOption = IOLanguageFinnish
            Case LanguageEnum.French
                cboLanguages.SelectedOption = IOLanguageFrench
            Case LanguageEnum.German
                cboLanguages.SelectedOption = IOLanguageGerman
            Case LanguageEnum.Greek
                cboLanguages.SelectedOption = IOLanguageGreek
            Case LanguageEnum.Hungarian
                cboLanguages.SelectedOption = IOLanguageHungarian
            Case LanguageEnum.Italian
                cboLanguages.SelectedOption = IOLanguageItalian
            Case LanguageEnum.Latvian
                cboLanguages.SelectedOption = IOLanguageLatvian
            Case LanguageEnum.Lithuanian
                cboLanguages.SelectedOption = IOLanguageLithuanian
            Case LanguageEnum.Norwegian
                cboLanguages.SelectedOption = IOLanguageNorwegian
            Case LanguageEnum.Polish
                cboLanguages.SelectedOption = IOLanguagePolish
            Case LanguageEnum.Portuguese
                cboLanguages.SelectedOption = IOLanguagePortuguese
            Case LanguageEnum.Romanian
                cboLanguages.SelectedOption = IOLanguageRomanian
            Case LanguageEnum.Russian
                cboLanguages.SelectedOption = IOLanguageRussian
            Case LanguageEnum.Serbian
                cboLanguages.SelectedOption = IOLanguageSerbian
            Case LanguageEnum.Slovak
                cboLanguages.SelectedOption = IOLanguageSlovak
            Case LanguageEnum.Slovenian
                cboLanguages.SelectedOption = IOLanguageSlovenian
            Case LanguageEnum.Spanish
                cboLanguages.SelectedOption = IOLanguageSpanish
            Case LanguageEnum.Swedish
                cboLanguages.SelectedOption = IOLanguageSwedish
            Case LanguageEnum.Turkish
                cboLanguages.SelectedOption = IOLanguageTurkish
            Case LanguageEnum.Ukrainian
                cboLanguages.SelectedOption = IOLanguageUkrainian
            ' These four cases follow Ukrainian rather than sitting in alphabetical order; as long
            ' as the enum values are distinct, Select Case finds the same match whatever the order
            ' of the cases.
            Case LanguageEnum.Bulgarian
                cboLanguages.SelectedOption = IOLanguageBulgarian
            Case LanguageEnum.Albanian
                cboLanguages.SelectedOption = IOLanguageAlbanian
            Case LanguageEnum.Macedonian
                cboLanguages.SelectedOption = IOLanguageMacedonian
            Case LanguageEnum.Bosnian
                cboLanguages.SelectedOption = IOLanguageBosnian
        End Select

    End Sub

End Class
