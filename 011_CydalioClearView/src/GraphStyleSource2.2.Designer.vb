Partial Class GraphStyleSource2
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents MainInputPanel As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents DialogSelectColor As System.Windows.Forms.ColorDialog
    Friend WithEvents DialogSelectFont As System.Windows.Forms.FontDialog
    Friend WithEvents InputGroupHeader1 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputGroupHeader2 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel1 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TBBackColor1 As Cydalio.ClearView.HostTextBox
    Friend WithEvents ButtonBackcolor1 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputLabel2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TBBackColor2 As Cydalio.ClearView.HostTextBox
    Friend WithEvents ButtonBackColor2 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputLabel3 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TBForecolor As Cydalio.ClearView.HostTextBox
    Friend WithEvents ButtonForeColor As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputGroupHeader3 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel4 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TBFont As Cydalio.ClearView.HostTextBox
    Friend WithEvents ButtonFont As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputGroupHeader4 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel5 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TBBorderColor As Cydalio.ClearView.HostTextBox
    Friend WithEvents ButtonBorderColor As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputLabel6 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDBorderWidth As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputLabel7 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents CboBorderStyle As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputGroupHeader5 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputLabel8 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents CboGradient As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputLabel11 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents CboHatch As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputLabel9 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents CboHorizontal As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents InputLabel10 As C1.Win.C1InputPanel.InputLabel
End Class
