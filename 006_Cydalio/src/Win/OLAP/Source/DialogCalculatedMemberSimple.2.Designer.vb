Namespace Win.OLAP.Source
Partial Class DialogCalculatedMemberSimple
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents C1InputPanel1 As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents InputGroupHeader1 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents TextBoxM1 As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents ButtonSelectM1 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputGroupHeader2 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents CboOperator As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputGroupHeader3 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents TextBoxM2 As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents ButtonSelectM2 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents HeaderMiscelleaneous As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cboFormatString As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents ButtonSelectFormat As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputLabel1 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDSolveOrder As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents HeaderName As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents TextBoxName As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents InputOption1 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption2 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption3 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption4 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption5 As C1.Win.C1InputPanel.InputOption
End Class
End Namespace
