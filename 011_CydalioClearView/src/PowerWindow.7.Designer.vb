Partial Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents RBGraphOptions As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RTGraph2DLayouts As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGGraph2D3DEffect As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGFillStyleeAlpha As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGVisualEffectsColors As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGVisualEffectsEdge As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGVisualEffectsShadow As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGVisualEffectsLight As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGVisualEffectsGradient As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGVisualEffectsShape As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTGraph3D As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGGraph3DType As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGGraph3DSettings As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGGraph3DProjections As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGGraph3DAxis As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RLSolution As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator10 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RGPivotOptionsGraph2D As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RSBPivotGraph2D As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RibbonSeparator21 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSBPivotGraph3D As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RibbonSeparator11 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBMDXBuilder As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RGStartMemberData As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGEndMemberData As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSnapShot As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBSnapShot As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator50 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSBConnectToCube As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RTData As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGSaveAs As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBSaveAsPowerPanels As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator101 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBSaveAsExcel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RGSegmentationAnalysisSettings As C1.Win.C1Ribbon.RibbonGroup
End Class
