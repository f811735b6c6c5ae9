Imports C1.Win.C1Ribbon
Imports Cydalio.Connectors.Olap
Imports System.Linq
Imports Cydalio.Common

Namespace Win.OLAP.Source
    Partial Public Class DialogSelectFilterMembers
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements Cydalio.Common.IColorSchema

#Region " Helper Methods"

#End Region

    End Class
End Namespace
