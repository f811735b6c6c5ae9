Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports Cydalio.Win.Controls
Imports System.ComponentModel
Imports PowerPanels.Repositories
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Ribbon
Imports Cydalio.OlapServer
Imports Lormetro.Client.Olap
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels
  Inherits C1.Win.C1Ribbon.C1RibbonForm
  Implements Cydalio.Win.OLAP.IPivotTableEvents
  Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
  Implements Cydalio.Win.OLAP.IDAXTableEvents
  Implements Cydalio.Win.OLAP.IRankTrendTableEvents
  Implements IPowerPanel
  Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
  Implements Cydalio.Win.OLAP.ISQLTableEvents
#Region " Windows Form Designer generated code "

#End Region

#Region "Pivot Table Style"


#End Region
#Region "Border Styles"

#End Region
End Class
