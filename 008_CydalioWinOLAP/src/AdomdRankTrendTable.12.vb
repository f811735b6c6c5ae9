Imports System.Xml
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Common.Graph
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common.Strings
Imports Cydalio.BIAnalysis.RankStability
Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable
#Region "Query with Rank Quadrant graph info"
    Private Sub ParseRankQuadrantGraphs(ByVal aRankQuadrantQuery As RankQuadrantQuery)
        'Get nodes
        Dim MyRankQuadrantGraphsNode As XmlNode = aRankQuadrantQuery.RankQuadrantGraphsNode
        ' Without the graphs node nothing is parsed, even if the RankQuadrantGraphs list has
        ' entries.
        If MyRankQuadrantGraphsNode Is Nothing Then Exit Sub
        'Iterate ranktrend graphs
        Dim i As Integer
        ' The loop index is passed along with each graph, so its position in the list goes with
        ' it; an empty list parses nothing.
        For i = 0 To aRankQuadrantQuery.RankQuadrantGraphs.Count - 1
            'Parse rank graph
            ParseRankQuadrantGraph(aRankQuadrantQuery.RankQuadrantGraphs(i), i)
        Next
    End Sub
    'Parse pivot graph nodes
    Private Sub ParsePivotGraphs(ByVal aRankQuadrantQuery As RankQuadrantQuery)
        'Create pivot graph parameters
        RegisterPivotParams()
        'Get nodes
        Dim MyPivotGraphsNode As XmlNode = aRankQuadrantQuery.PivotGraphsNode
        ' The pivot parameters are registered before this check, so they exist even when there are
        ' no pivot graphs; query dates are then not set.
        If MyPivotGraphsNode Is Nothing Then Exit Sub
        'Iterate pivot graphs
        Dim i As Integer
        For i = 0 To aRankQuadrantQuery.PivotGraphs.Count - 1
            'Set new listindex
            Dim MyPivotGraphSetting As PivotGraphSetting
            'Create new pivot graph and add to pivot graphs
            Dim mypivotGraph As PivotGraph = PivotGraphs.Create
            Dim MyListIndex As Integer = PivotGraphs.Add(mypivotGraph)
            mypivotGraph.PivotGraphSetting = New PivotGraphSetting(MyPivotGraphSetting)
            'Add pivot graph captions
            mypivotGraph.Caption = AggCaptionString(aRankQuadrantQuery.PivotGraphs(i).Captions).Caption
            mypivotGraph.UniqueName = MyPivotGraphSetting.PivotName.ToUpper
            mypivotGraph.PivotProperties.SetProperty(PivotConst.PropListIndex, GetType(Int32), MyListIndex)
            'Add to pivot graphs collection
            PivotGraphs.Add(mypivotGraph)
        Next
        'Set query dates on pivot graphs
        SetQueryDates(PivotGraphSettings, aRankQuadrantQuery.FilterData)
    End Sub
#End Region

    ''' <summary>
    ''' Carries a cell set together with an error and two flags, so a result and its failure arrive
    ''' through one call.
    ''' </summary>
    Private Delegate Sub GUICellSet(ByVal MyCellSet As CellSet, ByVal MyLastError As ApplicationError, ByVal MyIsInternalQuery As Boolean, ByVal MyRebuild As Boolean)
End Class
