Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents,
        Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, IPowerPanel,
        Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents

#Region "Visual Effects"
    Private WithEvents RNBVisualEffectsStauration As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsHueshift As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsAngle As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsRounding As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsWidth As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsOffset As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RCBVisualEffectsSoft As C1.Win.C1Ribbon.RibbonCheckBox
    Private WithEvents RNBVisualEffectsTransparency As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsFocus As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsIntensity As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsScale As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsShift As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RNBVisualEffectsSize As C1.Win.C1Ribbon.RibbonNumericBox
    Private WithEvents RTBVisualEffectsGradientSimple As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBVisualEffectsGradientTriangle As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBVisualEffectsGradientSigmeBell As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBVisualEffectsShapeRectangle As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBVisualEffectsShapeEllipse As C1.Win.C1Ribbon.RibbonToggleButton
#End Region


End Class
