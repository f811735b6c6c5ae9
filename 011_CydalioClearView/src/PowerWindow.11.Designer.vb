Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Ribbon Bar"

    Private WithEvents RibbonBar1 As C1.Win.C1Ribbon.C1Ribbon

#Region "Contextual Sub Tabs"

#End Region

#Region "RibbonQat"

#End Region

#Region "Home Tab"

#Region "Hidden Stuff"

    Private WithEvents MenuHelp As C1.Win.C1Ribbon.RibbonApplicationMenu
#End Region

#Region "Groups Related to Tabs"

#End Region

    Private WithEvents RCBFontSize As C1.Win.C1Ribbon.RibbonComboBox
    Private WithEvents RTBTextEffectFlat As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBTextEffectInset As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBTextEffectRaised As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAlignVertical As C1.Win.C1Ribbon.RibbonToggleGroup
    Private WithEvents RTBAlignHorizontal As C1.Win.C1Ribbon.RibbonToggleGroup
    Private WithEvents RibbonToggleGroup1 As C1.Win.C1Ribbon.RibbonToggleGroup
    Private WithEvents RTBTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBMiddle As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RibbonToggleGroup2 As C1.Win.C1Ribbon.RibbonToggleGroup
    Private WithEvents RTBNear As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBCenter As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBFar As C1.Win.C1Ribbon.RibbonToggleButton

#End Region

#Region "Graph Tools"

    Private WithEvents RGSparklineRankTrend As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents RGSparklineShow As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents RGSparklineColors As C1.Win.C1Ribbon.RibbonGroup

#Region "Groups"

    Private WithEvents RGGraphGroup As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents RGGraphType As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents RGGraphChartArea As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents RGGraph2DHeader As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents RGGraphAxes As C1.Win.C1Ribbon.RibbonGroup
    Private WithEvents RGGraphSettings As C1.Win.C1Ribbon.RibbonGroup

#End Region

    Private WithEvents GraphType2DColumn As C1.Win.C1Ribbon.RibbonButton
    Private WithEvents GraphType2DLine As C1.Win.C1Ribbon.RibbonButton
    Private WithEvents GraphType2DPie As C1.Win.C1Ribbon.RibbonButton
    Private WithEvents GraphType2DBar As C1.Win.C1Ribbon.RibbonButton
    Private WithEvents GraphType2DScatter As C1.Win.C1Ribbon.RibbonButton

#End Region


#End Region

End Class
