Namespace Win.OLAP
''' <summary>
'''   Used to change the style of the Datatable
''' </summary>
Public Enum PivotTableStyles
    'Fixed
    Style_RowAxis
    ''' <summary>
    ''' Style_RowAxis is 0, and each style below takes the next integer across all group comments.
    ''' </summary>
    Style_RowAxisTotal
    Style_ColumnAxis
    Style_ColumnAxisTotal
    Style_RowColumnAxis
    Style_DataCells
    Style_RowDataCellsTotal
    Style_ColumnDataCellsTotal
    Style_FixedRowSum
    Style_FixedColumnSum
    Style_DataSum

    'Segmentation Styles
    Style_SegmentationA
    ''' <summary>
    ''' SegmentationA through SegmentationJ are ten consecutive values.
    ''' </summary>
    Style_SegmentationB
    Style_SegmentationC
    Style_SegmentationD
    Style_SegmentationE
    Style_SegmentationF
    Style_SegmentationG
    Style_SegmentationH
    Style_SegmentationI
    Style_SegmentationJ

    'Sums
    Style_SumsLeft
    ''' <summary>
    ''' Sums, Averages and both PercentIn groups order sides as Left, Right, Bottom, Top.
    ''' </summary>
    Style_SumsRight
    Style_SumsBottom
    Style_SumsTop

    ' Averages
    Style_AverageLeft
    Style_AverageRight
    Style_AverageBottom
    Style_AverageTop

    ' PercentInSet
    Style_PercentInSetLeft
    Style_PercentInSetRight
    Style_PercentInSetBottom
    Style_PercentInSetTop

    ' PercentInSeries
    Style_PercentInSeriesLeft
    Style_PercentInSeriesRight
    Style_PercentInSeriesBottom
    Style_PercentInSeriesTop

    ' Max
    Style_MaxRight
    ''' <summary>
    ''' From Max onward the side order is Right, Left, Top, Bottom, so an offset from a group's
    ''' first value means different sides in different groups.
    ''' </summary>
    Style_MaxLeft
    Style_MaxTop
    Style_MaxBottom

    ' Min
    Style_MinRight
    Style_MinLeft
    Style_MinTop
    Style_MinBottom

    ' Rank
    Style_RankRight
    Style_RankLeft
    Style_RankTop
    Style_RankBottom

    ' Difference
    Style_DifferenceRight
    Style_DifferenceLeft
    Style_DifferenceTop
    Style_DifferenceBottom

    ' Standard Deviation
    Style_STDDevRight
    Style_STDDevLeft
    Style_STDDevTop
    Style_STDDevBottom

    ' Occurences
    Style_OccurencesRight
    Style_OccurencesLeft
    Style_OccurencesTop
    Style_OccurencesBottom

    ' Time Series
    Style_SparkLinesRight
    Style_SparkLinesLeft
    Style_SparkLinesTop
    Style_SparkLinesBottom

    'Absolute
    Style_RankAbsolute

    'Relative
    Style_RankRelative

    'RankGraph
    Style_RankGraph

    'RankSkyBlue
    Style_RankSkyBlue

    'RankCoral
    Style_RankCoral

    'RankGoldenRod
    Style_RankGoldenRod

    'Data
    Style_DataActual
    ''' <summary>
    ''' The data styles end the enum, so new styles go after Style_DataGraph to keep existing
    ''' values.
    ''' </summary>
    Style_DataTrend
    Style_DataGraph
End Enum

''' <summary>
'''   Used to change the color of the sparkline
''' </summary>
Public Enum SparklineColors
    Sparkline
    High
    Low
    Marker
    First
    Last
    Win
    Loss
    TrendUp
    TrendDown
    Axis
    Negative
End Enum

''' <summary>
'''   Used to change the shape of the sparkline
''' </summary>
Public Enum SparklineShape
    Circle
    Square
End Enum

''' <summary>
'''   Used to change the type of the sparkline
''' </summary>
Public Enum SparklineType
    ''' <summary>
    ''' None is 0, so an unset sparkline type is None.
    ''' </summary>
    None
    Line
    Column
    Winloss
    Area
    Points
    TrendLine
    TrendColumn
    Bar = Column
    TrendBar = TrendColumn
End Enum

''' <summary>
'''   Used to set the Scaling of the Sparkline Y Axis
''' </summary>
Public Enum SparklineScaling
    ''' <summary>
    ''' Linear is 0 and is the unset value, and logarithmic scaling has no defined position for zero
    ''' or negative values.
    ''' </summary>
    Linear
    Logarithmic
End Enum

''' <summary>
''' Only values 0 to 3 are sides, ordered Left, Right, Top, Bottom, unlike both PivotTableStyles
''' side orders.
''' </summary>
Public Enum SparklinePosition
    Left
    Right
    Top
    Bottom
    RankBehaviour
    RankTrend
    DataBehaviour  ' 6 
    DataTrend
End Enum
End Namespace
