Partial Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Declarations"

#Region "Page Settings"

#End Region


#End Region


End Class
