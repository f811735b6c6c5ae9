' Declares, as one part of the partial PowerWindow ribbon form, the ribbon controls for chart axis
' settings: toggle buttons, toggle groups, a label, a plain button and a menu. Each is held in a
' WithEvents field, so methods in the class can bind to its events with Handles clauses. The
' fields are Nothing until they are assigned.
Imports C1.C1Report
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon

Imports System.Data.SqlClient
Imports System.IO.File
Imports System.Security.Cryptography

Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis.Segmentation.Repositories.Common

Imports Cydalio.BIAnalysis.SmartPanels.Repositories.Common

Imports System.Runtime.Serialization.Formatters.Binary

Imports C1.Win.C1SuperTooltip

Imports Lormetro.Common.Net2
Imports Lormetro.Client.Net2

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements ISQLTableEvents
    Implements ISegmentationControlEvents
    Implements IStatusBar
    Implements IRankTrendTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IPivotGraph3DEvents
    Implements IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements IImageList
    Implements ISuperToolTip
    Implements ILocalization
    Implements IColorSchema

#Region " X-Axis Ribbon Events "
    Private WithEvents RTBAxisXRightLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RLAxisXLabels As C1.Win.C1Ribbon.RibbonLabel
    ''' <summary>
    ''' A RibbonToggleGroup lets only one of its member buttons be pressed at a time.
    ''' </summary>
    Private WithEvents RTGAxisXLabels As C1.Win.C1Ribbon.RibbonToggleGroup
    Private WithEvents RTBAxisXNoLabels As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisXLabelsTop As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisXLabelsBottom As C1.Win.C1Ribbon.RibbonToggleButton
    ''' <summary>
    ''' This is a plain RibbonButton, not a toggle, so it raises Click without keeping a pressed
    ''' state.
    ''' </summary>
    Private WithEvents RTBAxisXMoreOptions As C1.Win.C1Ribbon.RibbonButton

#End Region

#Region " Y-Axis Ribbon Events "
    ''' <summary>
    ''' A RibbonMenu shows its items in a drop-down rather than directly on the ribbon.
    ''' </summary>
    Private WithEvents RMAxisY As C1.Win.C1Ribbon.RibbonMenu
    Private WithEvents RTGAxisY As C1.Win.C1Ribbon.RibbonToggleGroup
    Private WithEvents RTBAxisYNone As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisYTopBottom As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisYBottomTop As C1.Win.C1Ribbon.RibbonToggleButton
    ''' <summary>
    ''' This toggle group is separate from RTGAxisY. Exclusive selection applies within each group,
    ''' so one button in each group can be pressed at the same time.
    ''' </summary>
    Private WithEvents RTGAxisYLabels As C1.Win.C1Ribbon.RibbonToggleGroup
    Private WithEvents RTBAxisYNoLabels As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisYLabelsLeft As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBAxisYLabelsRight As C1.Win.C1Ribbon.RibbonToggleButton

#End Region


End Class
