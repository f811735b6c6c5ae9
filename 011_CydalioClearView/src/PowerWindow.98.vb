Imports Cydalio.Common.Utilities
Imports Cydalio.Common
Imports Cydalio.Win.Utility
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.DBServer
Imports Cydalio.Olap.Data

Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Input
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip
Imports C1.C1Excel

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, _
               ISQLTableEvents, _
               ISegmentationControlEvents, _
               IStatusBar, _
               IRankTrendTableEvents, _
               IDistributionAnalysisEvents, _
               IDAXTableEvents, _
               IPivotGraph3DEvents, _
               IPivotGraphEvents, _
               ISmartPanel, _
               IExplorers, _
               ILicense, _
               IExecuteDocuments, _
               ICurrentObjects, _
               IImageList, _
               ISuperToolTip, _
               ILocalization, _
               IColorSchema

#Region "Variable declaration"

    'Sparklines controls for the ribbon

    'Generic variables

#End Region

#Region "Sparklines Specific Routines"





#End Region



End Class
