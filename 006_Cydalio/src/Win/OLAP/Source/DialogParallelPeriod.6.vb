#Region "Imports"

Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

#End Region

Namespace Win.OLAP.Source
Partial Public Class DialogParallelPeriod
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

End Class
End Namespace
