Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Common
Imports Cydalio.Win.Controls.Const
Imports Cydalio.Win.Data.Const

Namespace Win.OLAP.Source

    Partial Public Class DialogParallelPeriod
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements Cydalio.Common.IColorSchema

#Region " Constants "

#End Region

#Region " Class Member Variables "

#End Region

#Region " Initialisations "
#End Region

#Region " Validations "
#End Region

#Region " Filter expression "
#End Region

    End Class
End Namespace
