Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source

Partial Public Class DialogSearchMembersComplex
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

#Region " Properties "

#End Region

End Class

End Namespace
