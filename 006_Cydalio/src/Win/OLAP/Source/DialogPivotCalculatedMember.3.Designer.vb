Namespace Win.OLAP.Source
Partial Class DialogPivotCalculatedMember
    Inherits C1.Win.C1Ribbon.C1RibbonForm

End Class
End Namespace
