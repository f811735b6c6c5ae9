' DialogOptions: members its own code uses and no file of the first commit holds.
' The dialog's InitializeComponent (DIALOGOPTIONS.Designer.vb) lays out the style, tab, tooltip,
' tabs, Excel and language options; these members fill them from the main window and apply them to it.

Imports C1.Win.C1InputPanel
Imports Cydalio.Common.Constants

Partial Public Class DialogOptions

    ' Field its InitializeComponent creates and no file declares.
    Friend WithEvents C1SuperTooltip As C1.Win.C1SuperTooltip.C1SuperTooltip

    Private mvarStyleOptions As Dictionary(Of InputOption, ColorSchemaEnum)
    Private mvarLanguageOptions As Dictionary(Of InputOption, LanguageEnum)

    ' The colour schema and language each option of the designer stands for.
    Private Sub PrepareOptions()
        mvarStyleOptions = New Dictionary(Of InputOption, ColorSchemaEnum) From {
            {OptionStyleBlue2007, ColorSchemaEnum.Office2007Blue}, {OptionStyleSiver2007, ColorSchemaEnum.Office2007Silver},
            {OptionStyleBlack2007, ColorSchemaEnum.Office2007Black}, {OptionStyleBlue2010, ColorSchemaEnum.Office2010Blue},
            {OptionStyleSilver2010, ColorSchemaEnum.Office2010Silver}, {OptionStyleBlack2010, ColorSchemaEnum.Office2010Black}}
        mvarLanguageOptions = New Dictionary(Of InputOption, LanguageEnum) From {
            {IOLanguageEnglish, LanguageEnum.English}, {IOLanguageCroatian, LanguageEnum.Croatian}, {IOLanguageCzech, LanguageEnum.Czech},
            {IOLanguageDanish, LanguageEnum.Denmark}, {IOLanguageDutch_Belgium, LanguageEnum.Dutch_Belgium},
            {IOLanguageDutch_Netherlands, LanguageEnum.Dutch_Netherlands}, {IOLanguageFrench, LanguageEnum.French},
            {IOLanguageGerman, LanguageEnum.German}, {IOLanguageItalian, LanguageEnum.Italian}, {IOLanguageArabic, LanguageEnum.Arabic},
            {IOLanguageMacedonian, LanguageEnum.Macedonian}, {IOLanguagePolish, LanguageEnum.Polish},
            {IOLanguagePortuguese_Brazil, LanguageEnum.Portuguese_Brazil}, {IOLanguagePortuguese_Portugal, LanguageEnum.Portuguese_Portugal},
            {IOLanguageRomanian, LanguageEnum.Romanian}, {IOLanguageRussian, LanguageEnum.Russian}, {IOLanguageSerbian, LanguageEnum.Serbian},
            {IOLanguageSlovenian, LanguageEnum.Slovenian}, {IOLanguageSwedish, LanguageEnum.Swedish}, {IOLanguageFinnish, LanguageEnum.Finnish},
            {IOLanguageGreek, LanguageEnum.Greek}, {IOLanguageHungarian, LanguageEnum.Hungarian}, {IOLanguageIndonesian, LanguageEnum.Indonesian},
            {IOLanguageMalayBrunei, LanguageEnum.Malay_Brunei}, {IOLanguageMalayMalaysia, LanguageEnum.Malay_Malaysia},
            {IOLanguageNorwegianBokmal, LanguageEnum.Norwegian_Bokmal}, {IOLanguageNorwegianNynorsk, LanguageEnum.Norwegian_Nynorsk},
            {IOLanguageSlovak, LanguageEnum.Slovak}, {IOLanguageUkranian, LanguageEnum.Ukrainian}, {IOLanguageIcelandic, LanguageEnum.Icelandic},
            {IOLanguageTurkish, LanguageEnum.Turkish}}
    End Sub

    ' Shows the main window's current settings (called by New).
    Private Sub PopulateDialog()
        PrepareOptions()
        For Each MyOption In mvarStyleOptions
            If MyOption.Value = mvarCaller.ColorSchema Then cboStyles.SelectedItem = MyOption.Key
        Next
        RBTabsAlignTop.Checked = (mvarCaller.MainTabAlignment = TabAlignment.Top)
        RBTabsAlignBottom.Checked = (mvarCaller.MainTabAlignment = TabAlignment.Bottom)
        RBTabsAlignLeft.Checked = (mvarCaller.MainTabAlignment = TabAlignment.Left)
        RBTabsAlignRight.Checked = (mvarCaller.MainTabAlignment = TabAlignment.Right)
        chkShowToolTips.Checked = mvarCaller.ShowToolTips
        ChkShowTabs.Checked = mvarCaller.ShowTabs
        chkSaveAsExcel.Checked = mvarCaller.SaveAsExcel
        For Each MyOption In mvarLanguageOptions
            If MyOption.Value = mvarCaller.Languages Then cboLanguages.SelectedItem = MyOption.Key
        Next
    End Sub

    ' Applies the chosen settings to the main window, marks the dialog as accepted and closes it.
    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        If cboStyles.SelectedItem IsNot Nothing AndAlso mvarStyleOptions.ContainsKey(CType(cboStyles.SelectedItem, InputOption)) Then
            mvarCaller.ColorSchema = mvarStyleOptions(CType(cboStyles.SelectedItem, InputOption))
        End If
        Select Case True
            Case RBTabsAlignTop.Checked : mvarCaller.MainTabAlignment = TabAlignment.Top
            Case RBTabsAlignBottom.Checked : mvarCaller.MainTabAlignment = TabAlignment.Bottom
            Case RBTabsAlignLeft.Checked : mvarCaller.MainTabAlignment = TabAlignment.Left
            Case RBTabsAlignRight.Checked : mvarCaller.MainTabAlignment = TabAlignment.Right
        End Select
        mvarCaller.ShowToolTips = chkShowToolTips.Checked
        mvarCaller.ShowTabs = ChkShowTabs.Checked
        mvarCaller.SaveAsExcel = chkSaveAsExcel.Checked
        If cboLanguages.SelectedItem IsNot Nothing AndAlso mvarLanguageOptions.ContainsKey(CType(cboLanguages.SelectedItem, InputOption)) Then
            mvarCaller.Languages = mvarLanguageOptions(CType(cboLanguages.SelectedItem, InputOption))
        End If
        mvarDialogOk = True
        Me.Close()
    End Sub

    ' Tells the user why the dialog could not be set up (called by New).
    Private Sub DisplayErrorMessage(ByVal MyException As Exception)
        MessageBox.Show(MyException.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

End Class
