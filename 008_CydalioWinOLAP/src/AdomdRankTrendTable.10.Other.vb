' Builds a graph for the dimension view's current member, adds it to the table's PivotGraphs
' collection and returns it. It returns Nothing when there is no dimension view or no current
' member, or when any step throws.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Common.Functions
Imports Cydalio.Common.Strings

Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable

    Public Overrides Function GetPivotGraph(ByVal MyPivotGraphSetting As Cydalio.Common.Graph.PivotGraphSetting, _
                                            ByVal MyQuery As Solutions.PivotGraphQuery) As PivotGraph
        Dim Graph As PivotGraph = Nothing
        If Me.DimensionView Is Nothing Then Return Nothing
        If Me.DimensionView.CurrentMember Is Nothing Then Return Nothing
        Try
            'set graph info
            Dim NewGraph As New CurrentMemberGraph(Me, MyQuery.Type)
            NewGraph.SetPivotGraphSetting(MyPivotGraphSetting)
            Dim MyCVString As New Cydalio.Common.Strings.CVStrings
            MyCVString.Add(Me.DimensionView.CurrentMember.Caption)
            NewGraph.SetPivotTable(Me.DimensionView.CurrentMember.PivotTable)
            NewGraph.Caption = Me.DimensionView.CurrentMember.Caption
            ' The measure history entry is keyed by the PivotMeasures type name and holds a
            ' one-item string list with the current member's caption.
            NewGraph.PivotHistoricalData.Add(GetType(Cydalio.Olap.Data.PivotMeasures).Name, GetType(String), MyCVString)
            Me.PivotGraphs.Add(NewGraph)
            Graph = NewGraph
        Catch ex As Exception
            Graph = Nothing
        End Try
        'return an instance
        Return Graph
    End Function

End Class
