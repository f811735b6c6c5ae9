Imports System.Windows.Forms.TreeNode

Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Common.ErrorInfo


Imports PowerPanels.Repositories

Partial Public Class RepositorySource
    Inherits System.Windows.Forms.TreeView

End Class
