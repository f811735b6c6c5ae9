''' <summary>
''' Report Chart Types
''' </summary>
''' <remarks></remarks>
Public Enum CurrentMemberGraphType

    ''' <summary>
    ''' The values are implicit, from PowerGraph = 0 to TrendValues = 8. Inserting a member shifts
    ''' all later values.
    ''' </summary>
    PowerGraph
    RankData
    TrendData
    TrendRank
    Segments
    Pareto
    RankTrend
    ActualValues
    TrendValues
    MultipleDataSerie
    Percent
    Percentage = Percent
    ''' <summary>The rank trend table's graphs of its current member (AdomdRankTrendTable.ParsePivotGraphs reads them from a saved query).</summary>
    Behaviour
    BehaviourChange
    BehaviourOverTime
    BehaviourChangeOverTime
    Trend
    TrendChange
    ''' <summary>The column and bar forms of the rank trend graph and the stacked column graphs, whose presets 011's PowerPanels.PivotGraphSetting picks.</summary>
    RankTrendColumn
    RankTrendBar
    ColumnPercentage
    ColumnStack
    ColumnStacked100

End Enum
