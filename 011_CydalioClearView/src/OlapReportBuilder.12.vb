Imports C1.Win.C1Command
Imports System.Data.SqlTypes
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports C1.Win.C1Report
Imports Cydalio.ReportingServices
Imports System.Windows.Forms
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1Input
Imports Cydalio.Win.Controls
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Connection
Imports System.Drawing.Printing
Imports Cydalio.Win.Controls.CSharp


Partial Public Class OlapReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm

End Class
