Imports Cydalio.Common
Imports Cydalio.Common.Constants

Imports C1.Win.C1InputPanel

Namespace Win.OLAP.Source
Partial Public Class FormFunctions
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Common.IColorSchema

End Class
End Namespace
