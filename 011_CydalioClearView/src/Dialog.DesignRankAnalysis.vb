#Region "Imports"
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls
Imports PowerPanels.Repositories.Cube
Imports System.Windows.Forms
#End Region

Partial Public Class DialogDesignRankAnalysis
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Properies"

#End Region

#Region "Friend Variables"

#End Region

End Class
