Imports System.Windows.Forms
Imports Cydalio.Win.Controls
Partial Class PowerMDXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
#Region "Windows Form Designer generated code "
	Friend WithEvents RBUndo As C1.Win.C1Ribbon.RibbonButton
	Friend WithEvents RBRedo As C1.Win.C1Ribbon.RibbonButton
	Friend WithEvents RibbonSeparator9 As C1.Win.C1Ribbon.RibbonSeparator
	Friend WithEvents RGShow As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents chkEolMarkers As C1.Win.C1Ribbon.RibbonCheckBox
    Friend WithEvents chkLineNumbers As C1.Win.C1Ribbon.RibbonCheckBox
    Friend WithEvents chkMatchingBracket As C1.Win.C1Ribbon.RibbonCheckBox
    Friend WithEvents RibbonSeparator10 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents chkIconbar As C1.Win.C1Ribbon.RibbonCheckBox
    Friend WithEvents RibbonSeparator11 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents chkMatchWord As C1.Win.C1Ribbon.RibbonCheckBox
    Friend WithEvents chkMatchCase As C1.Win.C1Ribbon.RibbonCheckBox
    Friend WithEvents RGClipboard As C1.Win.C1Ribbon.RibbonGroup
	Friend WithEvents RBPaste As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBCut As C1.Win.C1Ribbon.RibbonButton
	Friend WithEvents RBCopy As C1.Win.C1Ribbon.RibbonButton
	Friend WithEvents RNMGoto As C1.Win.C1Ribbon.RibbonNumericBox
    Friend WithEvents PageTemplates As C1.Win.C1Command.C1DockingTabPage
#End Region
    Private WithEvents mvarDimensionsSource As DimOlapReport
End Class
