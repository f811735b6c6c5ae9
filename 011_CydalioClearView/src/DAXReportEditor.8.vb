Imports System.ComponentModel
Imports Cydalio.ClearView, Cydalio.ClearView.Repositories
Imports Cydalio.Common, Cydalio.Common.Constants
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Access
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Olap.Common
Imports Cydalio.Connectors.SQL
Imports Cydalio.Repositories
Imports Cydalio.Repositories.DataMart
Imports Cydalio.Win.Common
Imports Cydalio.Win.Controls, Cydalio.Win.Controls.CSharp, Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP, Cydalio.Win.OLAP.Source, Cydalio.Win.Connection
Imports Cydalio.Win.OLAP.Source.Extensions
Imports C1.C1Excel
Imports C1.C1Report
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart, C1.Win.C1Chart.Licensed
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip, C1ToolTip
Imports ICSharpCode.TextEditor

Partial Public Class DAXReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Windows Form Designer generated code "

#End Region

End Class
