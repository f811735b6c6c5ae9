Partial Class FormChangeDataSource
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RLFoundObjects As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MainInputPanel As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents GroupFind As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblFindServer As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TextBoxFindServer As HostTextBox
    Friend WithEvents lblFindDatabase As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TextBoxFindDatabase As HostTextBox
    Friend WithEvents lblFindCube As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TextBoxFindCube As HostTextBox
    Friend WithEvents ButtonFindConnection As C1.Win.C1InputPanel.InputButton
    Friend WithEvents GroupScan As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents HsTreeView As HostTreeView
    Friend WithEvents ButtonScan As C1.Win.C1InputPanel.InputButton
    Friend WithEvents HostTreeView1 As HostTreeView
    Friend WithEvents GroupReplace As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblReplaceServer As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TextBoxReplaceServer As HostTextBox
    Friend WithEvents lblReplaceDatabase As C1.Win.C1InputPanel.InputLabel
End Class
