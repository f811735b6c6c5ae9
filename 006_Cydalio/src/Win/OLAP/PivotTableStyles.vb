' Enumerates the cell style slots of a pivot grid and the sparkline options used alongside them.
' The first block takes implicit values 0 to 73 in declaration order, from Style_RowAxis through
' Style_DataGraph. Everything after it is either an alias or a number pinned as an offset from
' Style_DataGraph. Many aliases share a value, so a stored number cannot show which name was used,
' and a Select Case runs only its first arm matching a shared value.
Namespace Win.OLAP
''' <summary>
'''   Used to change the style of the Datatable
''' </summary>
Public Enum PivotTableStyles
    'Fixed
    Style_RowAxis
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
    ''' The ten segmentation styles take values 11 for A through 20 for J.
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
    ''' The sums, averages and both percent groups run Left, Right, Bottom, Top, so Style_SumsLeft
    ''' is 21 and Style_SumsTop is 24.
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
    ''' From Max onward each group runs Right, Left, Top, Bottom instead, so Style_MaxRight is 37
    ''' and Style_MaxLeft 38, and a side's offset within its group differs from the earlier groups.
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
    ''' Style_DataActual is 71, Style_DataTrend 72 and Style_DataGraph 73, the last implicit value;
    ''' the rank entries just before them take 65 to 70.
    ''' </summary>
    Style_DataTrend
    Style_DataGraph
    ''' <summary>
    ''' From here on, short names alias earlier members and add no values: RowAxis equals
    ''' Style_RowAxis (0), and SegmentA to SegmentJ equal 11 to 20.
    ''' </summary>
    RowAxis = Style_RowAxis
    RowAxisTotals = Style_RowAxisTotal
    ColumnAxis = Style_ColumnAxis
    ColumnAxisTotals = Style_ColumnAxisTotal
    RowColumnAxis = Style_RowColumnAxis
    DataCells = Style_DataCells
    RowCellsTotals = Style_RowDataCellsTotal
    ColumnCellsTotals = Style_ColumnDataCellsTotal
    SegmentA = Style_SegmentationA
    SegmentB = Style_SegmentationB
    SegmentC = Style_SegmentationC
    SegmentD = Style_SegmentationD
    SegmentE = Style_SegmentationE
    SegmentF = Style_SegmentationF
    SegmentG = Style_SegmentationG
    SegmentH = Style_SegmentationH
    SegmentI = Style_SegmentationI
    SegmentJ = Style_SegmentationJ
    Style_SegmentA = Style_SegmentationA
    Style_SegmentB = Style_SegmentationB
    Style_SegmentC = Style_SegmentationC
    Style_SegmentD = Style_SegmentationD
    Style_SegmentE = Style_SegmentationE
    Style_SegmentF = Style_SegmentationF
    Style_SegmentG = Style_SegmentationG
    Style_SegmentH = Style_SegmentationH
    Style_SegmentI = Style_SegmentationI
    Style_SegmentJ = Style_SegmentationJ
    SumsLeft = Style_SumsLeft
    SumsRight = Style_SumsRight
    SumsTop = Style_SumsTop
    SumsBottom = Style_SumsBottom
    AverageLeft = Style_AverageLeft
    AverageRight = Style_AverageRight
    AverageTop = Style_AverageTop
    AverageBottom = Style_AverageBottom
    PercentSetLeft = Style_PercentInSetLeft
    PercentSetRight = Style_PercentInSetRight
    PercentSetTop = Style_PercentInSetTop
    PercentSetBottom = Style_PercentInSetBottom
    PercentSeriesLeft = Style_PercentInSeriesLeft
    PercentSeriesRight = Style_PercentInSeriesRight
    PercentSeriesTop = Style_PercentInSeriesTop
    PercentSeriesBottom = Style_PercentInSeriesBottom
    MaxLeft = Style_MaxLeft
    MaxRight = Style_MaxRight
    MaxTop = Style_MaxTop
    MaxBottom = Style_MaxBottom
    MinLeft = Style_MinLeft
    MinRight = Style_MinRight
    MinTop = Style_MinTop
    MinBottom = Style_MinBottom
    RankLeft = Style_RankLeft
    RankRight = Style_RankRight
    RankTop = Style_RankTop
    RankBottom = Style_RankBottom
    DifferenceLeft = Style_DifferenceLeft
    DifferenceRight = Style_DifferenceRight
    DifferenceTop = Style_DifferenceTop
    DifferenceBottom = Style_DifferenceBottom
    StdDeviationLeft = Style_STDDevLeft
    StdDeviationRight = Style_STDDevRight
    StdDeviationTop = Style_STDDevTop
    StdDeviationBottom = Style_STDDevBottom
    OccurencesLeft = Style_OccurencesLeft
    OccurencesRight = Style_OccurencesRight
    OccurencesTop = Style_OccurencesTop
    OccurencesBottom = Style_OccurencesBottom
    SparklinesLeft = Style_SparkLinesLeft
    SparklinesRight = Style_SparkLinesRight
    SparklinesTop = Style_SparkLinesTop
    SparklinesBottom = Style_SparkLinesBottom
    RankAbsolute = Style_RankAbsolute
    RankRelative = Style_RankRelative
    RankGraph = Style_RankGraph
    DataActual = Style_DataActual
    DataTrend = Style_DataTrend
    DataGraph = Style_DataGraph
    ''' <summary>
    ''' Standard through RankOut are new values pinned to Style_DataGraph (73), giving 74 to 84;
    ''' reordering the implicit block above moves them too.
    ''' </summary>
    Standard = Style_DataGraph + 1
    Classic = Style_DataGraph + 2
    Medium = Style_DataGraph + 3
    MediumBanded = Style_DataGraph + 4
    Light = Style_DataGraph + 5
    LightBanded = Style_DataGraph + 6
    Dark = Style_DataGraph + 7
    DarkBanded = Style_DataGraph + 8
    RankMin = Style_DataGraph + 9
    RankMax = Style_DataGraph + 10
    RankOut = Style_DataGraph + 11
    ''' <summary>
    ''' Style_Data, Style_DataParentRow and Style_DataParentColumn reuse 5, 6 and 7.
    ''' </summary>
    Style_Data = Style_DataCells
    Style_DataParentRow = Style_RowDataCellsTotal
    Style_DataParentColumn = Style_ColumnDataCellsTotal
    ''' <summary>
    ''' Style_FixedHeader, Style_FixedRow, Style_FixedRowParent and Style_FixedColumn are new values
    ''' 88, 89, 90 and 93. The fixed header aliases between them reuse 0 to 3. No member takes 85 to
    ''' 87, 91 or 92.
    ''' </summary>
    Style_FixedHeader = Style_DataGraph + 15
    Style_FixedRow = Style_DataGraph + 16
    Style_FixedRowParent = Style_DataGraph + 17
    Style_FixedRowHeader = Style_RowAxis
    Style_FixedRowHeaderParent = Style_RowAxisTotal
    Style_FixedColumn = Style_DataGraph + 20
    Style_FixedColumnHeader = Style_ColumnAxis
    Style_FixedColumnHeaderParent = Style_ColumnAxisTotal
    ''' <summary>
    ''' Excel, HTML and XML map onto values 0, 1, 2, 3 and 5, and Report onto Style_DataSum (10).
    ''' </summary>
    Excel = Style_RowAxis
    Excel_Bold = Style_RowAxisTotal
    HTML = Style_ColumnAxis
    HTML_Bold = Style_ColumnAxisTotal
    XML = Style_DataCells
    Report = Style_DataSum
    ''' <summary>
    ''' Report_Bold is 102, the highest value in the enum.
    ''' </summary>
    Report_Bold = Style_DataGraph + 29
    ''' <summary>
    ''' These names chain through other aliases, so AxisRow resolves to Style_FixedRowHeader and
    ''' from there to Style_RowAxis (0).
    ''' </summary>
    AxisRow = Style_FixedRowHeader
    AxisColumn = Style_FixedColumnHeader
    DataCell = Style_Data
    AxisRowTotal = Style_FixedRowHeaderParent
    AxisColumnTotal = Style_FixedColumnHeaderParent
    DataCellRowTotal = Style_DataParentRow
    DataCellColumnTotal = Style_DataParentColumn
    RankDataTrend = Style_DataTrend
    RankDataActual = Style_DataActual
    RankDataGraph = Style_DataGraph
    ''' <summary>
    ''' None is 0, the same value as Style_RowAxis, Excel, AxisRow and Style_FixedRowHeader, so a
    ''' test against None also matches row axis cells.
    ''' </summary>
    None = Style_RowAxis
End Enum

''' <summary>
'''   Used to change the color of the sparkline
''' </summary>
Public Enum SparklineColors
    ''' <summary>
    ''' Colour roles of a sparkline, numbered 0 for Sparkline through 11 for Negative.
    ''' </summary>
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
    None
    Line
    Column
    Winloss
    Area
    Points
    TrendLine
    TrendColumn
    ''' <summary>
    ''' Bar and TrendBar alias Column (2) and TrendColumn (7).
    ''' </summary>
    Bar = Column
    TrendBar = TrendColumn
End Enum

''' <summary>
'''   Used to set the Scaling of the Sparkline Y Axis
''' </summary>
Public Enum SparklineScaling
    Linear
    Logarithmic
End Enum

''' <summary>
''' The four edge positions come first as 0 to 3, followed by the rank and data slots 4 to 7.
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
