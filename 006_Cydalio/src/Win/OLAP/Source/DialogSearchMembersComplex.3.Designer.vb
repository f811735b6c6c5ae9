Namespace Win.OLAP.Source
Partial Class DialogSearchMembersComplex
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    Friend WithEvents lblSearchatLevel As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cboLevels As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents chkSimpleIncludeMP As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents RibbonSeparator3 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents InputGroupHeader1 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents rbSelectAll As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents rbFirstX As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents rbLastX As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents rbCustom As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents lblSearchFor2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSearchString2 As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents CboConnector3 As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents CboConnector2 As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblSearchFor3 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSearchString3 As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents CboMPConnector2 As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblCondition As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cboCondition As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblConnector2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents chkMore As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents lblCondition2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cboCondition2 As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents chkMore2 As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents lblConnector3 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents Condition3 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cboCondition3 As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputLabel14 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cboMPCondition As C1.Win.C1InputPanel.InputComboBox
End Class
End Namespace
