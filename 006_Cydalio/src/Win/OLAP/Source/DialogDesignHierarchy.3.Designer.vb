Namespace Win.OLAP.Source
Partial Class DialogDesignHierarchy
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents CHPropertyName As System.Windows.Forms.ColumnHeader

    Private WithEvents MenuAddSelectedItem As ToolStripMenuItem
    Private WithEvents MenuSelect As ToolStripMenuItem
    Private WithEvents MenuDeleteSelectedItems As ToolStripMenuItem
    Private WithEvents MenuDeleteCheckedItems As ToolStripMenuItem
    Private WithEvents MenuDeleteUnCheckedItems As ToolStripMenuItem

End Class
End Namespace
