Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Resources
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms

Imports C1.C1Excel
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports C1FlexGridPrinter
Imports Cydalio.BIAnalysis.Distribution
Imports Cydalio.BIAnalysis.RankTrend
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common.Constants
Imports Cydalio.Common.IO
Imports Cydalio.Common.Math.Statistics
Imports Cydalio.Common.Support
Imports Cydalio.Common.Text
Imports Cydalio.Common.Utils
Imports Cydalio.DBServer
Imports Cydalio.Olap.Connection
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Source
Imports Cydalio.Olap.Server
Imports Cydalio.Solutions
Imports Cydalio.SQL
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.SQL
Imports PowerPanels.Repositories

Partial Public Class PowerPanels
Inherits C1.Win.C1Ribbon.C1RibbonForm

   #Region " <Variables>"
   ' ---------------------------------------------------------------------------
   ' Explorers
   ' ---------------------------------------------------------------------------
   #End Region

   #Region " <Properties>"
   ' ---------------------------------------------------------------------------
   ' Sources
   ' ---------------------------------------------------------------------------
   #End Region

End Class
