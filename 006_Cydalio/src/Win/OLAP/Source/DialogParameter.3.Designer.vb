Namespace Win.OLAP.Source
Partial Class DialogParameter
    Inherits C1.Win.C1Ribbon.C1RibbonForm

End Class
End Namespace
