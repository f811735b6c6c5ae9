' Defines an abstract tab page for the docking control that every concrete report sheet must
' complete. It keeps protected state fields that subclasses share, and declares the members they
' must supply: language and color-schema members for the two implemented interfaces, image lists,
' enablement flags, and operations to execute, refresh, add, remove and clear groups and panels.
' Execute and RefreshAll each come in three overloads that work on the whole sheet, one viewer, or
' one panel.
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Cydalio.Common.Graph

''' <summary>
''' A base classs for all report sheets in the cockpit viewer comprised of panels and panel viewers
''' </summary>
Partial Public MustInherit Class CVReportSheet
    Inherits C1DockingTabPage
    Implements IColorSchema, ILocalization
#Region " Declarations - Constants - Vars - Abstract Members "

    Protected Const GRAPH_PANEL_VIEWER As String = "GraphViewer"
    Protected mvarMainPanel As SmartPanelGrouper
    Protected mvarReportSheetType As ReportSheetType
    Protected mvarCurrentPanel As SmartPanel
    Protected mvarCurrentEvent As CVDocumentEvents
    Protected mvarID As String
    Protected mvarSheetID As String
    Protected mvarFormatString As String
    Private mvarCascadePanels As CascadePanels

    ''' <summary>
    ''' The interface members are MustOverride here, so each concrete sheet supplies its own
    ''' language and color handling.
    ''' </summary>
    Public MustOverride Sub ResetLanguage() Implements ILocalization.ResetLanguage
    Public MustOverride Property Languages As LanguageEnum Implements ILocalization.Languages
    Public MustOverride Property ColorSchema As ColorSchemaEnum Implements IColorSchema.ColorSchema
    Public MustOverride ReadOnly Property ImageList16 As ImageList
    Public MustOverride ReadOnly Property ImageList32 As ImageList
    Public MustOverride ReadOnly Property SolutionPivotStyle As SolutionPivotStyle

    Public MustOverride ReadOnly Property IsAddGroupEnabled As Boolean
    Public MustOverride ReadOnly Property IsAddPanelEnabled As Boolean
    Public MustOverride ReadOnly Property IsRemoveGroupEnabled As Boolean
    Public MustOverride ReadOnly Property IsRemovePanelEnabled As Boolean
    Public MustOverride ReadOnly Property IsAllowCascadingEnabled As Boolean

    Public MustOverride Sub Execute()
    ''' <summary>
    ''' ByRef lets an implementation replace the caller's viewer reference, not only act on it.
    ''' </summary>
    Public MustOverride Sub Execute(ByRef MySmartPanelViewer As SmartPanelViewer)
    ''' <summary>
    ''' When MyParametersOnly is omitted it is False.
    ''' </summary>
    Public MustOverride Sub Execute(ByRef MySmartPanel As SmartPanel, Optional ByVal MyParametersOnly As Boolean = False)

    Public MustOverride Sub RefreshAll()
    Public MustOverride Sub RefreshAll(ByRef MySmartPanelViewer As SmartPanelViewer)
    Public MustOverride Sub RefreshAll(ByRef MySmartPanel As SmartPanel, Optional ByVal MyParametersOnly As Boolean = False)
    ''' <summary>
    ''' Being protected, only subclasses can raise events; the payload is untyped, so each event
    ''' kind sets what MyData holds.
    ''' </summary>
    Protected MustOverride Sub OnRaiseCurrentEvent(ByVal MyProperty As CVDocumentEvents, ByVal MyData As Object)

    Public MustOverride Sub AddGroup()
    Public MustOverride Sub AddPanel(ByVal MyViewer As SmartPanelViewer)
    Public MustOverride Sub AddPanel(ByVal MyIndex As Integer, ByVal MyViewer As SmartPanelViewer)
    ''' <summary>
    ''' The optional flags have opposite defaults: MyFire here defaults to True, while MyFireEvents
    ''' on ClearPanel defaults to False.
    ''' </summary>
    Public MustOverride Sub RemoveGroup(ByVal MyViewer As SmartPanelViewer, Optional ByVal MyFire As Boolean = True)
    Public MustOverride Sub RemovePanel(ByVal MyPanel As SmartPanel)
    Public MustOverride Sub ClearPanel(ByVal MyPanel As SmartPanel, Optional ByVal MyFireEvents As Boolean = False)

    Public MustOverride ReadOnly Property PivotGraphSettings() As PivotGraphSettings
    Public MustOverride Function GetReportSheet() As ReportSheetType
    Public MustOverride Function GetSQLData(ByVal MyDataSource As DataSource) As SQLData

    Public MustOverride Property CurrentEvent() As CVDocumentEvents

#End Region 'Declarations - Constants - Vars

End Class 'CVReportSheet
