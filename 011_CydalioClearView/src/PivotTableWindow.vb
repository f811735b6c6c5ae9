' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Option Strict Off

Imports Cydalio
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Utility
Imports Cydalio.Solutions
Imports Cydalio.Solutions.CubeProperty
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports PowerPanels.Common.PowerPanel
Imports PowerPanels.Repositories
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements ISegmentationControlEvents
    Implements IDistributionAnalysisEvents
    Implements IPivotTableEvents
    Implements IColorSchema
    Implements ILocalization
    Implements ISuperToolTip
    Implements IImageList

    ''' <summary>
    ''' The controls declared from here are plain Private without WithEvents, so no Handles clause
    ''' can name them. Their events have to be wired with AddHandler. A control moved between this
    ''' list and the Friend WithEvents list needs its handlers moved the same way.
    ''' </summary>
    Private RLExceptionTop As C1.Win.C1Ribbon.RibbonLabel
    ''' <summary>
    ''' RBExceptionTop10Items is one of four buttons sharing the Top prefix. The Bottom set mirrors
    ''' those four, and the Average set has two (Above and Below). Each is a separate field with no
    ''' array tying them together, so code that treats a set as a whole has to name every button.
    ''' Like every reference field, each starts as Nothing, so an AddHandler on it before it is
    ''' assigned raises a NullReferenceException.
    ''' </summary>
    Private RBExceptionTop10Items As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionTop25Items As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionTop10Percent As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionTop25Percent As C1.Win.C1Ribbon.RibbonButton
    Private RLExceptionBottom As C1.Win.C1Ribbon.RibbonLabel
    Private RBExceptionBottom10Items As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionBottom25Items As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionBottom10Percent As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionBottom25Percent As C1.Win.C1Ribbon.RibbonButton
    Private RLExceptionAverage As C1.Win.C1Ribbon.RibbonLabel
    Private RBExceptionAverageAbove As C1.Win.C1Ribbon.RibbonButton
    Private RBExceptionAverageBelow As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' The nine numbered format buttons, More and Remove are eleven independent fields. Adding a
    ''' tenth numbered format means declaring a new field and wiring its handler by hand, because
    ''' nothing iterates over a collection of them.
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
    Private RLDatabarsType As C1.Win.C1Ribbon.RibbonLabel
    ''' <summary>
    ''' The three data bar toggle buttons (None, Series, Set) each keep their own Pressed state. No
    ''' RibbonToggleGroup is declared for them, so any rule that only one is pressed at a time has
    ''' to be kept where they are built or in their handlers.
    ''' </summary>
    Private RBDataBarsNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBDataBarsSeries As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBDataBarsSet As C1.Win.C1Ribbon.RibbonToggleButton
    Private RLDatabarsColor As C1.Win.C1Ribbon.RibbonLabel
    ''' <summary>
    ''' RCBDataBarsLineColor and RCBDataBarsFillColor are two color pickers, and each holds its own
    ''' selected color. Code that needs both colors together must read both pickers, because neither
    ''' updates the other.
    ''' </summary>
    Private RCBDataBarsLineColor As C1.Win.C1Ribbon.RibbonColorPicker
    Private RCBDataBarsFillColor As C1.Win.C1Ribbon.RibbonColorPicker
    ''' <summary>
    ''' The icon set toggles repeat the None, Series and Set shape of the data bar toggles.
    ''' RBIconSetsView is a plain RibbonButton instead, so it has no Pressed state to read.
    ''' </summary>
    Private RBIconSetsNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBIconSetsSeries As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBIconSetsSet As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBIconSetsView As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' Every component added to this container is disposed when the container is disposed.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' From here the fields are Friend WithEvents. Code anywhere in the assembly can reach them,
    ''' and a method in any part of this partial class can handle their events through a Handles
    ''' clause. When a new instance is assigned to one of these fields, every Handles-wired handler
    ''' moves from the old object to the new one; the plain Private fields get no such rewiring.
    ''' </summary>
    Friend WithEvents RGPivotOptionsMore As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RBPivotSwapAxis As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RSBPivotOptions As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents MenuHelp As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' The row, column and filter axis groups are three separate RibbonGroup fields. A change made
    ''' to one of them does not reach the other two.
    ''' </summary>
    Friend WithEvents RGPivotDataRowAxis As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPivotDataColumnAxis As C1.Win.C1Ribbon.RibbonGroup
    Friend WithEvents RGPivotDataFilterAxis As C1.Win.C1Ribbon.RibbonGroup
    ''' <summary>
    ''' RCTAnalysis is a RibbonContextualTabGroup and RTConditionalAnalysis is a RibbonTab. Both are
    ''' WithEvents, so their events can be handled by name, unlike the distribution and segmentation
    ''' controls declared after them.
    ''' </summary>
    Friend WithEvents RCTAnalysis As C1.Win.C1Ribbon.RibbonContextualTabGroup
    Friend WithEvents RTConditionalAnalysis As C1.Win.C1Ribbon.RibbonTab
    ''' <summary>
    ''' Plain Private again from here: events of these distribution, segmentation and style controls
    ''' can only be wired with AddHandler, never through Handles.
    ''' </summary>
    Private RSBDistributionSelected As C1.Win.C1Ribbon.RibbonSplitButton
    ''' <summary>
    ''' RSBDistributionSelected and RBDistributionExplorer are split buttons, so each has a main
    ''' button part and its own dropdown items. The check-all, uncheck-all, run, show-ranges and
    ''' show-range-data entries are plain buttons with no pressed state.
    ''' </summary>
    Private RBDistributionCheckAll As C1.Win.C1Ribbon.RibbonButton
    Private RBDistributionUnCheckAll As C1.Win.C1Ribbon.RibbonButton
    Private RBDistributionRun As C1.Win.C1Ribbon.RibbonButton
    Private RBDistributionExplorer As C1.Win.C1Ribbon.RibbonSplitButton
    Private RBDistributionShowRanges As C1.Win.C1Ribbon.RibbonButton
    Private RBDistributionShowRangeData As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' The low-area fields come in declaration order as a toolbar, a label, a toggle group and five
    ''' toggle buttons, then a second toolbar with a label and a color picker. The high-area fields
    ''' below repeat this shape field for field, so a change to one side usually needs the same
    ''' change on the other.
    ''' </summary>
    Private RTLowAreaSegments As C1.Win.C1Ribbon.RibbonToolBar
    Private RLLowAreaSegments As C1.Win.C1Ribbon.RibbonLabel
    Private RTGLowAreaSegments As C1.Win.C1Ribbon.RibbonToggleGroup
    ''' <summary>
    ''' The numeric suffixes exist only in the field names. Nothing in these declarations gives a
    ''' toggle a numeric value, so code that needs the number has to map each field to it
    ''' explicitly.
    ''' </summary>
    Private RTBLowAreaSegments_5 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBLowAreaSegments_10 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBLowAreaSegments_15 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBLowAreaSegments_20 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBLowAreaSegments_25 As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTLowAreaColor As C1.Win.C1Ribbon.RibbonToolBar
    Private RLLowAreaEndColor As C1.Win.C1Ribbon.RibbonLabel
    ''' <summary>
    ''' RCPLowAreaColor is the only color picker in the low-area set. RCPHighAreaColor plays the
    ''' same role for the high-area set, and the two pickers hold their colors independently.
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
    ''' RTBParameter is a toolbar declared ahead of a label, the RibbonMenu RMParameters, the toggle
    ''' group RTGParameters and fourteen parameter toggle buttons. As with the segment toggles, the
    ''' numbers in their names are not turned into values anywhere in these declarations.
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
    ''' The reference color has its own toolbar, label and color picker, kept apart from the
    ''' low-area and high-area pickers. Its selected color is read from RCPReferenceColor alone.
    ''' </summary>
    Private RTBReferenceColor As C1.Win.C1Ribbon.RibbonToolBar
    Private RLReferenceColor As C1.Win.C1Ribbon.RibbonLabel
    Private RCPReferenceColor As C1.Win.C1Ribbon.RibbonColorPicker
    ''' <summary>
    ''' RTGReportType is a toggle group declared ahead of the three display toggle buttons Simple,
    ''' Pivot and Table. The three show/hide entries after them are check boxes, and each check box
    ''' keeps its own Checked state.
    ''' </summary>
    Private RTGReportType As C1.Win.C1Ribbon.RibbonToggleGroup
    Private MenuPivotDisplaySimple As C1.Win.C1Ribbon.RibbonToggleButton
    Private MenuPivotDisplayPivot As C1.Win.C1Ribbon.RibbonToggleButton
    Private MenuPivotDisplayTable As C1.Win.C1Ribbon.RibbonToggleButton
    Private MenuPivotShowHideHeaders As C1.Win.C1Ribbon.RibbonCheckBox
    Private MenuPivotShowHideRows As C1.Win.C1Ribbon.RibbonCheckBox
    Private MenuPivotShowHideColumns As C1.Win.C1Ribbon.RibbonCheckBox
    ''' <summary>
    ''' There are eight function labels: one static and one dynamic label for each of the four sides
    ''' (Top, Bottom, Left and Right).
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
    ''' Each side (Top, Bottom, Left, Right) gets the same twelve toggle buttons in the same order:
    ''' ten static functions followed by two dynamic ones, for 48 fields in all. A function added to
    ''' one side needs a matching field on each of the other three sides to keep the four sets
    ''' parallel.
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
    Private RTBDynamicFunctionsSumsTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsAverageTop As C1.Win.C1Ribbon.RibbonToggleButton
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
    Private RTBDynamicFunctionsSumsBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsAverageBottom As C1.Win.C1Ribbon.RibbonToggleButton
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
    Private RTBDynamicFunctionsSumsLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsAverageLeft As C1.Win.C1Ribbon.RibbonToggleButton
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
    Private RTBDynamicFunctionsSumsRight As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBDynamicFunctionsAverageRight As C1.Win.C1Ribbon.RibbonToggleButton
    ''' <summary>
    ''' RSBSegSelectedMeasure is a split button with its own dropdown items. The three segmentation
    ''' type toggles (Simple, Contribution, Members) are separate from the four plain view buttons
    ''' that follow them.
    ''' </summary>
    Private RSBSegSelectedMeasure As C1.Win.C1Ribbon.RibbonSplitButton
    Private RTBSegTypeSimple As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegTypeContribution As C1.Win.C1Ribbon.RibbonToggleButton
    Private RTBSegTypeMembers As C1.Win.C1Ribbon.RibbonToggleButton
    Private RBSegViewSimulationSource As C1.Win.C1Ribbon.RibbonButton
    Private RBSegViewDefault As C1.Win.C1Ribbon.RibbonButton
    Private RBSegViewContribution As C1.Win.C1Ribbon.RibbonButton
    Private RBSegViewMembers As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' RTSegViewSelected is a toolbar declared ahead of the label RLSegViewSegments and ten toggle
    ''' buttons lettered A to J. Because the letters appear only in the names, code that picks a
    ''' toggle by position has to list the fields in that order itself.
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
    ''' RGGalleryTableStyle is a gallery, and ten RibbonGalleryItem fields follow it. Each item is
    ''' its own field, so an eleventh style needs a new declaration.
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
    ''' The save and load buttons are plain buttons, separate from the gallery items, and carry no
    ''' selection state of their own.
    ''' </summary>
    Private RBTableStyleSave As C1.Win.C1Ribbon.RibbonButton
    Private RBTableStyleLoad As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' Starts False until code sets it.
    ''' </summary>
    Private mvarStyleFieldChanged As Boolean
    ''' <summary>
    ''' The four style labels (Table, Data, Total, Options) are RibbonLabel fields. Their displayed
    ''' text changes only when code assigns it.
    ''' </summary>
    Private RLSelectedStyleTable As C1.Win.C1Ribbon.RibbonLabel
    Private RLSelectedStyleData As C1.Win.C1Ribbon.RibbonLabel
    Private RLSelectedStyleTotal As C1.Win.C1Ribbon.RibbonLabel
    Private RLSelectedStyleOptions As C1.Win.C1Ribbon.RibbonLabel
    ''' <summary>
    ''' The axis, data cell and total style buttons make eight fields, plus RBStyleMore. Each is a
    ''' plain RibbonButton, so none of them can report which style area is currently chosen.
    ''' </summary>
    Private RBStlyeAxisRow As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeAxisColumn As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeAxisBoth As C1.Win.C1Ribbon.RibbonButton
    Private RBStyleDataCell As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeAxisRowTotal As C1.Win.C1Ribbon.RibbonButton
    Private RBStlyeAxisColumnTotal As C1.Win.C1Ribbon.RibbonButton
    Private RBStyleDataCellRowTotal As C1.Win.C1Ribbon.RibbonButton
    Private RBStyleDataCellColumnTotal As C1.Win.C1Ribbon.RibbonButton
    Private RBStyleMore As C1.Win.C1Ribbon.RibbonButton
    ''' <summary>
    ''' Back to Friend WithEvents. Unlike the plain Private controls above, these border controls
    ''' can be wired through Handles clauses.
    ''' </summary>
    Friend WithEvents RLBorderColor As C1.Win.C1Ribbon.RibbonLabel
    ''' <summary>
    ''' RCBBorderColor is the only border color picker, so one color serves every border style and
    ''' direction chosen below.
    ''' </summary>
    Friend WithEvents RCBBorderColor As C1.Win.C1Ribbon.RibbonColorPicker
    Friend WithEvents RLBorderStyle As C1.Win.C1Ribbon.RibbonLabel
    ''' <summary>
    ''' There are eight border style toggle buttons, from None to Raised. Each keeps its own Pressed
    ''' state, and no toggle group is declared for them.
    ''' </summary>
    Friend WithEvents RBBorderNone As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBBorderDotted As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBBorderDouble As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBBorderFillet As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBBorderFlat As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBBorderGroove As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBBorderInset As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBBorderRaised As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents lblBorderDirection As C1.Win.C1Ribbon.RibbonLabel
    ''' <summary>
    ''' The three border direction toggles (Both, Horizontal, Vertical) are separate from the eight
    ''' style toggles, so a direction and a style can be pressed at the same time.
    ''' </summary>
    Friend WithEvents RBBorderDirectionBoth As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBBorderDirectionHorizontal As C1.Win.C1Ribbon.RibbonToggleButton
    Friend WithEvents RBBorderDirectionVertical As C1.Win.C1Ribbon.RibbonToggleButton

    ''' <summary>
    ''' Starts as Nothing, like every reference field, so any member reached through mvarCube before
    ''' it is assigned raises a NullReferenceException.
    ''' </summary>
    Private mvarCube As Cydalio.Connectors.Olap.Cube
    ''' <summary>
    ''' Like every Boolean field, mvarDialogOk starts False, so any read before code assigns it
    ''' returns False.
    ''' </summary>
    Private mvarDialogOk As Boolean
    ''' <summary>
    ''' mvarIsShown also starts False. Because the class is Partial, this field and every field
    ''' above are shared by all parts of the class.
    ''' </summary>
    Private mvarIsShown As Boolean
    ''' <summary>
    ''' Nothing until assigned; code that uses the parser builder must not run before it is set.
    ''' </summary>
    Private mvarParserBuilder As Cydalio.OlapParser.ParserBuilder

#Region " Source Properties"
    ''' <summary>
    ''' Nothing until a data source is assigned, so reads must allow for Nothing.
    ''' </summary>
    Private mvarDataSource As Cydalio.Solutions.DataSource

#End Region

#Region " PivotTable Properties"

#End Region

    ''' <summary>
    ''' Declared without WithEvents, so no events from the caller are handled through this field. It
    ''' is Nothing until assigned.
    ''' </summary>
    Private mvarCaller As IPowerPanel
End Class
