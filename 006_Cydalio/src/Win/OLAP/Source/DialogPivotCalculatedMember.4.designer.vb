#Region " Using "

Imports Cydalio.Win.Controls

#End Region

Namespace Win.OLAP.Source
Partial Public Class DialogPivotCalculatedMember
    Inherits C1.Win.C1Ribbon.C1RibbonForm

End Class
End Namespace
