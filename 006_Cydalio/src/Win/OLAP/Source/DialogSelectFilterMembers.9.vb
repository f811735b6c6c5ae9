Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Ribbon

Namespace Win.OLAP.Source

    Partial Public Class DialogSelectFilterMembers
        Inherits C1RibbonForm

#Region "Member Variables"

#End Region

#Region "Public Methods"

#End Region

#Region "Private Methods"

#End Region

    End Class

End Namespace
