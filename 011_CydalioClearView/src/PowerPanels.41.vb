' Adds to a ribbon form a toggle button field whose events can be handled.
Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "PowerPanels Events"


    ''' <summary>
    ''' WithEvents lets methods subscribe via Handles clauses.
    ''' </summary>
    Private WithEvents RTBVisualEffectsShapeEdge As C1.Win.C1Ribbon.RibbonToggleButton

#End Region

End Class
