Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Analytics
Imports Cydalio.Win.SQL
Imports Cydalio.Common
Imports Cydalio.DBServer
Imports Cydalio.BIAnalysis
Partial Class PowerSegmentation
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Segmentation.ISegmentationControlEvents, Common.ISuperToolTip, IDesignOlapReport, IStatusBar, Common.ILocalization, Common.ILicense, Common.IImageList, Common.IColorSchema

    Friend WithEvents TabCubeObjects As Cydalio.Win.Controls.CPTabControl
    Friend WithEvents PageDimensions As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageMeasures As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageSets As Cydalio.Win.Controls.CPTabPage
End Class
