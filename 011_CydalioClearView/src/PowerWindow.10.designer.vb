Imports C1.Win.C1Ribbon
Imports [lib] = Cydalio.Win.OLAP
Imports Cydalio.Win.Controls

Imports Cydalio.Common.CSharp
Imports System.Data.SqlClient
Imports System.Security.AccessControl
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.CSharp

Partial Public Class PowerWindow
    Inherits C1RibbonForm


    Friend WithEvents RCTChart As C1.Win.C1Ribbon.RibbonContextualTabGroup
    Friend WithEvents RTGraph As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGRename As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RSBRename As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents RLRename As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RBRenamePanel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBRenameSheet As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RGClipboard As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RSBPaste As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RBPastePanel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator19 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBPastePanelMembers As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator15 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSBCopy As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RBCopyPanel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator18 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RBCopyPanelMembers As C1.Win.C1Ribbon.RibbonButton

End Class
