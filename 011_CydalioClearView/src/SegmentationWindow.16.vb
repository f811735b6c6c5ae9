Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Imports C1.Win.C1Ribbon

Imports PowerPanels.Repositories

Partial Public Class SegmentationWindow
    Inherits C1RibbonForm

#Region "Private Members"

#End Region

End Class
