' Declares part of a ribbon form that implements event interfaces for distribution, rank-trend,
' segmentation, pivot, DAX and SQL table controls, and holds the ribbon controls for X- and Y-axis
' direction and label-placement choices.
Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents
    ''' <summary>
    ''' WithEvents lets methods with Handles clauses bind to these controls, and reassigning a field
    ''' rebinds those handlers to the new instance.
    ''' </summary>
    Private WithEvents RTBAxisXRightLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RLAxisXLabels As C1.Win.C1Ribbon.RibbonLabel
    ''' <summary>
    ''' Groups the X-axis label options: none, top or bottom.
    ''' </summary>
    Private WithEvents RTGAxisXLabels As C1.Win.C1Ribbon.RibbonToggleGroup
    Private WithEvents RTBAxisXNoLabels As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisXLabelsTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisXLabelsBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisXMoreOptions As C1.Win.C1Ribbon.RibbonButton
    Private WithEvents RMAxisY As C1.Win.C1Ribbon.RibbonMenu
    ''' <summary>
    ''' Groups the Y-axis direction options: none, top-to-bottom or bottom-to-top.
    ''' </summary>
    Private WithEvents RTGAxisY As C1.Win.C1Ribbon.RibbonToggleGroup
    Private WithEvents RTBAxisYNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisYTopBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisYBottomTop As C1.Win.C1Ribbon.RibbonToggleButton
    ''' <summary>
    ''' Groups the Y-axis label options: none, left or right.
    ''' </summary>
    Private WithEvents RTGAxisYLabels As C1.Win.C1Ribbon.RibbonToggleGroup
    Private WithEvents RTBAxisYNoLabels As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisYLabelsLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisYLabelsRight As C1.Win.C1Ribbon.RibbonToggleButton
End Class
