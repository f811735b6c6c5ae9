Partial Class DialogOptions
	Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents C1DockingTab1 As C1.Win.C1Command.C1DockingTab
    Friend WithEvents PageGeneral As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1InputPanel1 As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents GhUserInterfaceOptions As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel1 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cboStyles As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputGroupHeader2 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents OptionStyleBlue2007 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents OptionStyleSiver2007 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents OptionStyleBlack2007 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputGroupHeader3 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents OptionStyleBlue2010 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents OptionStyleSilver2010 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents OptionStyleBlack2010 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputSeparator1 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents chkShowToolTips As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents C1SuperTooltip1 As C1.Win.C1SuperTooltip.C1SuperTooltip
    Friend WithEvents GHTabPage As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents RBTabsAlignTop As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBTabsAlignBottom As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBTabsAlignLeft As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBTabsAlignRight As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents GHLanguage As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents cboLanguages As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents IOLanguageEnglish As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageCroatian As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageGerman As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageFrench As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageItalian As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageDanish As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageSwedish As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguagePolish As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageRomanian As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageRussian As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageCzech As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageMacedonian As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageSlovenian As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageDutch_Belgium As C1.Win.C1InputPanel.InputOption
End Class
