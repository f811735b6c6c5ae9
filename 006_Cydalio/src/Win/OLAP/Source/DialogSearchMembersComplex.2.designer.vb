Namespace Win.OLAP.Source
Partial Class DialogSearchMembersComplex
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonSearch As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents CommandDockRight As C1.Win.C1Command.C1CommandDock
    Friend WithEvents TabSearchResults As C1.Win.C1Command.C1DockingTab
    Friend WithEvents TPSearch As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1InputPanel1 As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents GroupMembers As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblSearchFor As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSearchString As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents InputSeparator2 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents lblMaxMembers As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtMaxValue As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents ChkIncludeMemberProperty As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents GroupMemberProperty As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents SepratorMP1 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents lblProperty As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cboMPProperty As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblMPSearchFor As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtMPSearchString As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lvSelectedMembers As System.Windows.Forms.ListView
    Friend WithEvents CHPropertyName As System.Windows.Forms.ColumnHeader
End Class
End Namespace
