Namespace Win.OLAP.Source
Partial Class DialogPivotCalculatedMember
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Private WithEvents MenuSaveLocalrepository As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents MenuSavetoServer As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuSimpleSum As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuSimpleDifference As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuSimpleDifferenceInPercent As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuSimpleRatio As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuSimpleMarkup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuSimpleProduct As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Private WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Private WithEvents SBPanelStatus As C1.Win.C1Ribbon.RibbonLabel
    Private WithEvents SBProgressBar As C1.Win.C1Ribbon.RibbonProgressBar
    Private WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Private WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Private WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Private WithEvents PageDimensions As Cydalio.Win.Controls.CPTabPage
    Private WithEvents PageMeasures As Cydalio.Win.Controls.CPTabPage
    Private WithEvents PageSets As Cydalio.Win.Controls.CPTabPage
    Private WithEvents PageFunctions As Cydalio.Win.Controls.CPTabPage
    Private WithEvents MdxEditor As Cydalio.Win.Controls.MdxEditor

End Class
End Namespace
