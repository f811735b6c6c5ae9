Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1Ribbon
Imports Cydalio.Solutions
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Report
Imports RSemantic = Cydalio.Connectors.Olap
Imports Cydalio.Repositories
Imports C1.Win.C1FlexGrid

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, Cydalio.ClearView.IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents

End Class
