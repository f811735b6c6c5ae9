Namespace Olap.Data
#Region "Enumerations"

''' <summary>
''' Pivot Measure Positions Enumeration
''' </summary>
''' <remarks></remarks>
Public Enum PivotShowMode
    ''' <summary>
    ''' Default and Normal both hold 0, so they are one value. A Select Case on either name matches
    ''' the other, ToString of 0 may give either name, and an unset field reads as this value.
    ''' </summary>
    [Default] = 0

    ''' <summary>
    ''' Display selected measure normaly
    ''' </summary>
    ''' <remarks></remarks>
    Normal = 0
    ''' <summary>
    ''' Display summation of measure
    ''' </summary>
    ''' <remarks></remarks>
    Sums = 1
    ''' <summary>
    ''' Display summation of measure in columns to left
    ''' </summary>
    ''' <remarks></remarks>
    SumsLeft = 2
    ''' <summary>
    ''' Display summation of measure in columns to right
    ''' </summary>
    ''' <remarks></remarks>
    SumsRight = 3
    ''' <summary>
    ''' Display summation of measure in rows to bottom
    ''' </summary>
    ''' <remarks></remarks>
    SumsBottom = 4
    ''' <summary>
    ''' Display summation of measure in rows to top
    ''' </summary>
    ''' <remarks></remarks>
    SumsTop = 5
    ''' <summary>
    ''' Display summation of measure in subtota first parent 
    ''' </summary>
    ''' <remarks></remarks>
    SumsSubTotal = 6
    ''' <summary>
    ''' Display average of measure
    ''' </summary>
    ''' <remarks></remarks>
    Average = 7
    ''' <summary>
    ''' The Average family is its base value 7 plus a fixed suffix order: Left 8, Right 9, Bottom
    ''' 10, Top 11, SubTotal 12. Only the Sums, Average, PercentInSet and PercentInSeries families
    ''' have a SubTotal member.
    ''' </summary>
    AverageLeft = 8
    AverageRight = 9
    AverageBottom = 10
    AverageTop = 11
    AverageSubTotal = 12
    ''' <summary>
    ''' Display percentage in set
    ''' </summary>
    ''' <remarks></remarks>
    PercentInSet = 13
    ''' <summary>
    ''' Display percentage in set in columns to left
    ''' </summary>
    ''' <remarks></remarks>
    PercentInSetLeft = 14
    ''' <summary>
    ''' Display percentage in set in columns to right
    ''' </summary>
    ''' <remarks></remarks>
    PercentInSetRight = 15
    ''' <summary>
    ''' Display percentage in set in rows to bottom
    ''' </summary>
    ''' <remarks></remarks>
    PercentInSetBottom = 16
    ''' <summary>
    ''' Display percentage in set in rows to top
    ''' </summary>
    ''' <remarks></remarks>
    PercentInSetTop = 17
    ''' <summary>
    ''' Display percentage in set in subtotal first parent
    ''' </summary>
    ''' <remarks></remarks>
    PercentInSetSubTotal = 18
    ''' <summary>
    ''' Display percentage in series 
    ''' </summary>
    ''' <remarks></remarks>
    PercentInSeries = 19
    ''' <summary>
    ''' Display percentage in series in columns to left
    ''' </summary>
    ''' <remarks></remarks>

    PercentInSeriesLeft = 20
    ''' <summary>
    ''' Display percentage in series in columns to right
    ''' </summary>
    ''' <remarks></remarks>
    PercentInSeriesRight = 21
    ''' <summary>
    ''' Display percentage in series in rows to bottom
    ''' </summary>
    ''' <remarks></remarks>
    PercentInSeriesBottom = 22
    ''' <summary>
    ''' Display percentage in series in rows to top
    ''' </summary>
    ''' <remarks></remarks>
    PercentInSeriesTop = 23
    ''' <summary>
    ''' Display percentage in series in subtotal first parent 
    ''' </summary>
    ''' <remarks></remarks>
    PercentInSeriesSubTotal = 24
    ''' <summary>
    ''' Max 
    ''' </summary>
    ''' <remarks></remarks>
    Max = 25
    ''' <summary>
    ''' Max Right
    ''' </summary>
    ''' <remarks></remarks>
    MaxRight = 26
    ''' <summary>
    ''' Max Left
    ''' </summary>
    ''' <remarks></remarks>
    MaxLeft = 27
    ''' <summary>
    ''' Max Top
    ''' </summary>
    ''' <remarks></remarks>
    MaxTop = 28
    ''' <summary>
    ''' Max Bottom
    ''' </summary>
    ''' <remarks></remarks>
    MaxBottom = 29
    ''' <summary>
    ''' Min 
    ''' </summary>
    ''' <remarks></remarks>
    Min = 30
    ''' <summary>
    ''' Min Right
    ''' </summary>
    ''' <remarks></remarks>
    MinRight = 31
    ''' <summary>
    ''' Min Left
    ''' </summary>
    ''' <remarks></remarks>
    MinLeft = 32
    ''' <summary>
    ''' Min Top
    ''' </summary>
    ''' <remarks></remarks>

    MinTop = 33
    ''' <summary>
    ''' Min Bottom
    ''' </summary>
    ''' <remarks></remarks>
    MinBottom = 34
    ''' <summary>
    ''' Rank 
    ''' </summary>
    ''' <remarks></remarks>
    Rank = 35
    ''' <summary>
    ''' Rank Right
    ''' </summary>
    ''' <remarks></remarks>
    RankRight = 36
    ''' <summary>
    ''' Rank Left
    ''' </summary>
    ''' <remarks></remarks>
    RankLeft = 37
    ''' <summary>
    ''' Rank Top
    ''' </summary>
    ''' <remarks></remarks>
    RankTop = 38
    ''' <summary>
    ''' Rank Bottom
    ''' </summary>
    ''' <remarks></remarks>
    RankBottom = 39

    ''' <summary>
    ''' Display Difference of measure
    ''' </summary>
    ''' <remarks></remarks>
    Difference = 40
    ''' <summary>
    ''' From Max (25) on, each family takes Right, Left, Top, Bottom in that order with no SubTotal.
    ''' DifferenceRight is therefore 40 + 1, whereas SumsLeft is 1 + 1, so offsets taken from the
    ''' Sums family do not carry over.
    ''' </summary>
    DifferenceRight = 41
    DifferenceLeft = 42
    DifferenceTop = 43
    DifferenceBottom = 44

    ''' <summary>
    ''' Display Standard Deviation of measure
    ''' </summary>
    ''' <remarks></remarks>
    STDDev = 45
    ''' <summary>
    ''' STDDev is 45, and its variants take 46 to 49 in the same Right, Left, Top, Bottom order as
    ''' Difference.
    ''' </summary>
    STDDevRight = 46
    STDDevLeft = 47
    STDDevTop = 48
    STDDevBottom = 49

    ''' <summary>
    ''' The Occurences family takes 50 to 54 with Right before Left. It is the last family with
    ''' explicit values.
    ''' </summary>
    Occurences = 50
    OccurencesRight = 51
    OccurencesLeft = 52
    OccurencesTop = 53
    OccurencesBottom = 54

    ''' <summary>
    ''' Display Sparklines of measure
    ''' </summary>
    ''' <remarks></remarks>
    SparkLines
    ''' <summary>
    ''' The SparkLines members have no explicit values and continue after OccurencesBottom (54).
    ''' SparkLines is 55, SparkLinesRight 56, and so on through SparkLinesBottom 59. Inserting a
    ''' member above them shifts all five.
    ''' </summary>
    SparkLinesRight
    SparkLinesLeft
    SparkLinesTop
    SparkLinesBottom
    D_Both

End Enum


''' <summary>
''' Exceptions Connector Enumeration
''' </summary>
''' <remarks></remarks>
Public Enum PivotExceptionConnector
    ''' <summary>
    ''' None
    ''' </summary>
    ''' <remarks></remarks>
    PEC_None = 0
    ''' <summary>
    ''' Less
    ''' </summary>
    ''' <remarks></remarks>
    PEC_Less
    ''' <summary>
    ''' LessOrEqual
    ''' </summary>
    ''' <remarks></remarks>
    PEC_LessOrEqual
    ''' <summary>
    ''' Equal
    ''' </summary>
    ''' <remarks></remarks>
    PEC_Equal
    ''' <summary>
    ''' MoreOrEqual
    ''' </summary>
    ''' <remarks></remarks>
    PEC_MoreOrEqual
    ''' <summary>
    ''' More
    ''' </summary>
    ''' <remarks></remarks>
    PEC_More
    ''' <summary>
    ''' Different
    ''' </summary>
    ''' <remarks></remarks>
    PEC_Different
    ''' <summary>
    ''' Not
    ''' </summary>
    ''' <remarks></remarks>
    PEC_Not
    ''' <summary>
    ''' Between
    ''' </summary>
    ''' <remarks></remarks>
    PEC_Between
    ''' <summary>
    ''' Outside
    ''' </summary>
    ''' <remarks></remarks>
    PEC_Outside
    ''' <summary>
    ''' These members take implicit values after PEC_Outside (9): PEC_Top is 10, PEC_TopPercent 11,
    ''' PEC_Bottom 12, PEC_BottomPercent 13, PEC_AboveAverage 14 and PEC_BelowAverage 15. PEC_None
    ''' is 0, so an unset connector reads as PEC_None.
    ''' </summary>
    PEC_Top
    PEC_TopPercent
    PEC_Bottom
    PEC_BottomPercent
    PEC_AboveAverage
    PEC_BelowAverage
    Equal = PEC_Equal
    NotEqual = PEC_Different
    GreaterThan = PEC_More
    GreaterThanOrEqual = PEC_MoreOrEqual
    LessThan = PEC_Less
    LessThanOrEqual = PEC_LessOrEqual
    Between = PEC_Between
    Outside = PEC_Outside
    Top = PEC_Top
    TopPercent = PEC_TopPercent
    Bottom = PEC_Bottom
    BottomPercent = PEC_BottomPercent
    TopItems = PEC_Top
    BottomItems = PEC_Bottom
    AboveAverage = PEC_AboveAverage
    BelowAverage = PEC_BelowAverage
    PivotExceptionEqual = PEC_Equal
    PivotExceptionNotEqual = PEC_Different
    PivotExceptionGreater = PEC_More
    PivotExceptionGreaterOrEqual = PEC_MoreOrEqual
    PivotExceptionSmaller = PEC_Less
    PivotExceptionSmallerOrEqual = PEC_LessOrEqual
    PivotExceptionBetween = PEC_Between
    PivotExceptionNotBetween = PEC_Outside
    PivotExceptionTop = PEC_Top
    PivotExceptionTopPercent = PEC_TopPercent
    PivotExceptionBottom = PEC_Bottom
    PivotExceptionBottomPercent = PEC_BottomPercent
    PivotExceptionAboveAverage = PEC_AboveAverage
    PivotExceptionBelowAverage = PEC_BelowAverage
