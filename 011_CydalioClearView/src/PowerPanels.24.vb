Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels

    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Axis X And Axis Y Panel"

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these ribbon controls.
    ''' </summary>
    Private WithEvents RTBAxisTitleXNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisTitleXBelowAxis As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisTitleXMore As C1.Win.C1Ribbon.RibbonButton

    Private WithEvents RTBAxisTitleYNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisTitleYRotated As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisTitleYVertical As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisTitleYHorizontal As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisTitleYMore As C1.Win.C1Ribbon.RibbonButton

    Private WithEvents RMAxisX As C1.Win.C1Ribbon.RibbonMenu
    Private WithEvents RTGAxisX As C1.Win.C1Ribbon.RibbonToggleGroup
    Private WithEvents RTBAxisXNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisXLeftRight As C1.Win.C1Ribbon.RibbonToggleButton
#End Region
End Class
