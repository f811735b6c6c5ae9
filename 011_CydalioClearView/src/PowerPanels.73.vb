Option Strict Off
Imports C1.Win.C1InputPanel
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports System.Drawing
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.Controls.Editors
Imports System.Data.SqlClient

Imports C1.Win.C1Input

Imports Cydalio.Win.Controls.CEditorEvents
Imports Cydalio.Win.SQL
Imports C1.Win.C1Chart
Imports C1.Win.C1Report
Imports C1.Win.C1SuperTooltip.C1SuperTooltip
Imports Cydalio.Win.OLAP
Imports Cydalio.Connectors.Olap

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, ISQLTableEvents
#Region "Methods- Helpers - Filters"



#End Region

End Class
