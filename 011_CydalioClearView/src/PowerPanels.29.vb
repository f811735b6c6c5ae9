Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data
Imports C1.Win.C1Chart
Imports C1.Win.C1Input
Imports C1.Win.C1Ribbon

Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls.Editors

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, _
    Cydalio.Win.OLAP.IDistributionAnalysisEvents, _
    Cydalio.Win.OLAP.IDAXTableEvents, _
    Cydalio.Win.OLAP.IRankTrendTableEvents, _
  IPowerPanel, _
  Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, _
  Cydalio.Win.OLAP.ISQLTableEvents




End Class
