Imports PowerPanels.Repositories
Imports Cydalio.Win.OLAP
Imports Lormetro.Client.Net2
Imports Cydalio.Win.Connection
Imports C1.Win.C1Input
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.Controls
Imports C1.Win.C1Report
Imports C1.Win.C1Chart3D

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
#Region " Designer "

#End Region

End Class
