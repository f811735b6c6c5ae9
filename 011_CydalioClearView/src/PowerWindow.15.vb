Option Explicit On

Imports System
Imports System.DirectoryServices
Imports System.Resources

Imports Microsoft.VisualBasic

Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.Common

Imports Cydalio.Common
Imports Cydalio.Common.Data
Imports Cydalio.Common.Resources
Imports Cydalio.Common.Fonts
Imports Cydalio.ClearView.Windows

Imports Cydalio.Solutions.PowerOLAP.Common
Imports Cydalio.Solutions.PowerOLAP.Common.Data.Dataset

Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Data

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Graph
Imports Cydalio.Win.OLAP.ResultSet
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP.Source.Data

Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1Report
Imports C1.Win.C1Chart

Imports C1.Win.C1Chart3D
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP.Dashboard
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.DBServer
Imports Cydalio.Common.Enums
Imports Cydalio.Win.OLAP.Query
Imports Cydalio.BIAnalysis.Benchmarking
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.BIAnalysis.ImpactAnalysis
Imports Cydalio.BIAnalysis.Targeting
Imports Cydalio.Win.Controls.CSharp
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis
Imports System.Windows.Forms


Partial Public Class PowerWindow

    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Windows Form Designer generated code "

#End Region

#Region " Reference Point Menus "


#End Region

End Class
