Imports Cydalio.Win.OLAP
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Namespace Win.OLAP.Source


 Partial Public Class DialogDesignHierarchy
    Inherits C1RibbonForm
    Implements IColorSchema
    Implements ISuperToolTip

End Class
End Namespace
