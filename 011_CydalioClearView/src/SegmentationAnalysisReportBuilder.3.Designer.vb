' Left out (README): an older segmentation designer (PowerSegmentation is the built one): nothing that builds creates it.
Imports Cydalio.Common
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports OlapAdmin = Cydalio.Win.OLAP
Imports Cydalio.Solutions

Partial Public Class SegmentationAnalysisReportBuilder
  Inherits C1.Win.C1Ribbon.C1RibbonForm
  Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, IStatusBar, IDesignOlapReport, Cydalio.Common.ISuperToolTip, Cydalio.Common.ILocalization, Cydalio.Common.IColorSchema, Cydalio.Common.IImageList

  Friend WithEvents MenuHelp As C1.Win.C1Ribbon.RibbonButton
  Friend WithEvents MenuSave As C1.Win.C1Ribbon.RibbonButton
  Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
  Friend WithEvents MenuExecute As C1.Win.C1Ribbon.RibbonButton
  Friend WithEvents RGMeasureGroup As C1.Win.C1Ribbon.RibbonGroup
  Friend WithEvents RCBMeasureGroup As C1.Win.C1Ribbon.RibbonComboBox
  Friend WithEvents MenuClearColumnFunctions As C1.Win.C1Ribbon.RibbonButton
  Friend WithEvents RGSettings As C1.Win.C1Ribbon.RibbonGroup
  Friend WithEvents SBPanelStatus As C1.Win.C1Ribbon.RibbonLabel
  Friend WithEvents SBSeperator1 As C1.Win.C1Ribbon.RibbonSeparator
  Friend WithEvents RibbonSeparator7 As C1.Win.C1Ribbon.RibbonSeparator
  Friend WithEvents SBProgressBar As C1.Win.C1Ribbon.RibbonProgressBar
  Friend WithEvents TabCubeObjects As Cydalio.Win.Controls.CPTabControl
  Friend WithEvents PageDimensions As Cydalio.Win.Controls.CPTabPage
  Friend WithEvents PageMeasures As Cydalio.Win.Controls.CPTabPage
  Friend WithEvents PageSets As Cydalio.Win.Controls.CPTabPage
  Friend WithEvents SPTable As Cydalio.Win.Controls.SmartPanel
  Friend WithEvents HeaderSegAnalysis As Cydalio.Win.Controls.CPHeader
End Class
