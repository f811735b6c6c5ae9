Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Win.OLAP.IPivotTableEvents, Win.OLAP.ISQLTableEvents, Win.OLAP.IRankTrendTableEvents, BIAnalysis.Segmentation.ISegmentationControlEvents, IStatusBar, Win.OLAP.IDistributionAnalysisEvents, Win.OLAP.IDAXTableEvents, Win.OLAP.IPivotGraph3DEvents, Win.OLAP.IPivotGraphEvents, ISmartPanel, IExplorers, Common.ILicense, IExecuteDocuments, ICurrentObjects, Common.IImageList, Common.ISuperToolTip, Common.ILocalization, Common.IColorSchema

#Region " Windows Form Designer generated code "
    Private WithEvents MenuCopy As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuPaste As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuPivotGraph As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuPivotGraph3D As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuEdit As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuNewWindowInSheet As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuNewWindowInReport As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuNewWindowInWindow As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents MenuClear As System.Windows.Forms.ToolStripMenuItem
#End Region


End Class
