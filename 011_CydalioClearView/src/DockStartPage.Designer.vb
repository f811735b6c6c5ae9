<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DockStartPage
   Inherits C1.Win.C1Command.C1DockingTabPage
   Implements Cydalio.Common.ISuperToolTip, Cydalio.Common.IColorSchema, Cydalio.Common.ILicense

   'Component overrides dispose to clean up the component list.
   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      Try
         If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
         End If
      Finally
         MyBase.Dispose(disposing)
      End Try
   End Sub
   Private components As System.ComponentModel.IContainer
   Friend WithEvents TabMain As C1.Win.C1Command.C1DockingTab
   Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
   Friend WithEvents StartPageExplorer As Cydalio.ClearView.StartPageExplorer
   Friend WithEvents SPLHeader As Cydalio.Win.Controls.StartPageLevel
   Friend WithEvents SPLStartUp As Cydalio.Win.Controls.StartPageLevel
   Friend WithEvents SPNStartUpReportGroup As Cydalio.Win.Controls.StartPageNode
   Friend WithEvents SPL1 As Cydalio.Win.Controls.StartPageLevel
   Friend WithEvents SPL2 As Cydalio.Win.Controls.StartPageLevel
   Friend WithEvents SPNReportGroup1 As Cydalio.Win.Controls.StartPageNode
   Friend WithEvents SPNReportGroup2 As Cydalio.Win.Controls.StartPageNode
   Friend WithEvents SPL3 As Cydalio.Win.Controls.StartPageLevel
   Friend WithEvents SPNReportGroup3 As Cydalio.Win.Controls.StartPageNode
   Friend WithEvents SPL4 As Cydalio.Win.Controls.StartPageLevel
   Friend WithEvents SPNReportGroup4 As Cydalio.Win.Controls.StartPageNode
   Friend WithEvents SPL5 As Cydalio.Win.Controls.StartPageLevel
   Friend WithEvents SPNReportGroup5 As Cydalio.Win.Controls.StartPageNode

   Friend WithEvents PopupMenu As System.Windows.Forms.ContextMenuStrip
   Private mvarSelectedNode As Cydalio.Win.Controls.StartPageNode
   Private mvarCaller As IPowerPanel
   Friend WithEvents MenuDelete As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents MenuRename As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents MenuProperties As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents MenuRefresh As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents MenuExecute As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents MenuMoveLeft As System.Windows.Forms.ToolStripMenuItem
   Friend WithEvents MenuMoveRight As System.Windows.Forms.ToolStripMenuItem
End Class
