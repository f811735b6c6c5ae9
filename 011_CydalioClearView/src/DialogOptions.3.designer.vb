Partial Public Class DialogOptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents InputSeparator2 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents ChkShowTabs As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents IOLanguageDutch_Netherlands As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguagePortuguese_Brazil As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguagePortuguese_Portugal As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageSerbian As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageFinnish As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageGreek As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageHungarian As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageIndonesian As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageMalayBrunei As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageMalayMalaysia As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageNorwegianBokmal As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageNorwegianNynorsk As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageSlovak As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageUkranian As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageIcelandic As C1.Win.C1InputPanel.InputOption
    Friend WithEvents IOLanguageTurkish As C1.Win.C1InputPanel.InputOption
    Friend WithEvents GHExcel As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents chkSaveAsExcel As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents lblExcel As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents IOLanguageArabic As C1.Win.C1InputPanel.InputOption
End Class