End Enum

''' <summary>
''' Grand total positions
''' </summary>
''' <remarks></remarks>
Public Enum PivotGrandTotal
    ''' <summary>
    ''' No grand total is displayed
    ''' </summary>
    ''' <remarks></remarks>
    None
    ''' <summary>
    ''' Grand total is displayed in top left corener
    ''' </summary>
    ''' <remarks></remarks>
    TopLeft
    ''' <summary>
    ''' Grand total is displayed in bottom right corener
    ''' </summary>
    ''' <remarks></remarks>
    BottomRight
End Enum


''' <summary>
''' Implicit values run from Simple (0) to Markup (4). An unassigned field therefore reads as
''' Simple.
''' </summary>
Public Enum SnapshotDisplayMode
    Simple
    Difference
    DifferencePercentage
    Ratio
    Markup
    None = -1
End Enum


''' <summary>
''' Icon Sets Applies Enumeration
''' </summary>
''' <remarks></remarks>
Public Enum IconSetAppliesEnum
    ''' <summary>
    ''' Applies to none
    ''' </summary>
    ''' <remarks></remarks>
    ISA_None
    ''' <summary>
    ''' Applies to a series
    ''' </summary>
    ''' <remarks></remarks>
    ISA_Series
    ''' <summary>
    ''' Applies to a set
    ''' </summary>
    ''' <remarks></remarks>
    ISA_Set
