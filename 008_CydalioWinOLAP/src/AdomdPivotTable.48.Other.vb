' Builds pivot graphs for the table from a primary set of measures and an optional secondary set.
' GetPivotGraphData picks the data builder that matches the query usage mode. GetPivotGraph
' creates an AdomdPivotGraph, fills it with that data and with pipe-joined measure names, and
' stores the name lists in the graph's properties. It then adds the graph to PivotGraphs before
' returning it. Any exception along the way is swallowed, and the caller gets Nothing.
Imports Cydalio.Common.Strings
Imports Cydalio.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Graph

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Dynamic and XMLA modes each have their own builder. Any other mode returns Nothing, which
    ''' leaves the graph with no data.
    ''' </summary>
    Private Overloads Function GetPivotGraphData(ByVal MyPrimaryMeasures As PivotMeasures, ByVal MySecondaryMeasures As PivotMeasures) As PivotGraphData
        Select Case Me.QueryUsageMode
            Case QueryUsageMode.Dynamic
                Return GetPivotGraphDataDynamic(MyPrimaryMeasures, MySecondaryMeasures)
            Case QueryUsageMode.XMLA
                Return GetPivotGraphDataXMLA(MyPrimaryMeasures, MySecondaryMeasures)
            Case Else
                Return Nothing
        End Select
    End Function
    Public Overrides Function GetPivotGraph(ByVal MyPivotGraphSetting As PivotGraphSetting, ByVal MyPrimaryMeasures As PivotMeasures, _
                           ByVal MySecondaryMeasures As PivotMeasures) As PivotGraph
        Try
            ' Nothing and an empty collection both count as "no measures". Without primary
            ' measures the method skips both branches and returns Nothing, even when secondary
            ' measures are present.
            Dim ThereArePrimaryMeasures As Boolean = MyPrimaryMeasures IsNot Nothing AndAlso MyPrimaryMeasures.Count > 0
            Dim ThereAreSecondaryMeasures As Boolean = MySecondaryMeasures IsNot Nothing AndAlso MySecondaryMeasures.Count > 0


            If ThereArePrimaryMeasures Then
                If ThereAreSecondaryMeasures Then
                    Dim graph As New AdomdPivotGraph(Me, CurrentMemberGraphType.MultipleFullSynchronized)
                    graph.PivotGraphSetting = MyPivotGraphSetting
                    graph.GraphData = GetPivotGraphData(MyPrimaryMeasures, MySecondaryMeasures)
                    Dim Measures As New CVStrings
                    For Each M As PivotMeasure In MyPrimaryMeasures
                        Measures.Add(M.Name)
                        ' A separator is added only when the string already has content, so
                        ' measures A and B give "A|B". MeasureUniqueNames keeps growing through
                        ' the secondary loop below, so it ends up holding both sets, for example
                        ' "A|B|C".
                        If Not String.IsNullOrEmpty(graph.MeasureUniqueNames) Then graph.MeasureUniqueNames &= "|"
                        graph.MeasureUniqueNames &= M.Name
                        If Not String.IsNullOrEmpty(graph.PrimaryMeasureNames) Then graph.PrimaryMeasureNames &= "|"
                        graph.PrimaryMeasureNames &= M.Name
                    Next
                    ' The primary name list is stored under the key "PivotMeasures", which is the
                    ' type name.
                    graph.Properties.SetValue(GetType(PivotMeasures).Name, GetType(String), Measures)
                    Measures = New CVStrings
                    For Each M As PivotMeasure In MySecondaryMeasures
                        Measures.Add(M.Name)
                        If Not String.IsNullOrEmpty(graph.MeasureUniqueNames) Then graph.MeasureUniqueNames &= "|"
                        graph.MeasureUniqueNames &= M.Name
                        If Not String.IsNullOrEmpty(graph.SecondaryMeasureNames) Then graph.SecondaryMeasureNames &= "|"
                        graph.SecondaryMeasureNames &= M.Name
                    Next
                    ' The secondary names go under a literal key, kept apart from the primary
                    ' list.
                    graph.Properties.SetValue("SecondaryMeasures", GetType(String), Measures)
                    ' The graph is registered on the table before it is returned, so the table and
                    ' the caller hold the same instance.
                    Me.PivotGraphs.Add(graph)
                    Return graph
                End If

                ' Primary-only path. It uses the single-argument GetPivotGraphData overload and
                ' leaves SecondaryMeasureNames untouched.
                Dim graph2 As New AdomdPivotGraph(Me, CurrentMemberGraphType.MultipleFullSynchronized)
                graph2.PivotGraphSetting = MyPivotGraphSetting
                graph2.GraphData = GetPivotGraphData(MyPrimaryMeasures)
                Dim Measures2 As New CVStrings
                For Each M As PivotMeasure In MyPrimaryMeasures
                    Measures2.Add(M.Name)
                    If Not String.IsNullOrEmpty(graph2.MeasureUniqueNames) Then graph2.MeasureUniqueNames &= "|"
                    graph2.MeasureUniqueNames &= M.Name
                    If Not String.IsNullOrEmpty(graph2.PrimaryMeasureNames) Then graph2.PrimaryMeasureNames &= "|"
                    graph2.PrimaryMeasureNames &= M.Name
                Next
                graph2.Properties.SetValue(GetType(PivotMeasures).Name, GetType(String), Measures2)
                Me.PivotGraphs.Add(graph2)
                Return graph2
            End If
        Catch ex As Exception
        End Try
        ' Reached when there are no primary measures and also after any caught exception, so
        ' callers cannot tell these two cases apart.
        Return Nothing
    End Function

End Class
