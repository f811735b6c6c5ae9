Imports System.Windows.Forms

Imports System.Net.Mail

Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Report
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Input

Imports C1.C1Excel.ExcelDataType


Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements Cydalio.ClearView.IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents


End Class