End Enum
''' <summary>
''' Icon Sets Enumeration
''' </summary>
''' <remarks></remarks>
Public Enum IconSetsEnum
    ''' <summary>
    ''' 5Ratings icon set
    ''' </summary>
    ''' <remarks></remarks>
    Ratings5
    ''' <summary>
    ''' 5Arrow icon set
    ''' </summary>
    ''' <remarks></remarks>
    Arrows5
    ''' <summary>
    ''' 5Boxes icon set
    ''' </summary>
    ''' <remarks></remarks>
    Boxes5
    ''' <summary>
    ''' 3Arrows icon set
    ''' </summary>
    ''' <remarks></remarks>
    Arrows3
    ''' <summary>
    ''' 3Ratings icon set
    ''' </summary>
    ''' <remarks></remarks>
    Ratings3
    ''' <summary>
    ''' 3Boxes icon set
    ''' </summary>
    ''' <remarks></remarks>
    Boxes3
    Type3Arrows = Arrows3
    Type3ArrowsGray
    Type3TrafficLightsUnrimmed
End Enum
''' <summary>
''' Rule Enumeration
''' </summary>
''' <remarks></remarks>
Public Enum IconSetsRuleEnum
    ''' <summary>
    ''' Rule 1 
    ''' </summary>
    ''' <remarks></remarks>
    Rule1
    ''' <summary>
    ''' Rule 2
    ''' </summary>
    ''' <remarks></remarks>
    Rule2
    ''' <summary>
    ''' Rule 3 
    ''' </summary>
    ''' <remarks></remarks>
    Rule3
    ''' <summary>
    ''' Rule 4 
    ''' </summary>
    ''' <remarks></remarks>
    Rule4
    ''' <summary>
    ''' Rule 5 
    ''' </summary>
    ''' <remarks></remarks>
    Rule5
