Namespace Win.OLAP.Source
Partial Class DialogSearchMembersComplex
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Friend WithEvents GroupMembers2 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents GroupMembers3 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents chkMPMore As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents GroupMemberProperty2 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblMPConnector2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents lblMPCondition2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cboMPCondition2 As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblProperty2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cboMPProperty2 As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblMPSearchFor2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtMPSearchString2 As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents chkMPMore2 As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents GroupMemberProperty3 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblMPConnector3 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents CboMPConnector3 As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblMPCondition3 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cboMPCondition3 As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblProperty3 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cboMPProperty3 As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblMPSearchFor3 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtMPSearchString3 As C1.Win.C1InputPanel.InputTextBox

End Class
End Namespace
