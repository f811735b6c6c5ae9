Imports Cydalio.Solutions

Namespace Win.OLAP.Source
Partial Public Class DialogParameter
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

End Class
End Namespace
