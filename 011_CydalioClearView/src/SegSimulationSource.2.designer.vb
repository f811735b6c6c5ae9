Partial Class SegSimulationSource
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents C1InputPanel1 As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents GBSegmentation As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents RBSegDefault As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBSegMembers As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBSegContribution As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents GBSimulationType As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents cboSimulation As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents GBContribution As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblContributionA As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDSumA As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents lblContributionB As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDSumB As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents lblContributionC As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDSumC As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents lblContributionD As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDSumD As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents lblContributionE As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDSumE As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents lblContributionF As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDSumF As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents lblContributionG As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDSumG As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents lblContributionH As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDSumH As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents lblContributionI As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputLabel12 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputLabel22 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputGroupHeader5 As C1.Win.C1InputPanel.InputGroupHeader
End Class
