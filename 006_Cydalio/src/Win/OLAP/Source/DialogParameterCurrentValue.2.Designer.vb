Namespace Win.OLAP.Source
Partial Class DialogParameterCurrentValue
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents StatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents ButtonHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Public WithEvents ImageList16 As System.Windows.Forms.ImageList
    Friend WithEvents TabMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents TPAvailableItems As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents TPAvailableMembers As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents tvAvailableMembers As System.Windows.Forms.TreeView
    Friend WithEvents ListViewControl As System.Windows.Forms.ListView
    Friend WithEvents CHPropertyName As System.Windows.Forms.ColumnHeader
    Friend WithEvents TPMiscelleaneous As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtCurrentValue As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDefaultValue As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
End Namespace
