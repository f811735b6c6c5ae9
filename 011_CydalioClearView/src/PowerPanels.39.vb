Option Strict Off
Option Explicit On

Imports C1.Win
Imports C1.C1Excel
Imports Cydalio.Common
Imports Cydalio.DBServer
Imports Cydalio.Solutions
Imports Cydalio.OlapServer
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors


Imports System.Drawing.Color


Imports Microsoft.VisualBasic.ControlChars
Imports Cydalio.Win.SQL

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents




End Class
