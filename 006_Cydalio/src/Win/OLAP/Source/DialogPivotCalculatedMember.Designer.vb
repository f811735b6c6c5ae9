Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls
Imports C1.Win.C1Command

Namespace Win.OLAP.Source
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DialogPivotCalculatedMember
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema, Cydalio.Common.ISuperToolTip

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuFIle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuFileGenerate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TemplateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CVSTatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents C1CommandDock1 As C1.Win.C1Command.C1CommandDock
    Friend WithEvents TabMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents TPMain As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents TabLeft As C1.Win.C1Command.C1DockingTab
    Friend WithEvents CPPageDimensions As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1InputPanel1 As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents GroupGeneral As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents lblParent As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TextBoxParentMember As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents ButtonChange As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputSeparator1 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents lblName As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents TextBoxMemberName As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents InputSeparator2 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents lblFormat As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents cboFormatString As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents ButtonSelectFormat As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputLabel4 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents NUDSolveOrder As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents GroupFormula As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputOption1 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption2 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption3 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption4 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption5 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption6 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption7 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption8 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents InputOption9 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents TabCubeObjects As Cydalio.Win.Controls.CPTabControl
    Friend WithEvents ChkVisible As C1.Win.C1InputPanel.InputCheckBox
    Private ImageList16 As ImageList
    Private mvarHierarchy As Cydalio.Connectors.Olap.Hierarchy
    Private mvarParentMember As Object
    Private mvarDialogOk As Boolean
    Private mvarCalculatedMember As Cydalio.Connectors.Olap.CalculatedMember
    Private mvarFirstPass As Boolean
    Private mvarSelectedMdx As String
    Private mvarPivotTable As PivotTable
    Private mvarPivotFunctionSource As PivotFunctionSource
    Private mvarISuperToolTip As Cydalio.Common.ISuperToolTip
    Private mvarDragItem As String
End Class
End Namespace
