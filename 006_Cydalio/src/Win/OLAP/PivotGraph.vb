' Abstract base for pivot graph controls: it is itself a C1Chart and adds the query, color schema,
' license, tooltip and window interfaces. Derived classes must supply query execution, refresh,
' string building, query preparation for a panel ID and data label toggling. The protected fields
' below hold the properties, graph settings, data, owner and query that those overrides share.
Imports C1.Win.C1Chart
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Graph
Imports Cydalio.Solutions
Namespace Win.OLAP
Partial Public MustInherit Class PivotGraph
    Inherits C1.Win.C1Chart.C1Chart
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Olap.Data.IPivotGraph2D
    Implements Cydalio.Solutions.IQuery
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILicense
    Implements INewWindow
    Implements IRemoveFromOwner


    Public ImageList16 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Protected, so only this class and its subclasses can read or set these fields.
    ''' </summary>
    Protected mvarPivotProperties As Cydalio.Olap.Data.PivotProperties
    Protected mvarPivotGraphSetting As Cydalio.Common.Graph.PivotGraphSetting
    Protected mvarGraph2dType As Cydalio.Common.Graph.Graph2dType
    ''' <summary>
    ''' A second Graph2dType is kept beside mvarGraph2dType, so two graph types can be held at once.
    ''' </summary>
    Protected mvarGraph2dType2 As Cydalio.Common.Graph.Graph2dType
    Protected mvarPivotGraphData As Cydalio.Olap.Data.PivotGraphData
    ''' <summary>
    ''' Typed as Object, so any owner can be stored, and none of its members are checked at compile
    ''' time.
    ''' </summary>
    Protected mvarOwner As Object
    Protected PopupMenu As System.Windows.Forms.ContextMenuStrip
    Protected mvarType As Cydalio.Solutions.CurrentMemberGraphType
    ''' <summary>
    ''' A Boolean field starts as False until code sets it.
    ''' </summary>
    Protected mvarAxisY2Selected As Boolean
    Protected mvarColorSchema As Cydalio.Common.Constants.ColorSchemaEnum
    ''' <summary>
    ''' Like mvarAxisY2Selected, this starts as False until a subclass sets it.
    ''' </summary>
    Protected mvarCanFireEvents As Boolean
    Protected mvarPivotGraphQuery As Cydalio.Solutions.PivotGraphQuery


    '----------------------------------------------------------------
    'METHOD NAME: ExecuteQuery()
    '----------------------------------------------------------------
    Public MustOverride Sub ExecuteQuery() Implements Cydalio.Solutions.IQuery.ExecuteQuery

    '----------------------------------------------------------------
    'METHOD NAME: RefreshQuery()
    '----------------------------------------------------------------
    Public MustOverride Sub RefreshQuery() Implements Cydalio.Solutions.IQuery.RefreshQuery


    '----------------------------------------------------------------
    'METHOD NAME:BuildString() 
    '----------------------------------------------------------------
    Public MustOverride Function BuildString() As String


    '----------------------------------------------------------------
    'METHOD NAME:PreparePivotGraphQuery() 
    'PARAMETERS: PanelID 
    '----------------------------------------------------------------
    Public MustOverride Sub PreparePivotGraphQuery(ByVal MyPanelID As String) Implements IPivotGraph.PreparePivotGraphQuery
    '----------------------------------------------------------------
    'METHOD NAME: PrepareDataLabels()
    '----------------------------------------------------------------
    Public MustOverride Sub PrepareDataLabels(ByVal MyShow As Boolean)

    ''' <summary>
    ''' The graph itself: it is the chart its callers draw on.
    ''' </summary>
    Public ReadOnly Property Chart() As PivotGraph
        Get
            ' Returning Me means no wrapper or copy is made: changes made through Chart act on
            ' this control, and Chart Is Me holds for every instance.
            Return Me
        End Get
    End Property

End Class
End Namespace
