Namespace Win.OLAP.Source
Partial Public Class DialogDesignHierarchy
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ISuperToolTip

End Class

End Namespace
