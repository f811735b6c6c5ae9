' Declares, as instance fields of a ribbon form, the controls its ribbon is built from: tabs,
' groups, buttons, toggle buttons, check boxes, combo boxes, color pickers, numeric boxes and
' galleries. It also declares WinForms menu items, a few Boolean flags, and references to an OLAP
' Cube, an IPowerPanel and a DockMultiReport. The class inherits C1RibbonForm and implements many
' event and service interfaces, so one object hosts the ribbon and also receives pivot, SQL, DAX,
' rank-trend, distribution, segmentation and graph callbacks. Every field starts as Nothing or
' False, so a control must be created and assigned before any member is called on it, or the call
' throws NullReferenceException. Option Strict On forbids implicit narrowing and late binding, so
' values read from these controls as Object need explicit casts.
Option Strict On
Option Explicit On


Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.C1Excel
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Input
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Chart
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Report
Imports C1.C1Report

Imports C1FlexGridPrinter

Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Parameters
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.SQL
Imports Cydalio.Connectors.RS
Imports Cydalio.DBServices
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Connection.Cube.Dimension.Measure
Imports Cydalio.Win.Connection.Cube.Dimension
Imports Cydalio.Win.Connection.Enums
Imports Cydalio.Win.Connection.Report.Panel.Row
Imports Cydalio.Win.Connection.Report.Panel
Imports Cydalio.Win.Connection.Sheet
Imports Cydalio.Win.Connection.Report
Imports Cydalio.Win.Connection.Sheet.Window
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.DBServer
Imports Cydalio.Win.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Global.Cydalio.Win.OLAP.IPivotTableEvents, Global.Cydalio.Win.OLAP.ISQLTableEvents, Global.Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, IStatusBar, Global.Cydalio.Win.OLAP.IRankTrendTableEvents, Global.Cydalio.Win.OLAP.IDistributionAnalysisEvents, Global.Cydalio.Win.OLAP.IDAXTableEvents, Global.Cydalio.Win.OLAP.IPivotGraph3DEvents, Global.Cydalio.Win.OLAP.IPivotGraphEvents, ISmartPanel, IExplorers, Global.Cydalio.Common.ILicense, IExecuteDocuments, ICurrentObjects, Global.Cydalio.Common.IImageList, Global.Cydalio.Common.ISuperToolTip, Global.Cydalio.Common.ILocalization, Global.Cydalio.Common.IColorSchema

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Private and not WithEvents, like most fields below. No Handles clause can name such a field,
    ''' so any handler for its events has to be attached with AddHandler and removed with
    ''' RemoveHandler at run time. This label and the four buttons after it form a Top set, and the
    ''' Bottom set that follows repeats the same Items/Percent and 10/25 pattern.
    ''' </summary>
    Private RLExceptionTop As C1.Win.C1Ribbon.RibbonLabel
    Private RBExceptionTop10Items As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionTop25Items As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionTop10Percent As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionTop25Percent As C1.Win.C1Ribbon.RibbonButton
    Private RLExceptionBottom As C1.Win.C1Ribbon.RibbonLabel
    Private RBExceptionBottom10Items As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionBottom25Items As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionBottom10Percent As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionBottom25Percent As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' The Average set has only two buttons, Above and Below, where the Top and Bottom sets have
    ''' four.
    ''' </summary>
    Private RLExceptionAverage As C1.Win.C1Ribbon.RibbonLabel
    Private RBExceptionAverageAbove As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionAverageBelow As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' Nine numbered RibbonButton fields, then More and Remove. A RibbonButton fires Click but
    ''' keeps no pressed state, so if the last choice matters it has to be remembered in a separate
    ''' field.
    ''' </summary>
    Private RBFormat1 As C1.Win.C1Ribbon.RibbonButton
    Private RBFormat2 As C1.Win.C1Ribbon.RibbonButton
    Private RBFormat3 As C1.Win.C1Ribbon.RibbonButton
    Private RBFormat4 As C1.Win.C1Ribbon.RibbonButton
    Private RBFormat5 As C1.Win.C1Ribbon.RibbonButton
    Private RBFormat6 As C1.Win.C1Ribbon.RibbonButton
    Private RBFormat7 As C1.Win.C1Ribbon.RibbonButton
    Private RBFormat8 As C1.Win.C1Ribbon.RibbonButton
    Private RBFormat9 As C1.Win.C1Ribbon.RibbonButton
    Private RBFormatMore As C1.Win.C1Ribbon.RibbonButton
    Private RBFormatRemove As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' The data-bar type uses three RibbonToggleButton fields (None, Series, Set). Unlike
    ''' RibbonButton, these keep a Pressed state that code can read back.
    ''' </summary>
    Private RLDatabarsType As C1.Win.C1Ribbon.RibbonLabel
    Private RBDataBarsNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBDataBarsSeries As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBDataBarsSet As C1.Win.C1Ribbon.RibbonToggleButton
    Private RLDatabarsColor As C1.Win.C1Ribbon.RibbonLabel
    ''' <summary>
    ''' Two separate RibbonColorPicker fields, each exposing its own Color, so the line color and
    ''' the fill color are read independently.
    ''' </summary>
    Private RCBDataBarsLineColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private RCBDataBarsFillColor As C1.Win.C1Ribbon.RibbonColorPicker
    ''' <summary>
    ''' The icon-set choice repeats the data-bar None, Series, Set toggles. View is a plain button
    ''' and has no pressed state.
    ''' </summary>
    Private RBIconSetsNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBIconSetsSeries As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBIconSetsSet As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBIconSetsView As C1.Win.C1Ribbon.RibbonButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents, unlike the Private fields above, so these can be named in Handles
    ''' clauses. WithEvents turns each field into a property: assigning a new control detaches
    ''' Handles-bound handlers from the old instance and attaches them to the new one, and assigning
    ''' Nothing detaches them. Friend also makes them reachable from other code in the same
    ''' assembly.
    ''' </summary>
    Friend WithEvents RCTSnapshot As C1.Win.C1Ribbon.RibbonContextualTabGroup
    Friend WithEvents RTSnapshot As C1.Win.C1Ribbon.RibbonTab
    Friend WithEvents RGSnapshotCalculations As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSnapshotColors As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSnapshotIconSets As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGSnapshotView As C1.Win.C1Ribbon.RibbonGroup
    ''' <summary>
    ''' A RibbonSplitButton has a clickable main part plus a drop-down of items, so it acts both as
    ''' a command and as a host for menu entries.
    ''' </summary>
    Private RSBDistributionSelected As C1.Win.C1Ribbon.RibbonSplitButton
    Private RBDistributionCheckAll As C1.Win.C1Ribbon.RibbonButton
    Private RBDistributionUnCheckAll As C1.Win.C1Ribbon.RibbonButton
    Private RBDistributionRun As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' Also a split button, with the same command-plus-drop-down behavior.
    ''' </summary>
    Private RBDistributionExplorer As C1.Win.C1Ribbon.RibbonSplitButton
    Private RBDistributionShowRanges As C1.Win.C1Ribbon.RibbonButton
    Private RBDistributionShowRangeData As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' The low-area block and the high-area block below are built the same way. Each has a toolbar,
    ''' a label and a toggle group of five toggles suffixed 5, 10, 15, 20 and 25, then a second
    ''' toolbar holding a label and a color picker.
    ''' </summary>
    Private RTLowAreaSegments As C1.Win.C1Ribbon.RibbonToolBar
    Private RLLowAreaSegments As C1.Win.C1Ribbon.RibbonLabel
    ''' <summary>
    ''' Inside a RibbonToggleGroup at most one toggle button is pressed at a time, so pressing _10
    ''' releases whichever of _5 to _25 was pressed. Code reading the choice should look for the
    ''' single pressed button, and handle the case where none is pressed.
    ''' </summary>
    Private RTGLowAreaSegments As C1.Win.C1Ribbon.RibbonToggleGroup
    Private RTBLowAreaSegments_5 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBLowAreaSegments_10 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBLowAreaSegments_15 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBLowAreaSegments_20 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBLowAreaSegments_25 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTLowAreaColor As C1.Win.C1Ribbon.RibbonToolBar
    Private RLLowAreaEndColor As C1.Win.C1Ribbon.RibbonLabel
    ''' <summary>
    ''' Holds its own Color, independent of the high-area picker declared further down.
    ''' </summary>
    Private RCPLowAreaColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private RTHighAreaSegments As C1.Win.C1Ribbon.RibbonToolBar
    Private RLHighAreaSegments As C1.Win.C1Ribbon.RibbonLabel
    Private RTGHighAreaSegments As C1.Win.C1Ribbon.RibbonToggleGroup
    Private RTBHighAreaSegments_5 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBHighAreaSegments_10 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBHighAreaSegments_15 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBHighAreaSegments_20 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBHighAreaSegments_25 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTHighAreaColor As C1.Win.C1Ribbon.RibbonToolBar
    Private RLHighAreaEndColor As C1.Win.C1Ribbon.RibbonLabel
    Private RCPHighAreaColor As C1.Win.C1Ribbon.RibbonColorPicker
    ''' <summary>
    ''' Parameter choice: a toolbar holding a label and a menu. The menu's toggle group carries the
    ''' fourteen toggle buttons that follow, so at most one of them is pressed at once.
    ''' </summary>
    Private RTBParameter As C1.Win.C1Ribbon.RibbonToolBar
    Private RLParameters As C1.Win.C1Ribbon.RibbonLabel
    Private RMParameters As C1.Win.C1Ribbon.RibbonMenu
    Private RTGParameters As C1.Win.C1Ribbon.RibbonToggleGroup
    Private RBParameters_Mean As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_Median As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_0315_Average As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_1685_Average As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_005_Average As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_195Average As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_Average_STdDev As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_Average_And_StdDev As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_Average_3_StdDev As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_Average_And_3_StdDev As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_20_Maximum As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_40_Maximum As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_60_Maximum As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBParameters_80_Maximum As C1.Win.C1Ribbon.RibbonToggleButton
    ''' <summary>
    ''' A third color picker in this area, separate from the low-area and high-area pickers.
    ''' </summary>
    Private RTBReferenceColor As C1.Win.C1Ribbon.RibbonToolBar
    Private RLReferenceColor As C1.Win.C1Ribbon.RibbonLabel
    Private RCPReferenceColor As C1.Win.C1Ribbon.RibbonColorPicker
    ''' <summary>
    ''' Boolean instance flag among the control fields. It is False for each new window and keeps
    ''' whatever value is last assigned.
    ''' </summary>
    Private mvarFiregraph As Boolean
    ''' <summary>
    ''' Grid-line menus for the X and Y axes, all Friend WithEvents. Each menu owns a toggle group
    ''' of None, Major, Minor and Both toggles, plus a More button that, as a RibbonButton, keeps no
    ''' pressed state.
    ''' </summary>
    Friend WithEvents RMGrildLinesX As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RTGRMGrildLinesX As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RTBGridLinesAxisXNone As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBGridLinesAxisXMajor As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBGridLinesAxisXMinor As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBGridLinesAxisXBoth As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBGridLinesAxisXMore As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RMGrildLinesY As C1.Win.C1Ribbon.RibbonMenu
    Friend WithEvents RTGRMGrildLinesY As C1.Win.C1Ribbon.RibbonToggleGroup
    Friend WithEvents RTBGridLinesAxisYNone As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBGridLinesAxisYMajor As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBGridLinesAxisYMinor As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBGridLinesAxisYBoth As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBGridLinesAxisYMore As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' Axis titles and axis labels. Only X has a LeftRight toggle, while Y gets a label-format
    ''' toggle group a few lines down.
    ''' </summary>
    Private RLAxisTitleX As C1.Win.C1Ribbon.RibbonLabel
    Private RLAxisTitleY As C1.Win.C1Ribbon.RibbonLabel
    Private RLAxisX As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RTBAxisXLeftRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RibbonSeparator27 As C1.Win.C1Ribbon.RibbonSeparator
    Private RLAxisY As C1.Win.C1Ribbon.RibbonLabel
    Private RLAxisYLabels As C1.Win.C1Ribbon.RibbonLabel
    Private RLAxisYFormat As C1.Win.C1Ribbon.RibbonLabel
    ''' <summary>
    ''' One choice among Default, Thousands, Millions and Billions is held by this toggle group.
    ''' Options is a RibbonButton, so unlike the four toggles it cannot hold a pressed state.
    ''' </summary>
    Private RTGAxisYFormat As C1.Win.C1Ribbon.RibbonToggleGroup
    Private RTBAxisYFormatDefault As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBAxisYFormatThousands As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBAxisYFormatMillions As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBAxisYFormatBillions As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBAxisYFormatOptions As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' Legend controls are Friend WithEvents so they can carry Handles clauses: Visible and
    ''' Reversed toggles, four compass toggles, then five orientation toggles.
    ''' </summary>
    Friend WithEvents RTBLegendVisible As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBLegendReversed As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RLLegendCompass As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RTBLegendCompassNorth As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBLegendCompassSouth As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBLegendCompassEast As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBLegendCompassWest As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RibbonLabel18 As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RTBLegendOrientationAuto As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBLegendOrientationVertical As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBLegendOrientationHorizontal As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBLegendOrientationHorizontalVariable As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBLegendOrientationVerticalVariable As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RLLegendMore As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RBLegendStyle As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' Chart-type buttons for bars. Each shape family (2D, 3D, Cylinder, Cone, Pyramid) has a label
    ''' and three buttons (Clustered, Stacked, 100Percent), fifteen bar buttons in all.
    ''' </summary>
    Private RLGraphBar2D As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph2dBarClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2dBarStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2dBar100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RLGraphBar3D As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3dBarClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dBarStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dBar100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RLGraphBarCylinder As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3dBarCylinderClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dBarCylinderStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dBarCylinder100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RLGraphBarCone As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3dBarConeClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dBarConeStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dBarCone100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RLGraphBarPyramid As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3dBarPyramidClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dBarPyramidStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dBarPyramid100Percent As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' Two toggle buttons numbered 0 and 1, declared between the bar and column families.
    ''' </summary>
    Private RTBChartGroup0 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBChartGroup1 As C1.Win.C1Ribbon.RibbonToggleButton
    ''' <summary>
    ''' Column families repeat the bar layout, but each 3D column family (plain, Cylinder, Cone,
    ''' Pyramid) adds a fourth MultiRow button that the 2D column family lacks.
    ''' </summary>
    Private RLGraph2DColumn As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph2dColumnClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2dColumnStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2dColumn100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RLGraph3DColumn As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3dColumnClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumn100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnMultiRow As C1.Win.C1Ribbon.RibbonButton
    Private RLGraphColumnCylinder As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3dColumnCylinderClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnCylinderStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnCylinder100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnCylinderMultiRow As C1.Win.C1Ribbon.RibbonButton
    Private RLGraphColumnCone As C1.Win.C1Ribbon.RibbonLabel
    ''' <summary>
    ''' The Pyramid label is declared before the Cone buttons. Declaration order does not set
    ''' display order; the order in which items are added to their ribbon group does.
    ''' </summary>
    Private RLGraphColumnPyramid As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3dColumnConeClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnConeStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnCone100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnConeMultiRow As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnPyramidClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnPyramidStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnPyramid100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dColumnPyramidMultiRow As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' Line types come as 2D plain, 2D with markers and 3D, each with NoStacked and Stacked
    ''' buttons. There is no 100Percent line button.
    ''' </summary>
    Private RLGraph2DLine As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph2DLineNoStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2DLineStacked As C1.Win.C1Ribbon.RibbonButton
    Private RLGraph2DLineMarkers As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph2DLineNoStackedMarker As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2DLineStackedMarker As C1.Win.C1Ribbon.RibbonButton
    Private RLGraph3DLine As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3DLineNoStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3DLineStacked As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' Pie buttons in 2D and 3D: plain, Exploded and Stacked.
    ''' </summary>
    Private RLGraph2DPie As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph2DPie As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2DPieExploded As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2DPieStacked As C1.Win.C1Ribbon.RibbonButton
    Private RLGraph3DPie As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3DPie As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3DPieExploded As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3DPieStacked As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' Scatter has a single OnlyMarkers button, while Area returns to the Clustered, Stacked and
    ''' 100Percent pattern in both 2D and 3D.
    ''' </summary>
    Private RLGraph2dScatter As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph2dScatteredOnlyMarkers As C1.Win.C1Ribbon.RibbonButton
    Private RLGraph2dArea As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph2dAreaClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2dAreaStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph2dArea100Percent As C1.Win.C1Ribbon.RibbonButton
    Private RLGraph3dArea As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3dAreaClustered As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dAreaStacked As C1.Win.C1Ribbon.RibbonButton
    Private RBGraph3dArea100Percent As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' Twelve data-label position toggles: None, Auto, the eight compass points from North round to
    ''' NorthWest, Orthogonal and Radial.
    ''' </summary>
    Private RTBGraphDataLabelsNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsAuto As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsEast As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsNorth As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsNorthEast As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsNorthWest As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsOrthogonal As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsRadial As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsSouth As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsSouthEast As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsSouthWest As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBGraphDataLabelsWest As C1.Win.C1Ribbon.RibbonToggleButton
    ''' <summary>
    ''' Header and footer each get a Visible toggle, four compass toggles and a Style button. All
    ''' are Friend WithEvents, like the legend controls.
    ''' </summary>
    Friend WithEvents RLHeaderCompass As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RLHeaderMore As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RLFooterCompass As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RLFooterMore As C1.Win.C1Ribbon.RibbonLabel
    Friend WithEvents RTBHeaderVisible As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBHeaderCompassNorth As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBHeaderCompassSouth As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBHeaderCompassEast As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBHeaderCompassWest As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBHeaderStyle As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RTBFooterVisible As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBFooterCompassNorth As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBFooterCompassSouth As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBFooterCompassEast As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RTBFooterCompassWest As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBFooterStyle As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' Three 3D graph-type toggles (Bar, Scatter, Surface). The contour, elevation, surface,
    ''' ceiling, floor, view and axis menus below hold further 3D options.
    ''' </summary>
    Private RBGraph3DTypeBar As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBGraph3DTypeScatter As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBGraph3DTypeSurface As C1.Win.C1Ribbon.RibbonToggleButton
    ''' <summary>
    ''' Contour menu: IsContoured and IsZoned toggles, plus two zone-method toggles, Contours and
    ''' Cells.
    ''' </summary>
    Private RMContour As C1.Win.C1Ribbon.RibbonMenu
    Private RLGraph3DContourOptions As C1.Win.C1Ribbon.RibbonLabel
    Private RLGraph3DContourMethod As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3DIsContoured As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBGraph3DIsZoned As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBGraph3DZoneMethodContours As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBGraph3DZoneMethodCells As C1.Win.C1Ribbon.RibbonToggleButton
    ''' <summary>
    ''' Elevation menu: four toggles (DepthCue, DropLines, IsMeshed, IsShaded) and four color
    ''' pickers, giving a bottom and a top color for the mesh and for the shading.
    ''' </summary>
    Private RMElevation As C1.Win.C1Ribbon.RibbonMenu
    Private RLGraph3DElevationOptions As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3DDepthCue As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBGraph3DDropLines As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBGraph3DIsMeshed As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBGraph3DIsShaded As C1.Win.C1Ribbon.RibbonToggleButton
    Private RLGraph3DElevationColors As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3DMeshBottomColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private RBGraph3DMeshTopColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private RBGraph3DShadedBottomColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private RBGraph3DShadedTopColor As C1.Win.C1Ribbon.RibbonColorPicker
    ''' <summary>
    ''' Separate toggles for column mesh and row mesh, each with its own Pressed state.
    ''' </summary>
    Private RMSurface As C1.Win.C1Ribbon.RibbonMenu
    Private RLGraph3DSurface As C1.Win.C1Ribbon.RibbonLabel
    Private RBGraph3DSurfaceIsColumnMeshShowing As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBGraph3DSurfaceIsRowMeshShowing As C1.Win.C1Ribbon.RibbonToggleButton
    ''' <summary>
    ''' Ceiling and floor menus each get ShowContours and ShowZones toggles. The view menu has two
    ''' RibbonCheckBox items, Boxed and Interactive, whose Checked values are independent of each
    ''' other.
    ''' </summary>
    Private RMGraph3DCeiling As C1.Win.C1Ribbon.RibbonMenu
    Private RMGraph3DFloor As C1.Win.C1Ribbon.RibbonMenu
    Private RMGraph3DView As C1.Win.C1Ribbon.RibbonMenu
    Private RCBGraph3DViewBoxed As C1.Win.C1Ribbon.RibbonCheckBox
    Private RCBGraph3DViewInteractive As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBSurfaceCeilingShowContours As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSurfaceCeilingShowZones As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSurfaceFloorShowContours As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSurfaceFloorShowZones As C1.Win.C1Ribbon.RibbonToggleButton
    ''' <summary>
    ''' Seven view toggles: Default plus the XY, XZ and YZ planes, each seen from the Neg and the
    ''' Pos side.
    ''' </summary>
    Private RBGraph3DViewDefault As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBGraph3DViewXY_2D_Neg As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBGraph3DViewXY_2D_Pos As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBGraph3DViewXZ_2D_Neg As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBGraph3DViewXZ_2D_Pos As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBGraph3DViewYZ_2D_Neg As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBGraph3DViewYZ_2D_Pos As C1.Win.C1Ribbon.RibbonToggleButton
    ''' <summary>
    ''' One menu per 3D axis, each with a Visible toggle. Only X also has a Rotated toggle.
    ''' </summary>
    Private RMGraph3DAxisX As C1.Win.C1Ribbon.RibbonMenu
    Private RMGraph3DAxisY As C1.Win.C1Ribbon.RibbonMenu
    Private RMGraph3DAxisZ As C1.Win.C1Ribbon.RibbonMenu
    Private RBGraph3DAxisXVisible As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBGraph3DAxisYVisible As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBGraph3DAxisZVisible As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBGraph3DAxisXRotated As C1.Win.C1Ribbon.RibbonToggleButton

#End Region

    ''' <summary>
    ''' WinForms ToolStripMenuItem fields, not ribbon items. Each one is displayed only after it is
    ''' placed in a ToolStrip's Items or in another menu item's DropDownItems.
    ''' </summary>
    Private MenuRankQuadrantGraph As System.Windows.Forms.ToolStripMenuItem
    Private MenuCurrentMemberGraph As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' MenuNewWindow, MenuInsert and the seven MenuInsert items after it are also private
    ''' ToolStripMenuItem fields without WithEvents. Their Click handlers therefore have to be
    ''' attached with AddHandler.
    ''' </summary>
    Private MenuNewWindow As System.Windows.Forms.ToolStripMenuItem
    Private MenuInsert As System.Windows.Forms.ToolStripMenuItem
    Private MenuInsertOlapReport As System.Windows.Forms.ToolStripMenuItem
    Private MenuInsertOlapEditor As System.Windows.Forms.ToolStripMenuItem
    Private MenuInsertSegmentation As System.Windows.Forms.ToolStripMenuItem
    Private MenuInsertRankTrend As System.Windows.Forms.ToolStripMenuItem
    Private MenuInsertSqlQuery As System.Windows.Forms.ToolStripMenuItem
    Private MenuInsertWebUrl As System.Windows.Forms.ToolStripMenuItem
    Private MenuInsertRSReport As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' RTGReportType is a toggle group. The three MenuPivotDisplay fields after it are
    ''' RibbonToggleButton items, not ToolStrip items, despite the Menu prefix.
    ''' </summary>
    Private RTGReportType As C1.Win.C1Ribbon.RibbonToggleGroup
    Private MenuPivotDisplaySimple As C1.Win.C1Ribbon.RibbonToggleButton
    Private MenuPivotDisplayPivot As C1.Win.C1Ribbon.RibbonToggleButton
    Private MenuPivotDisplayTable As C1.Win.C1Ribbon.RibbonToggleButton
    ''' <summary>
    ''' Five RibbonCheckBox fields. Each keeps its own Checked value, so headers, rows, columns and
    ''' both auto-resize options can be on in any combination.
    ''' </summary>
    Private MenuPivotShowHideHeaders As C1.Win.C1Ribbon.RibbonCheckBox
    Private MenuPivotShowHideRows As C1.Win.C1Ribbon.RibbonCheckBox
    Private MenuPivotShowHideColumns As C1.Win.C1Ribbon.RibbonCheckBox
    Private MenuAutoResizeRows As C1.Win.C1Ribbon.RibbonCheckBox
    Private MenuAutoResizeColumns As C1.Win.C1Ribbon.RibbonCheckBox

    ''' <summary>
    ''' Eight labels, one Static and one Dynamic for each side (Top, Bottom, Left, Right), declared
    ''' ahead of the four button sets.
    ''' </summary>
    Private RLStaticFunctionsTop As C1.Win.C1Ribbon.RibbonLabel
    Private RLStaticFunctionsBottom As C1.Win.C1Ribbon.RibbonLabel
    Private RLStaticFunctionsLeft As C1.Win.C1Ribbon.RibbonLabel
    Private RLStaticFunctionsRight As C1.Win.C1Ribbon.RibbonLabel
    Private RLDynamicFunctionsTop As C1.Win.C1Ribbon.RibbonLabel
    Private RLDynamicFunctionsBottom As C1.Win.C1Ribbon.RibbonLabel
    Private RLDynamicFunctionsLeft As C1.Win.C1Ribbon.RibbonLabel
    Private RLDynamicFunctionsRight As C1.Win.C1Ribbon.RibbonLabel

    ''' <summary>
    ''' Each side declares the same thirteen toggle buttons in the same order. Eleven are Static
    ''' (Sums, Average, PercentInSeries, PercentInSet, Max, Min, Occurences, Difference, STDDev,
    ''' Rank, Sparklines) and two are Dynamic (Sums, Average). A function added on one side has to
    ''' be declared on all four to keep the sets parallel.
    ''' </summary>
    Private RTBStaticFunctionsSumsTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsAverageTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsPercentInSeriesTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsPercentInSetTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsMaxTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsMinTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsOccurencesTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsDifferenceTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSTDDevTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsRankTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSparklinesTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsSumsTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsAverageTop As C1.Win.C1Ribbon.RibbonToggleButton

    ''' <summary>
    ''' Bottom set: the same thirteen toggles as the Top set.
    ''' </summary>
    Private RTBStaticFunctionsSumsBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsAverageBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsPercentInSeriesBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsPercentInSetBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsMaxBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsMinBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsOccurencesBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsDifferenceBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSTDDevBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsRankBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSparklinesBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsSumsBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsAverageBottom As C1.Win.C1Ribbon.RibbonToggleButton

    ''' <summary>
    ''' Left set: the same thirteen toggles as the Top set.
    ''' </summary>
    Private RTBStaticFunctionsSumsLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsAverageLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsPercentInSeriesLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsPercentInSetLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsMaxLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsMinLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsOccurencesLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsDifferenceLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSTDDevLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsRankLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSparklinesLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsSumsLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsAverageLeft As C1.Win.C1Ribbon.RibbonToggleButton

    ''' <summary>
    ''' Right set: the same thirteen toggles as the Top set.
    ''' </summary>
    Private RTBStaticFunctionsSumsRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsAverageRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsPercentInSeriesRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsPercentInSetRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsMaxRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsMinRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsOccurencesRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsDifferenceRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSTDDevRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsRankRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBStaticFunctionsSparklinesRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsSumsRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsAverageRight As C1.Win.C1Ribbon.RibbonToggleButton

    ''' <summary>
    ''' Three rank-trend ribbon groups followed by five RibbonCheckBox fields. Statistics,
    ''' RankBehaviour, RankTrend, DataBehaviour and DataTrend can each be checked independently.
    ''' </summary>
    Private RGRankTrendShow As C1.Win.C1Ribbon.RibbonGroup
    Private RGRankTrendSparkline As C1.Win.C1Ribbon.RibbonGroup
    Private RGRankQuadrantGraph As C1.Win.C1Ribbon.RibbonGroup
    Private RTBShowRankTrendStatistics As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBShowRankTrendRankBehaviour As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBShowRankTrendRankTrend As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBShowRankTrendDataBehaviour As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBShowRankTrendDataTrend As C1.Win.C1Ribbon.RibbonCheckBox

    ''' <summary>
    ''' Quadrant colors: a combo box and a toolbar with two color pickers, each holding its own
    ''' Color.
    ''' </summary>
    Private RCBQuadrantColors As C1.Win.C1Ribbon.RibbonComboBox
    Private RTBQuadrantColors As C1.Win.C1Ribbon.RibbonToolBar
    Private RCBQuadrantColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private RCBQuadrantColor2 As C1.Win.C1Ribbon.RibbonColorPicker

    ''' <summary>
    ''' Three segmentation type toggles (Simple, Contribution, Members), then four view buttons that
    ''' fire Click without keeping a pressed state.
    ''' </summary>
    Private RTBSegTypeSimple As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegTypeContribution As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegTypeMembers As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBSegViewSimulationSource As C1.Win.C1Ribbon.RibbonButton
    Private RBSegViewDefault As C1.Win.C1Ribbon.RibbonButton
    Private RBSegViewContribution As C1.Win.C1Ribbon.RibbonButton
    Private RBSegViewMembers As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' A toolbar with a label and ten toggle buttons lettered A through J, each with its own
    ''' Pressed state.
    ''' </summary>
    Private RTSegViewSelected As C1.Win.C1Ribbon.RibbonToolBar
    Private RLSegViewSegments As C1.Win.C1Ribbon.RibbonLabel
    Private RTBSegViewSelectedA As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedB As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedC As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedD As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedE As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedF As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedG As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedH As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedI As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegViewSelectedJ As C1.Win.C1Ribbon.RibbonToggleButton

    ''' <summary>
    ''' Node size uses three toggles (Small, Medium, Large). The maximum node and member counts come
    ''' from two RibbonNumericBox fields, which hold a numeric Value, so no text parsing is needed.
    ''' </summary>
    Private RTBSegAnalysisNodeSizeSmall As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegAnalysisNodeSizeMedium As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegAnalysisNodeSizeLarge As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBSegAnalysisMaxNodes As C1.Win.C1Ribbon.RibbonNumericBox
    Private RBSegAnalysisMaxMembers As C1.Win.C1Ribbon.RibbonNumericBox
    ''' <summary>
    ''' Three plain buttons (Default, Members, Contribution) that fire Click and hold no state.
    ''' </summary>
    Private RBSegAnalysisInDashboardDefault As C1.Win.C1Ribbon.RibbonButton
    Private RBSegAnalysisInDashboardMembers As C1.Win.C1Ribbon.RibbonButton
    Private RBSegAnalysisInDashboardContribution As C1.Win.C1Ribbon.RibbonButton

    ''' <summary>
    ''' A combo box for simple calculations and the RTBMenus toolbar. A RibbonComboBox exposes its
    ''' current Text and lists items in its drop-down.
    ''' </summary>
    Private RCBSimpleCalculations As C1.Win.C1Ribbon.RibbonComboBox
    Private RTBMenus As C1.Win.C1Ribbon.RibbonToolBar

    ''' <summary>
    ''' Simple colors: a combo box, a toolbar, and separate fore and back color pickers.
    ''' </summary>
    Private RCBSimpleColors As C1.Win.C1Ribbon.RibbonComboBox
    Private RTBSimpleColors As C1.Win.C1Ribbon.RibbonToolBar
    Private RCBSimpleForeColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private RCBSimpleBackColor As C1.Win.C1Ribbon.RibbonColorPicker

    ''' <summary>
    ''' Three display toggles (None, Simple, Icons), followed by a view toolbar and a measures
    ''' toolbar, each with its own combo box.
    ''' </summary>
    Private RTBNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSimple As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBIcons As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSimpleView As C1.Win.C1Ribbon.RibbonToolBar
    Private RCBSimpleView As C1.Win.C1Ribbon.RibbonComboBox
    Private RTBSimpleMeasures As C1.Win.C1Ribbon.RibbonToolBar
    Private RCBSimpleMeasures As C1.Win.C1Ribbon.RibbonComboBox

    Private RBSimpleDisplay As C1.Win.C1Ribbon.RibbonButton

    ''' <summary>
    ''' Icon choice: a combo box and a toolbar with three direction toggles, Down, Flat and Up.
    ''' </summary>
    Private RCBSimpleIcons As C1.Win.C1Ribbon.RibbonComboBox
    Private RTBSimpleIcons As C1.Win.C1Ribbon.RibbonToolBar
    Private RTBIconDown As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBIconFlat As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBIconUp As C1.Win.C1Ribbon.RibbonToggleButton

    ''' <summary>
    ''' Boolean flag, False for each new window until assigned. It sits with the sparkline fields
    ''' but is not a control.
    ''' </summary>
    Private mvarSnapshotChanged As Boolean
    ''' <summary>
    ''' Sparkline settings: four side toggles, a series combo box, four behaviour and trend toggles,
    ''' seven type toggles, seven show check boxes, and a colors combo box with one color picker.
    ''' </summary>
    Private RTBSparklineLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RCBSparklineSeries As C1.Win.C1Ribbon.RibbonComboBox
    Private RTBSparklineRankBehaviour As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineRankTrend As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineDataBehaviour As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineDataTrend As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineTypeLine As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineTypeColumn As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineTypeWinloss As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineTypeArea As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineTypeScatter As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineTypeTrendLine As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSparklineTypeTrendColumn As C1.Win.C1Ribbon.RibbonToggleButton
    ''' <summary>
    ''' The seven show options are RibbonCheckBox items, so high, low, negative, first, last,
    ''' markers and axis can be switched on in any mix.
    ''' </summary>
    Private RTBSparklineShowHigh As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBSparklineShowLow As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBSparklineShowNegative As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBSparklineShowFirst As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBSparklineShowLast As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBSparklineShowMarkers As C1.Win.C1Ribbon.RibbonCheckBox
    Private RTBSparklineShowAxis As C1.Win.C1Ribbon.RibbonCheckBox
    Private RCBSparklineColors As C1.Win.C1Ribbon.RibbonComboBox
    Private RCBSparklineColor As C1.Win.C1Ribbon.RibbonColorPicker

    ''' <summary>
    ''' A RibbonGallery with ten RibbonGalleryItem fields numbered 1 to 10. The numbers in the names
    ''' set no order; the order in which items are added to the gallery does.
    ''' </summary>
    Private RGGalleryTableStyle As C1.Win.C1Ribbon.RibbonGallery
    Private RGT_TableStyle1 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RGT_TableStyle2 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RGT_TableStyle3 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RGT_TableStyle4 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RGT_TableStyle5 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RGT_TableStyle6 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RGT_TableStyle7 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RGT_TableStyle8 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RGT_TableStyle9 As C1.Win.C1Ribbon.RibbonGalleryItem
    Private RGT_TableStyle10 As C1.Win.C1Ribbon.RibbonGalleryItem
    ''' <summary>
    ''' Save and Load are plain buttons placed beside the gallery fields.
    ''' </summary>
    Private RBTableStyleSave As C1.Win.C1Ribbon.RibbonButton
    Private RBTableStyleLoad As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' Boolean flag declared after the table-style controls; it starts False.
    ''' </summary>
    Private mvarStyleFieldChanged As Boolean

    ''' <summary>
    ''' Style labels for table, data, total and options, with buttons for row axis, column axis,
    ''' data cell, the two axis totals, the two data-cell totals and More.
    ''' </summary>
    Private RLSelectedStyleTable As C1.Win.C1Ribbon.RibbonLabel
    Private RLSelectedStyleData As C1.Win.C1Ribbon.RibbonLabel
    Private RLSelectedStyleTotal As C1.Win.C1Ribbon.RibbonLabel
    Private RLSelectedStyleOptions As C1.Win.C1Ribbon.RibbonLabel
    Private RBStlyeAxisRow As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeAxisColumn As C1.Win.C1Ribbon.RibbonButton
    Private RBStyleDataCell As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeAxisRowTotal As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeAxisColumnTotal As C1.Win.C1Ribbon.RibbonButton
    Private RBStyleDataCellRowTotal As C1.Win.C1Ribbon.RibbonButton
    Private RBStyleDataCellColumnTotal As C1.Win.C1Ribbon.RibbonButton
    Private RBStyleMore As C1.Win.C1Ribbon.RibbonButton

    ''' <summary>
    ''' Rank style: three labels and nine buttons (Absolute, Relative, Min, Max, Out, DataTrend,
    ''' DataActual, RankGraph, DataGraph).
    ''' </summary>
    Private RLSelectedStyleRank As C1.Win.C1Ribbon.RibbonLabel
    Private RLSelectedStyleRankData As C1.Win.C1Ribbon.RibbonLabel
    Private RLSelectedStyleRankGraph As C1.Win.C1Ribbon.RibbonLabel
    Private RBStlyeRankAbsolute As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeRankRelative As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeRankMin As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeRankMax As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeRankOut As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeRankDataTrend As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeRankDataActual As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeRankRankGraph As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeRankDataGraph As C1.Win.C1Ribbon.RibbonButton

    ''' <summary>
    ''' Border settings: a color picker, eight style toggles (None, Dotted, Double, Fillet, Flat,
    ''' Groove, Inset, Raised) and three direction toggles (Both, Horizontal, Vertical).
    ''' </summary>
    Private RLBorderColor As C1.Win.C1Ribbon.RibbonLabel
    Private RCBBorderColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private RLBorderStyle As C1.Win.C1Ribbon.RibbonLabel
    Private RBBorderNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBBorderDotted As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBBorderDouble As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBBorderFillet As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBBorderFlat As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBBorderGroove As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBBorderInset As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBBorderRaised As C1.Win.C1Ribbon.RibbonToggleButton
    Private lblBorderDirection As C1.Win.C1Ribbon.RibbonLabel
    Private RBBorderDirectionBoth As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBBorderDirectionHorizontal As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBBorderDirectionVertical As C1.Win.C1Ribbon.RibbonToggleButton
    ''' <summary>
    ''' Boolean flag; as an instance field it is False for every newly constructed window until code
    ''' sets it.
    ''' </summary>
    Private mvarFirstPass As Boolean


    ''' <summary>
    ''' Written with its Global-qualified name because Cydalio.Win.Connection, which is imported,
    ''' contains a Cube. Cydalio.Connectors.Olap, also imported, supplies one too, so a bare Cube
    ''' would be ambiguous. The field starts as Nothing.
    ''' </summary>
    Private mvarCube As Global.Cydalio.Connectors.Olap.Cube
    ''' <summary>
    ''' Five Boolean flags, all False when the form is constructed. Any flag meant to start True has
    ''' to be set explicitly.
    ''' </summary>
    Private mvarDialogOk As Boolean
    Private mvarIsShown As Boolean
    Private IsDocumentChanged As Boolean
    Private mvarIsApplicationClosing As Boolean
    Private mvarIsStartup As Boolean
    ''' <summary>
    ''' Typed by the IPowerPanel interface, so any implementer can be stored. It starts as Nothing
    ''' and needs a check before members are called on it.
    ''' </summary>
    Private mvarCaller As IPowerPanel
    ''' <summary>
    ''' A DockMultiReport reference, Nothing until assigned.
    ''' </summary>
    Private mvarDockMultiReport As DockMultiReport

End Class
