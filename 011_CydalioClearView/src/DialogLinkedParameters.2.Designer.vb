Partial Class DialogLinkedParameters
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Public WithEvents ImageList16 As System.Windows.Forms.ImageList
    Friend WithEvents ButtonDelete As C1.Win.C1Input.C1Button
    Friend WithEvents ButtonAdd As C1.Win.C1Input.C1Button
    Friend WithEvents txtInfo As System.Windows.Forms.TextBox
    Friend WithEvents SPAvailable As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents CpHeader1 As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SPDependent As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CpHeader2 As Cydalio.Win.Controls.CPHeader
    Friend WithEvents tvParameters As System.Windows.Forms.TreeView
    Friend WithEvents lvDependents As System.Windows.Forms.ListView
    Friend WithEvents CpName As System.Windows.Forms.ColumnHeader

End Class
