' Defines a graph contract with a single query-preparation step keyed by panel ID. A 2D variant
' extends it with settings, chart type, member-graph type and data. A 3D variant carries only its
' 3D settings.
Namespace Olap.Data
Public Interface IPivotGraph

#Region "Versions Methods/Functions "
    Sub PreparePivotGraphQuery(MyPanelID As String)
#End Region

End Interface

Public Interface IPivotGraph2D
    Inherits IPivotGraph

#Region "Versions Properties "
    Property PivotGraphSetting() As Common.Graph.PivotGraphSetting
    Property Graph2dType() As Common.Graph.Graph2dType
    ReadOnly Property Graph2dType2() As Common.Graph.Graph2dType
    ReadOnly Property Type() As Solutions.CurrentMemberGraphType
    Property PivotGraphData() As PivotGraphData
#End Region

End Interface

Public Interface IPivotGraph3D
    Inherits IPivotGraph

#Region "Versions Properties "
    Property PivotGraph3DSetting() As Common.Graph.PivotGraph3DSetting
#End Region

End Interface
End Namespace
