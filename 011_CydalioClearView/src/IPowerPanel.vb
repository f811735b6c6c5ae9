Option Compare Binary
Option Explicit On
Option Strict On
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.OLAP
''' <summary>
''' Combines every contract above, so one main-window object serves all panels. A member added
''' to any inherited interface must be implemented by every IPowerPanel. RunAction takes MyValue
''' ByRef, so the action can hand a different object back to the caller.
''' </summary>
Public Interface IPowerPanel
    Inherits ICurrentObjects, IStatusBar, IColorSchema, IImageList, IPivotGraphEvents, IPivotTableEvents, ISuperToolTip, IPivotGraph3DEvents, ILocalization, IFunctionClient, ISolutionClientObjects, ILicense, IReportingServices,
        IExecuteDocuments, ISmartPanel, IPivotGraphSettings, IExplorers


    ''' <summary>
    ''' Runs generic/typed sub Action<Of Object> inside PowerPanel
    ''' </summary>
    ''' <param name="MyValue"></param>
    ''' <remarks></remarks>
    Sub RunAction(ByRef MyValue As Object)

    ''' <summary>
    '''  Gets or sets Main Tab Alignment
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property MainTabAlignment() As System.Windows.Forms.TabAlignment

    ''' <summary>
    ''' Gets or sets Show Tabs
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property ShowTabs() As Boolean


    ''' <summary>
    ''' Gets or sets As Excel
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property SaveAsExcel() As Boolean

    ''' <summary>
    ''' On Language Changed
    ''' </summary>
    ''' <param name="MyValue"></param>
    ''' <remarks></remarks>
    Sub OnLanguageChanged(ByVal MyValue As LanguageEnum)

    ''' <summary>
    ''' Browse KPI`s
    ''' </summary>
    ''' <remarks></remarks>
    Sub BrowseKPIs()

    ''' <summary>
    ''' The side of a 2D graph that its legend takes (the distribution explorer's range graph starts with it)
    ''' </summary>
    ReadOnly Property Graph2DLegendPosition() As C1.Win.C1Chart.CompassEnum

End Interface
