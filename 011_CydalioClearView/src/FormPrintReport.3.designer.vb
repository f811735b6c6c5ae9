Partial Class FormPrintReport
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents rbtnPages As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnOutline As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnSearch As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents rbtnViewSinglePage As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents rbtnViewContinuous As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents rbtnViewPagesFacing As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents rbtnViewPagesFacingContinuous As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents rlblZoom As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents rtbZoom As C1.Win.C1Ribbon.RibbonTrackBar
    Friend WithEvents C1CommandDock1 As C1.Win.C1Command.C1CommandDock
    Friend WithEvents ptvMain As C1.Win.C1Preview.C1PreviewThumbnailView
    Friend WithEvents povMain As C1.Win.C1Preview.C1PreviewOutlineView
End Class
