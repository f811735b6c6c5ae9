Imports Cydalio.Connectors.Olap
Imports C1.Win.C1InputPanel

Namespace Win.OLAP.Source
    Partial Public Class DialogSearchMembersComplex
        Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "  Members "

#End Region


#Region "  UpdateButtonStatus  "

#End Region

    End Class
End Namespace
