' Holds, for this part of the ribbon form, one event-raising DimOlapReport reference.
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerSegmentation
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Variables and Objects"
    ''' <summary>
    ''' WithEvents lets Handles clauses receive this report's events, following each reassignment.
    ''' </summary>
    Private WithEvents mvarDimensionsSource As DimOlapReport

#End Region

End Class
