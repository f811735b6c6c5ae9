Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Ribbon
Imports C1.C1Excel
Imports PowerPanels.Repositories


Partial Public Class PowerWindow
    Inherits C1RibbonForm

#Region "Ribbon Tab Report"

#End Region

End Class
