Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Data
Imports Cydalio.BIAnalysis.Common

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1Chart
Imports PowerPanels.Repositories

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Win.OLAP.ISQLTableEvents

#Disable Warning IDE1006 ' Naming Styles

#Disable Warning IDE1006 ' Naming Styles

#Disable Warning IDE1006 ' Naming Styles

End Class
