Namespace Win.OLAP.Source
Partial Class DialogDesignHierarchy
	Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuFIle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuFind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuFileApply As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuEditSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuEditCheckAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuEditUncheckAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuEditDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuEditDeleteSelectedItems As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuEditDeleteCheckedItems As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuEditDeleteUncheckedItems As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
End Class
End Namespace
