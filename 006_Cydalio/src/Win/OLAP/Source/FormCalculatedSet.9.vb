Namespace Win.OLAP.Source
Partial Public Class FormCalculatedSet
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ISuperToolTip

#Region " Source Objects "
#End Region
End Class
End Namespace
