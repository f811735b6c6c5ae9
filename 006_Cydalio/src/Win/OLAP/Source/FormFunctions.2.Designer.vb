Imports C1.Win.C1InputPanel
Imports C1.Win.C1Ribbon
Namespace Win.OLAP.Source
Partial Public Class FormFunctions
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Public WithEvents ImageList16 As System.Windows.Forms.ImageList
    Friend WithEvents C1InputPanel1 As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents InputGroupHeader1 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents ComboBoxFunction As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents GBMeasure As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents TextBoxMeasure As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents ButtonSelectMeasure As C1.Win.C1InputPanel.InputButton
    Friend WithEvents GBConnector As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents cmbCondition As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents checkAscending As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents checkDescending As C1.Win.C1InputPanel.InputRadioButton
    Friend WithEvents checkHierarchy As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents GBValues As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents txtValue As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents txtValue2 As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents txtName As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents InputOptionTopCount As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOptionTopPercent As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOptionTopSum As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOptionBottomCount As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOptionBottomPercent As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOptionBottomSum As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOptionHead As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOptionTail As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOptionOrder As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOptionFilter As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputSeparator1 As C1.Win.C1InputPanel.InputSeparator
End Class
End Namespace
