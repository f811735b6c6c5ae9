Imports System.Windows

Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command

Imports Cydalio.Common
Imports Cydalio.Common.BIEnum
Imports Cydalio.Common.Analysis
Imports Cydalio.Common.Data
Imports Cydalio.Common.Collections
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Forms

Imports Cydalio.Chart.Forms

Imports Cydalio.BIAnalysis.Segmentation

Imports Cydalio.Olap.BI.Client
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors

Imports Cydalio.Win.Connection

Imports C1.Win.C1InputPanel

Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP


Imports Cydalio.Common.Wcf
Imports Cydalio.Olap.Client

Imports Cydalio.Common.Modularity
Imports Cydalio.Formula
Imports Cydalio.Solutions.Views
Imports Cydalio.Solutions

Imports Cydalio.Common.Configuration
Imports Cydalio.Common.Licensing
Imports C1.C1Excel

Imports Cydalio.ClearView.Repositories
Imports System.IO.Compression
Imports Cydalio.Server.Data
Imports Cydalio.Server.Data.Repositories
Imports Cydalio.Win.OLAP.Source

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
            ICurrentObjects, _
            IImageList, _
            ISuperToolTip, _
            ILocalization, _
            IExecuteDocuments, _
            ILicense, _
            IColorSchema
#Region "Segmentation "


#End Region

End Class
