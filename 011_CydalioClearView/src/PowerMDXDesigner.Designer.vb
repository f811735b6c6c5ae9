Option Strict On
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PowerMDXDesigner
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, Cydalio.Common.ISuperToolTip, IDesignOlapReport, Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Solutions.IQueryHistory, Cydalio.Common.ILicense, Cydalio.Common.IImageList, Cydalio.Common.IColorSchema

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents C1Ribbon1 As C1.Win.C1Ribbon.C1Ribbon
    Friend WithEvents RibbonApplicationMenu1 As C1.Win.C1Ribbon.RibbonApplicationMenu
    Friend WithEvents RibbonConfigToolBar1 As C1.Win.C1Ribbon.RibbonConfigToolBar
    Friend WithEvents RibbonQat1 As C1.Win.C1Ribbon.RibbonQat
    Friend WithEvents RTHome As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGGeneral As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents CVSTatusBar As C1.Win.C1Ribbon.C1StatusBar
    Friend WithEvents SBPanelServer As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator3 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelDatabase As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator4 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBPanelCube As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents CommandDockLeft As C1.Win.C1Command.C1CommandDock
    Friend WithEvents TabLeft As C1.Win.C1Command.C1DockingTab
    Friend WithEvents SPCubeDimensions As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents CommandDockBottom As C1.Win.C1Command.C1CommandDock
    Friend WithEvents TabBottom As C1.Win.C1Command.C1DockingTab
    Friend WithEvents TPData As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents TPFunctions As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents TabMain As C1.Win.C1Command.C1DockingTab
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents SPVData As Cydalio.Win.Controls.SmartPanelViewer
    Friend WithEvents SPRowData As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CPHeaderRow As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SPColumnData As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CPHeaderColumn As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SPFilterData As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CPHeaderFilter As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SPVFunctions As Cydalio.Win.Controls.SmartPanelViewer
    Friend WithEvents SPRowFunctions As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CPHeaderRowFunctions As Cydalio.Win.Controls.CPHeader
    Friend WithEvents SPColumnFunctions As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CPHeaderColumnFunctions As Cydalio.Win.Controls.CPHeader
    Friend WithEvents RGClear As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents MenuClear As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents MenuClearAll As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator5 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents MenuClearRowData As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MenuClearColumnData As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MenuClearFilterData As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator6 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents MenuClearRowFunctions As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MenuClearColumnFunctions As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RGPivotOptions As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBPivotSwapAxis As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator8 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RSBPivotOptions As C1.Win.C1Ribbon.RibbonSplitButton
    Friend WithEvents TPMDX As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents MenuSave As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MenuHelp As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator2 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents MenuExecute As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents SPTable As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CPHeader1 As Cydalio.Win.Controls.CPHeader
    Friend WithEvents CommandDockRight As C1.Win.C1Command.C1CommandDock
    Friend WithEvents SBPanelStatus As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RibbonSeparator7 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RibbonSeparator9 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents SBProgressBar As C1.Win.C1Ribbon.RibbonProgressBar
    Friend WithEvents SPMdxEditor As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents CPHeaderMdxCommand As Cydalio.Win.Controls.CPHeader
    Friend WithEvents MdxEditor As System.Windows.Forms.RichTextBox
    Friend WithEvents RGMeasureGroup As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RCBMeasureGroup As C1.Win.C1Ribbon.RibbonComboBox
    Friend WithEvents RGSecurityContext As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RTBSecurityContextCurrent As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBSecurityContextOther As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBSecurityContextRoles As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RibbonSeparator10 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents RTSecurityConextUser As C1.Win.C1Ribbon.RibbonTextBox
    Friend WithEvents RBSecurityConextUsersSelect As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RGHistory As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBHistoryFirst As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBHistoryPrevious As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBHistoryNext As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RBHistoryLast As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RTSecurity As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents TPSubcube As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents TabCubeObjects As Cydalio.Win.Controls.CPTabControl
    Friend WithEvents PageDimensions As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageMeasures As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageSets As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents SPSubcube As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents HeaderSubcube As Cydalio.Win.Controls.CPHeader
    Friend WithEvents MenuClearSubcube As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator11 As C1.Win.C1Ribbon.RibbonSeparator

    Private mvarCube As Cydalio.Connectors.Olap.Cube
    Private mvarDialogOk As Boolean
    Private mvarParserBuilder As Cydalio.OlapParser.ParserBuilder
    Private mvarRowData As DataOlapReport
    Private mvarColumnData As DataOlapReport
    Private mvarFilterData As DataOlapReport
    Private mvarSubcubeData As DataOlapReport
    Private mvarRowFunctionOlapReport As FunctionOlapReport
    Private mvarColumnFunctionOlapReport As FunctionOlapReport
    Private mvarDataSource As Cydalio.Solutions.DataSource
    Private mvarPivotQuery As Cydalio.Solutions.PivotQuery
    Private mvarIsShown As Boolean
    Private mvarCaller As IPowerPanel
    Friend RLPivotOptionsEmptyValues As C1.Win.C1Ribbon.RibbonLabel
    Friend MenuEmptyValuesRow As C1.Win.C1Ribbon.RibbonToggleButton
    Friend MenuEmptyValuesColumn As C1.Win.C1Ribbon.RibbonToggleButton
    Friend RLPivotOptionsDistinctMembers As C1.Win.C1Ribbon.RibbonLabel
    Friend MenuDistinctRows As C1.Win.C1Ribbon.RibbonToggleButton
    Friend MenuDistinctColumns As C1.Win.C1Ribbon.RibbonToggleButton
    Friend RLPivotOptionsUseGenerate As C1.Win.C1Ribbon.RibbonLabel
    Friend MenuGenerateRows As C1.Win.C1Ribbon.RibbonToggleButton
    Friend MenuGenerateColumns As C1.Win.C1Ribbon.RibbonToggleButton
    Friend RLPivotOptionsFormatting As C1.Win.C1Ribbon.RibbonLabel
    Friend MenuShowServerFormatting As C1.Win.C1Ribbon.RibbonToggleButton
    Private mvarPivotHistories As Cydalio.Olap.Data.PivotHistories

End Class
