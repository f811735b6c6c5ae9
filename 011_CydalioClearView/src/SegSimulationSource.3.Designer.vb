Partial Class SegSimulationSource
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents NUDSumI As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents lblContributionJ As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDSumJ As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents GBMembers As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblMembersA As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDMembersA As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputSeparator4 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents LabelSum2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtTotalSum As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents InputOption1 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption2 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption3 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption4 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption5 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption6 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption7 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption8 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents lblMembersB As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDMembersB As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents lblMembersC As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDMembersC As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents lblMembersD As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDMembersD As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents lblMembersE As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDMembersE As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents lblMembersF As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDMembersF As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents lblMembersG As C1.Win.C1InputPanel.InputLabel
End Class