End Enum

''' <summary>
''' Rule Operator Enumeration
''' </summary>
''' <remarks></remarks>
Public Enum IconSetsRuleOperatorEnum
    ''' <summary>
    '''  Greater Than 
    ''' </summary>
    ''' <remarks></remarks>
    GreaterThan
    ''' <summary>
    '''  Greater Than or Equal 
    ''' </summary>
    ''' <remarks></remarks>
    GreaterThanorEqual
    ''' <summary>
    '''  Less Than 
    ''' </summary>
    ''' <remarks></remarks>
    LessThan
    ''' <summary>
    '''  Less Than or Equal 
    ''' </summary>
    ''' <remarks></remarks>
    LessThanorEqual
End Enum

''' <summary>
''' Rule Type Enumeration
''' </summary>
''' <remarks></remarks>
Public Enum IconSetsRuleTypeEnum
    ''' <summary>
    ''' Percentage
    ''' </summary>
    ''' <remarks></remarks>
    Percentage
    ''' <summary>
    ''' Number 
    ''' </summary>
    ''' <remarks></remarks>
    Number
End Enum

''' <summary>
''' The first four members share names and values (0 to 3) with
''' System.Drawing.Drawing2D.LinearGradientMode. None is 4, not 0, so an unassigned field reads as
''' Horizontal rather than None.
''' </summary>
Public Enum DataBarGradientMode
    Horizontal
    Vertical
    ForwardDiagonal
    BackwardDiagonal
    None
End Enum


''' <summary>
''' Parallel Period Option Enumeration
''' </summary>
''' <remarks></remarks>
Public Enum ParallelPeriodOption
    ''' <summary>
    ''' Single parallel period option
    ''' </summary>
    ''' <remarks></remarks>
    PP_Single
    ''' <summary>
    ''' Aggregate parallel period option 
    ''' </summary>
    ''' <remarks></remarks>
    PP_Aggregate
End Enum

''' <summary>
''' Pivot Axis Index Enumeration
''' </summary>
''' <remarks></remarks>
Public Enum PivotAxisIndex
    ''' <summary>
    ''' Column 0, Row 1, Pages 2, Sections 3 and Chapters 4 match the MDX axis numbers COLUMNS
    ''' through CHAPTERS. The filter and Undefined are negative, and Subcube is set well outside
    ''' that range at 100. The zero value is AxisIndexColumn, so an unassigned field means the
    ''' column axis, not AxisIndexUndefined.
    ''' </summary>
    AxisIndexUndefined = -2
    AxisIndexFilter = -1
    AxisIndexColumn = 0
    AxisIndexRow = 1
    AxisIndexPages = 2
    AxisIndexSections = 3
    AxisIndexChapters = 4
    AxisIndexSubcube = 100
    AxisIndex0 = AxisIndexColumn
    AxisIndex1 = AxisIndexRow
    Column = AxisIndexColumn
    Columns = AxisIndexColumn
    ColumnAxis = AxisIndexColumn
    ColumnHeader1 = AxisIndexColumn
    CategoryAxis = AxisIndexColumn
    Row = AxisIndexRow
    Rows = AxisIndexRow
    RowAxis = AxisIndexRow
    RowHeader1 = AxisIndexRow
    DataAxis = AxisIndexRow
    Slicer = AxisIndexFilter
    FilterAxis = AxisIndexFilter
    Segmentation = 101
    None = AxisIndexUndefined
    NotOnAxis = AxisIndexUndefined
    NotVisible = AxisIndexUndefined
    AxisFilter = AxisIndexFilter
    AxisRow = AxisIndexRow
    AxisNone = AxisIndexUndefined
    ' The data axis of another pivot model (011 PowerPanels.78): no built code places a hierarchy on it.
    Data = 102
End Enum

''' <summary>
''' Pivot Display Mode Enumeration
''' </summary>
''' <remarks></remarks>
Public Enum PivotDisplayMode
    ''' <summary>
    ''' Values are explicit, so reordering the members does not change stored numbers. Simple (0) is
    ''' the value of an unset field.
    ''' </summary>
    Simple = 0
    Pivot = 1
    Table = 2
    Detail = Pivot
    Grid = Simple
    ' A table whose hierarchies each show in the view set on them (008 OnDisplayHierarchyView); drawn as a pivot.
    Hidden = 3
End Enum

''' <summary>
''' Pivot With Member Type Enumeration
''' </summary>
''' <remarks></remarks>
Public Enum PivotWithMemberType
    ''' <summary>
    ''' Unknown (0) is what an unassigned Type reads as. Every real kind is 1 or greater.
    ''' </summary>
    Unknown = 0
    [Set] = 1
    Member = 2
    Measure = 3
    Cache = 4
    CellCalculation = 5
End Enum


#End Region
End Namespace
