Partial Class GraphStyleSource2
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents CboVertical As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputLabel12 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents CboRotation As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputGroupHeader6 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents CboSchema As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents lblSchema1 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSchema1 As HostTextBox
    Friend WithEvents btnSchema1 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents lblSchema2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSchema2 As HostTextBox
    Friend WithEvents btnSchema2 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents lblSchema3 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSchema3 As HostTextBox
    Friend WithEvents btnSchema3 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents lblSchema4 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSchema4 As HostTextBox
    Friend WithEvents btnSchema4 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents lblSchema5 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSchema5 As HostTextBox
    Friend WithEvents btnSchema5 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents lblSchema6 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSchema6 As HostTextBox
    Friend WithEvents btnSchema6 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents lblSchema7 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSchema7 As HostTextBox
    Friend WithEvents btnSchema7 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents lblSchema8 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSchema8 As HostTextBox
    Friend WithEvents btnSchema8 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents lblSchema9 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSchema9 As HostTextBox
    Friend WithEvents btnSchema9 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents lblSchema10 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents txtSchema10 As HostTextBox
    Friend WithEvents btnSchema10 As C1.Win.C1InputPanel.InputButton

End Class
