Partial Class DialogCubeConnection
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Public WithEvents ImageList16 As System.Windows.Forms.ImageList
    Friend WithEvents MainInputPanel As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents GHDatasourceType As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents RBServer As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBCubeFile As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents RBHttp As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents GHServer As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents CboServers As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents GHDatabase As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents cboDatabases As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents GHCube As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents cboCubes As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents GHAuthentication As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents ChkIntegratedSecurity As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents lblUserName As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TextBoxUsername As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents lblPassword As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TextBoxPassword As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents GHName As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents txtDSName As C1.Win.C1InputPanel.InputTextBox

End Class
