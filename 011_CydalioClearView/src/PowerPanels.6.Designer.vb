Partial Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

End Class
