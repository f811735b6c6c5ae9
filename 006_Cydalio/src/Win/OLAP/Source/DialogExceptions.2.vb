Imports C1.Win.C1Input

Imports Cydalio.OlapServer
Imports Cydalio.Common
Imports Cydalio.Common.Utils
Imports Cydalio.Solutions.RepeaterControlNameSpace
Imports Cydalio.Win.Controls.RepeaterControlNameSpace
Imports Cydalio.Win.Controls

Namespace Win.OLAP.Source
    Partial Public Class DialogExceptions
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements IColorSchema
    End Class

End Namespace
