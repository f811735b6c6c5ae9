' Left out (README): an older segmentation designer (PowerSegmentation is the built one): nothing that builds creates it.
#Region "Namespace Imports"
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.Constants

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions

Imports Cydalio.Win
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Controls
Imports Cydalio.Win.OLAP.Documents
Imports Cydalio.Win.OLAP.DragnDrop
Imports Cydalio.Win.OLAP.Forms
Imports Cydalio.Win.OLAP.Panels
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL

Imports PowerPanels.Repositories

#End Region
Partial Public Class SegmentationAnalysisReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, ISegmentationControlEvents, Cydalio.Common.ISuperToolTip, Cydalio.Common.ILocalization, Cydalio.Common.IColorSchema, Cydalio.Common.IImageList, IDesignOlapReport

End Class
