Imports Cydalio.Common
Imports Cydalio.ReportingServices
Imports Cydalio.ReportingServices.WebReference
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Connection.Windows
Imports Cydalio.Win.Connection.Windows.Forms
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports PowerPanels.Repositories
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel

Partial Public Class DockMultiReport
    Inherits Cydalio.Win.OLAP.Source.CVMultiReport


    Public Overrides Sub ExportToReportingServices(Optional ByVal MySelectedPanel As Boolean = False)
    End Sub
End Class
