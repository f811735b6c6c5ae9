' Holds the private state of a TreeView-derived control: two tracked tree nodes, a context menu
' with menu items declared WithEvents, and a caller typed as the IPowerPanel interface.
Imports PowerPanels.Repositories
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection

Partial Public Class RepositorySource
    Inherits TreeView

#Region " Private Variables "
    Private mvarSelectedNode As TreeNode
    Private PopupMenu As ContextMenuStrip
    ''' <summary>
    ''' Kept separate from mvarSelectedNode, so setting one node field leaves the other unchanged.
    ''' </summary>
    Private mvarFindNode As TreeNode
    ''' <summary>
    ''' WithEvents on each menu item lets Handles clauses bind to it and rebind when a new item is
    ''' assigned.
    ''' </summary>
    Private WithEvents MenuRegister As ToolStripMenuItem
    Private WithEvents MenuUnregister As ToolStripMenuItem
    Private WithEvents MenuConnect As ToolStripMenuItem
    Private WithEvents MenuDisconnect As ToolStripMenuItem
    Private WithEvents MenuNewReportGroup As ToolStripMenuItem
    Private WithEvents MenuRefresh As ToolStripMenuItem
    Private WithEvents MenuExecute As ToolStripMenuItem
    Private WithEvents MenuRename As ToolStripMenuItem
    Private WithEvents MenuDelete As ToolStripMenuItem
    Private WithEvents MenuRepositorySettings As ToolStripMenuItem
    Private WithEvents MenuShareWith As ToolStripMenuItem
    Private mvarCaller As IPowerPanel
#End Region

End Class
