' Holds the fixed strings that name pivot grid cell styles, grouped into header, data cell, rank,
' filter member, exception, segmentation, result position and pivot mode families. The class has
' only constants and no methods, so it keeps no state and needs no call order. Each member is a
' Const, so its value is copied into every compiled caller, and changing a value means rebuilding
' each assembly that uses it. Many families share a stem, so a test by prefix or substring can
' match several members where only one is meant.
Namespace Constants
''' <summary>
''' Style names for pivot grid cells. Several values differ only by a prefix, a suffix or letter
''' case, so they are told apart only by exact string match.
''' </summary>
Public Class PivotTableStyleConstants

    ' fixed area row style
    Public Const FIXED_ROW_HEADER_STYLE As String = "FixedRowHeaderStyle"
    ''' <summary>
    ''' The line and parent styles add a suffix to "FixedRowHeaderStyle", so
    ''' "FixedRowHeaderStyleLine".StartsWith(FIXED_ROW_HEADER_STYLE) is True and only an exact
    ''' compare tells the three apart.
    ''' </summary>
    Public Const FIXED_ROW_HEADER_STYLE_LINE As String = "FixedRowHeaderStyleLine"
    Public Const FIXED_ROW_HEADER_STYLE_PARENT As String = "FixedRowHeaderStyleParent"

    ' fixed area column style
    Public Const FIXED_COLUMN_HEADER_STYLE As String = "FixedColumnHeaderStyle"
    ''' <summary>
    ''' These follow the row header trio with "Column" in place of "Row", and differ from it only in
    ''' that word.
    ''' </summary>
    Public Const FIXED_COLUMN_HEADER_STYLE_LINE As String = "FixedColumnHeaderStyleLine"
    Public Const FIXED_COLUMN_HEADER_STYLE_PARENT As String = "FixedColumnHeaderStyleParent"

    ' dataarea stylesw
    Public Const DATA_STYLE As String = "Data"
    ''' <summary>
    ''' DATA_STYLE is just "Data", which begins nearly every value in this data area block,
    ''' including "DataStyle" here and "DataSumStyle" below.
    ''' </summary>
    Public Const DATA_CELL_STYLE As String = "DataStyle"
    ''' <summary>
    ''' The error, parent, note and KPI values each begin with the full "DataStyle" value, so each
    ''' is DATA_CELL_STYLE plus a suffix.
    ''' </summary>
    Public Const DATA_CELL_STYLE_ERROR As String = "DataStyleError"
    Public Const DATA_CELL_STYLE_PARENT_ROW As String = "DataStyleParentRow"
    Public Const DATA_CELL_STYLE_PARENT_COLUMN As String = "DataStyleParentColumn"
    Public Const DATA_CELL_STYLE_CELL_NOTE As String = "DataStyleCellNote"
    ''' <summary>
    ''' "KPI" is all upper case, unlike the mixed-case suffixes around it, so a case-sensitive match
    ''' must use it as written.
    ''' </summary>
    Public Const DATA_CELL_STYLE_KPI As String = "DataStyleKPI"

    ''' <summary>
    ''' "DataSumStyle" puts "Sum" before "Style" and has no underscore, so it is a different string
    ''' from the positional "DataStyle_Sums..." values further down.
    ''' </summary>
    Public Const DATA_CELL_SUM_STYLE As String = "DataSumStyle"

    ' datacell style rank
    Public Const DATA_CELL_STYLE_RANK_ABSOLUTE As String = "DataStyleRankAbsolute"
    ''' <summary>
    ''' These rank values join "DataStyle" and "Rank" with no underscore, unlike the
    ''' "DataStyle_Rank..." position values below.
    ''' </summary>
    Public Const DATA_CELL_STYLE_RANK_RELATIVE As String = "DataStyleRankRelative"

    ' datacell style rank
    Public Const DATA_CELL_STYLE_RANK_SKYBLUE As String = "DataStyleRankSkyBlue"
    ''' <summary>
    ''' The colour rank values reuse the "DataStyleRank" stem, and "GoldenRod" keeps its inner
    ''' capital R.
    ''' </summary>
    Public Const DATA_CELL_STYLE_RANK_CORAL As String = "DataStyleRankCoral"
    Public Const DATA_CELL_STYLE_RANK_GOLDENROD As String = "DataStyleRankGoldenRod"

    ' datacell style data actual / trend
    Public Const DATA_CELL_STYLE_DATA_ACTUAL As String = "DataStyleDataActual"
    ''' <summary>
    ''' Actual and trend share the stem "DataStyleData" and differ only in the last word.
    ''' </summary>
    Public Const DATA_CELL_STYLE_DATA_TREND As String = "DataStyleDataTrend"

    ' datacell style graphs
    Public Const DATA_CELL_STYLE_RANK_GRAPH As String = "DataStyleRankGraph"
    ''' <summary>
    ''' The graph pair shares the "DataStyleRank" and "DataStyleData" stems with the rank and
    ''' actual/trend groups above.
    ''' </summary>
    Public Const DATA_CELL_STYLE_DATA_GRAPH As String = "DataStyleDataGraph"

    ' datacell style min max
    Public Const DATA_CELL_MAX_STYLE As String = "DataMaxStyle"
    ''' <summary>
    ''' These put "Max" or "Min" between "Data" and "Style", while the "DataStyle_Max..." and
    ''' "DataStyle_Min..." values below put it after an underscore.
    ''' </summary>
    Public Const DATA_CELL_MIN_STYLE As String = "DataMinStyle"

    ' fixed area filer member styles
    Public Const FIXED_FILTER_MEMBER_DEFAULT_STYLE As String = "FilterMemberDefaultStyle"
    ''' <summary>
    ''' Both values start with "FilterMember", with no "Fixed" in the string even though the
    ''' constant names have it.
    ''' </summary>
    Public Const FIXED_FILTER_MEMBER_SELECTED_STYLE As String = "FilterMemberSelectedStyle"

    ' data area exception styles
    Public Const EXCEPTION_STYLE As String = "Exception"
    ''' <summary>
    ''' "Exception" is a prefix of each of the four values below, and "ExceptionMin" is in turn a
    ''' prefix of "ExceptionMin2", as "ExceptionMax" is of "ExceptionMax2".
    ''' </summary>
    Public Const EXCEPTION_STYLE_MIN As String = "ExceptionMin"
    Public Const EXCEPTION_STYLE_MIN_2 As String = "ExceptionMin2"
    Public Const EXCEPTION_STYLE_MAX As String = "ExceptionMax"
    Public Const EXCEPTION_STYLE_MAX_2 As String = "ExceptionMax2"

    ' data area segmentation styles
    Public Const SEGMENTATION_STYLE As String = "SegmentStyle"
    ''' <summary>
    ''' The ten letter styles A to J are SEGMENTATION_STYLE with one letter appended, e.g.
    ''' "SegmentStyle" plus "C" gives "SegmentStyleC".
    ''' </summary>
    Public Const SEGMENTATION_STYLE_A As String = "SegmentStyleA"
    Public Const SEGMENTATION_STYLE_B As String = "SegmentStyleB"
    Public Const SEGMENTATION_STYLE_C As String = "SegmentStyleC"
    Public Const SEGMENTATION_STYLE_D As String = "SegmentStyleD"
    Public Const SEGMENTATION_STYLE_E As String = "SegmentStyleE"
    Public Const SEGMENTATION_STYLE_F As String = "SegmentStyleF"
    Public Const SEGMENTATION_STYLE_G As String = "SegmentStyleG"
    Public Const SEGMENTATION_STYLE_H As String = "SegmentStyleH"
    Public Const SEGMENTATION_STYLE_I As String = "SegmentStyleI"
    Public Const SEGMENTATION_STYLE_J As String = "SegmentStyleJ"

    ''' <summary>
    ''' Each display name is its segment name plus "Display", e.g. "SegmentStyleA" becomes
    ''' "SegmentStyleADisplay".
    ''' </summary>
    Public Const SEGMENTATION_STYLE_A_DISPLAY As String = "SegmentStyleADisplay"
    Public Const SEGMENTATION_STYLE_B_DISPLAY As String = "SegmentStyleBDisplay"
    Public Const SEGMENTATION_STYLE_C_DISPLAY As String = "SegmentStyleCDisplay"
    Public Const SEGMENTATION_STYLE_D_DISPLAY As String = "SegmentStyleDDisplay"
    Public Const SEGMENTATION_STYLE_E_DISPLAY As String = "SegmentStyleEDisplay"
    Public Const SEGMENTATION_STYLE_F_DISPLAY As String = "SegmentStyleFDisplay"
    Public Const SEGMENTATION_STYLE_G_DISPLAY As String = "SegmentStyleGDisplay"
    Public Const SEGMENTATION_STYLE_H_DISPLAY As String = "SegmentStyleHDisplay"
    Public Const SEGMENTATION_STYLE_I_DISPLAY As String = "SegmentStyleIDisplay"
    Public Const SEGMENTATION_STYLE_J_DISPLAY As String = "SegmentStyleJDisplay"

    ' data area distribution style
    Public Const DISTRIBUTION_STYLE As String = "DistributionStyle"

    ' datacell style cell results - sums / average / percentinset / percentinseries
    Public Const DATA_CELL_STYLE_SUMS_LEFT As String = "DataStyle_SumsLeft"
    ''' <summary>
    ''' Each positional family from here on is "DataStyle_" plus a result word plus one of Left,
    ''' Right, Top or Bottom, four values per family, though the order the four are listed in
    ''' varies.
    ''' </summary>
    Public Const DATA_CELL_STYLE_SUMS_RIGHT As String = "DataStyle_SumsRight"
    Public Const DATA_CELL_STYLE_SUMS_BOTTOM As String = "DataStyle_SumsBottom"
    Public Const DATA_CELL_STYLE_SUMS_TOP As String = "DataStyle_SumsTop"

    ''' <summary>
    ''' Average follows the same four-position pattern as the sums family.
    ''' </summary>
    Public Const DATA_CELL_STYLE_AVERAGE_LEFT As String = "DataStyle_AverageLeft"
    Public Const DATA_CELL_STYLE_AVERAGE_RIGHT As String = "DataStyle_AverageRight"
    Public Const DATA_CELL_STYLE_AVERAGE_BOTTOM As String = "DataStyle_AverageBottom"
    Public Const DATA_CELL_STYLE_AVERAGE_TOP As String = "DataStyle_AverageTop"

    Public Const DATA_CELL_STYLE_PERCENT_IN_SET_LEFT As String = "DataStyle_PercentInSetLeft"
    Public Const DATA_CELL_STYLE_PERCENT_IN_SET_RIGHT As String = "DataStyle_PercentInSetRight"
    Public Const DATA_CELL_STYLE_PERCENT_IN_SET_BOTTOM As String = "DataStyle_PercentInSetBottom"
    Public Const DATA_CELL_STYLE_PERCENT_IN_SET_TOP As String = "DataStyle_PercentInSetTop"

    ''' <summary>
    ''' The set and series values share the stem "DataStyle_PercentIn" and part only at "Set" versus
    ''' "Series".
    ''' </summary>
    Public Const DATA_CELL_STYLE_PERCENT_IN_SERIES_LEFT As String = "DataStyle_PercentInSeriesLeft"
    Public Const DATA_CELL_STYLE_PERCENT_IN_SERIES_RIGHT As String = "DataStyle_PercentInSeriesRight"
    Public Const DATA_CELL_STYLE_PERCENT_IN_SERIES_BOTTOM As String = "DataStyle_PercentInSeriesBottom"
    Public Const DATA_CELL_STYLE_PERCENT_IN_SERIES_TOP As String = "DataStyle_PercentInSeriesTop"

    ' datacell style min / max
    Public Const DATA_CELL_STYLE_MAX_RIGHT As String = "DataStyle_MaxRight"
    ''' <summary>
    ''' The max and min families list Right first, yet each still has all four positions.
    ''' </summary>
    Public Const DATA_CELL_STYLE_MAX_LEFT As String = "DataStyle_MaxLeft"
    Public Const DATA_CELL_STYLE_MAX_BOTTOM As String = "DataStyle_MaxBottom"
    Public Const DATA_CELL_STYLE_MAX_TOP As String = "DataStyle_MaxTop"

    Public Const DATA_CELL_STYLE_MIN_RIGHT As String = "DataStyle_MinRight"
    Public Const DATA_CELL_STYLE_MIN_LEFT As String = "DataStyle_MinLeft"
    Public Const DATA_CELL_STYLE_MIN_TOP As String = "DataStyle_MinTop"
    Public Const DATA_CELL_STYLE_MIN_BOTTOM As String = "DataStyle_MinBottom"

    ' datacell style rank
    Public Const DATA_CELL_STYLE_RANK_RIGHT As String = "DataStyle_RankRight"
    ''' <summary>
    ''' Rank positions use "DataStyle_Rank", which differs from the "DataStyleRank..." stem above
    ''' only by the underscore.
    ''' </summary>
    Public Const DATA_CELL_STYLE_RANK_LEFT As String = "DataStyle_RankLeft"
    Public Const DATA_CELL_STYLE_RANK_TOP As String = "DataStyle_RankTop"
    Public Const DATA_CELL_STYLE_RANK_BOTTOM As String = "DataStyle_RankBottom"

    ' datacell style difference 
    Public Const DATA_CELL_STYLE_DIFFERENCE_RIGHT As String = "DataStyle_DifferenceRight"
    Public Const DATA_CELL_STYLE_DIFFERENCE_LEFT As String = "DataStyle_DifferenceLeft"
    Public Const DATA_CELL_STYLE_DIFFERENCE_TOP As String = "DataStyle_DifferenceTop"
    Public Const DATA_CELL_STYLE_DIFFERENCE_BOTTOM As String = "DataStyle_DifferenceBottom"

    ' datacell style standard deviation
    Public Const DATA_CELL_STYLE_STDDEV_RIGHT As String = "DataStyle_STDDevRight"
    ''' <summary>
    ''' "STDDev" keeps its mixed capitals, so a case-sensitive compare needs it exactly as written.
    ''' </summary>
    Public Const DATA_CELL_STYLE_STDDEV_LEFT As String = "DataStyle_STDDevLeft"
    Public Const DATA_CELL_STYLE_STDDEV_TOP As String = "DataStyle_STDDevTop"
    Public Const DATA_CELL_STYLE_STDDEV_BOTTOM As String = "DataStyle_STDDevBottom"

    ' datacell style occurences
    Public Const DATA_CELL_STYLE_OCCURENCES_RIGHT As String = "DataStyle_OccurencesRight"
    ''' <summary>
    ''' The values spell "Occurences" as the constant names do.
    ''' </summary>
    Public Const DATA_CELL_STYLE_OCCURENCES_LEFT As String = "DataStyle_OccurencesLeft"
    Public Const DATA_CELL_STYLE_OCCURENCES_TOP As String = "DataStyle_OccurencesTop"
    Public Const DATA_CELL_STYLE_OCCURENCES_BOTTOM As String = "DataStyle_OccurencesBottom"

    ' datacell style sparklines
    Public Const DATA_CELL_STYLE_SPARKLINES_RIGHT As String = "DataStyle_SparkLinesRight"
    ''' <summary>
    ''' These write "SparkLines" with a capital L, while PIVOT_SPARKLINES below is "Sparklines", so
    ''' the two differ by letter case under an ordinal compare.
    ''' </summary>
    Public Const DATA_CELL_STYLE_SPARKLINES_LEFT As String = "DataStyle_SparkLinesLeft"
    Public Const DATA_CELL_STYLE_SPARKLINES_TOP As String = "DataStyle_SparkLinesTop"
    Public Const DATA_CELL_STYLE_SPARKLINES_BOTTOM As String = "DataStyle_SparkLinesBottom"

    ' datacell style pivot 
    Public Const PIVOT_SHOW_MODES As String = "PivotShowModes"
    ''' <summary>
    ''' "PivotShowMode" and "PivotShowModes" differ only by the trailing "s", as do "Sparkline" and
    ''' "Sparklines" below.
    ''' </summary>
    Public Const PIVOT_SHOW_MODE As String = "PivotShowMode"
    Public Const PIVOT_SPARKLINES As String = "Sparklines"
    ''' <summary>
    ''' "Sparkline" is a prefix of "Sparklines", so a StartsWith test for the singular also matches
    ''' the plural.
    ''' </summary>
    Public Const PIVOT_SPARKLINE As String = "Sparkline"

End Class
End Namespace
