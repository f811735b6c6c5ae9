Namespace Win.OLAP.Source
    Partial Class DialogIsolateMembersMore
        Inherits C1.Win.C1Ribbon.C1RibbonForm

        Friend WithEvents SPRows As Cydalio.Win.Controls.SmartPanel
        Friend WithEvents CpHeader1 As Cydalio.Win.Controls.CPHeader
        Friend WithEvents SPColumns As Cydalio.Win.Controls.SmartPanel
        Friend WithEvents CpHeader2 As Cydalio.Win.Controls.CPHeader
        Friend WithEvents SPFilters As Cydalio.Win.Controls.SmartPanel
        Friend WithEvents CpHeader3 As Cydalio.Win.Controls.CPHeader
        Friend WithEvents tvRowMembers As System.Windows.Forms.TreeView
        Friend WithEvents tvColumnMembers As System.Windows.Forms.TreeView
        Friend WithEvents tvFilterMembers As System.Windows.Forms.TreeView
    End Class
End Namespace
