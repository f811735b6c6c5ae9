Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports System.Windows.Forms
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Chart
Imports Cydalio.OlapServer
Imports C1.Win.C1Report
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP
Imports PowerPanels.Repositories
Imports Cydalio.Win.Controls
Imports System.Drawing.Drawing2D
Imports C1.Win.C1InputPanel
Imports Cydalio.Olap.Data
Imports common = Cydalio.Common
Imports Cydalio.Win.Controls.Controllers
Imports Lormetro.Client
Imports Cydalio.Win.SQL
Imports Cydalio.DBServer
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels
    Inherits C1RibbonForm

#Region "Properties and Variables"

#Region "Properties"

#End Region

#End Region

#Region "Events"


#End Region


End Class
