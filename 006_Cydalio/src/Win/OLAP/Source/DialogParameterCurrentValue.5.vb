Imports Cydalio.Connectors.Olap
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common

Namespace Win.OLAP.Source
    Partial Public Class DialogParameterCurrentValue
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements Cydalio.Common.IColorSchema

    End Class
End Namespace
