' Turns a selected pivot style into the name shown for it, and records style changes for the
' table. GetSelectedStyleName accepts an untyped object. A boxed PivotTableStyles value maps to a
' fixed label. A PivotMeasure yields its own name when the grid holds a cell style under that
' name, or the shared "Data Cells" label otherwise. OnPivotTableStyleChanged runs on its own,
' writing an edited CellStyle into PivotStyles as serialized text. The lookup reads the grid's
' Styles collection, while the change handler writes to PivotStyles.
Imports Cydalio.Win.Controls
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports C1.Win.C1FlexGrid
Namespace Win.OLAP
Partial Public MustInherit Class RankTrendTable
    Inherits C1FlexGrid
    Implements IPivotTableStyle

    ''' <summary>
    ''' The result depends on the runtime type of MyStyle, checked in this order: Nothing, then
    ''' PivotTableStyles, then PivotMeasure. An object that matches none of these ends in
    ''' String.Empty, so callers get either a label or an empty string.
    ''' </summary>
    Public Function GetSelectedStyleName(ByVal MyStyle As Object) As String Implements IPivotTableStyle.GetSelectedStyleName
        ' Let's identify the PivotSelectedStyle
        Dim MeasureName As String
        Dim MyCellStyle As CellStyle

        ' A missing selection stops here, before GetType() would be called on Nothing.
        If MyStyle Is Nothing Then
            Return String.Empty
        End If

        ' GetType() compared with Is matches only the exact runtime type. A boxed enum reports the
        ' enum type itself, which is why an enum value passed as Object is recognised here.
        If MyStyle.GetType() Is GetType(PivotTableStyles) Then
            ' CInt unboxes the value to its underlying integer, and each Case compares it with the
            ' value of an enum member. For example, PivotTableStyles.RankOut matches the RankOut
            ' case and returns "Rank out". A value with no Case here leaves the Select without
            ' returning and falls through to the final String.Empty, because its type is not
            ' PivotMeasure.
            Select Case CInt(MyStyle)
                Case PivotTableStyles.RowAxis
                    Return "Row Axis"
                Case PivotTableStyles.RowAxisTotals
                    Return "Row Axis (Totals)"
                Case PivotTableStyles.ColumnAxis
                    Return "Column Axis"
                Case PivotTableStyles.ColumnAxisTotals
                    Return "Column Axis (Totals)"
                Case PivotTableStyles.RowColumnAxis
                    Return "Row and Column Axis"
                Case PivotTableStyles.DataCells
                    Return "Data Cells"
                Case PivotTableStyles.RowCellsTotals
                    Return "Row Cells (Totals)"
                Case PivotTableStyles.ColumnCellsTotals
                    Return "Column Cells (Totals)"
                Case PivotTableStyles.SegmentA
                    Return "A Segment"
                Case PivotTableStyles.SegmentB
                    Return "B Segment"
                Case PivotTableStyles.SegmentC
                    Return "C Segment"
                Case PivotTableStyles.SegmentD
                    Return "D Segment"
                Case PivotTableStyles.SegmentE
                    Return "E Segment"
                Case PivotTableStyles.SegmentF
                    Return "F Segment"
                Case PivotTableStyles.SegmentG
                    Return "G Segment"
                Case PivotTableStyles.SegmentH
                    Return "H Segment"
                Case PivotTableStyles.SegmentI
                    Return "I Segment"
                Case PivotTableStyles.SegmentJ
                    Return "J Segment"
                ' The summary styles come in groups of four sides. The order of the sides differs
                ' between groups, which has no effect because each Case returns at once.
                Case PivotTableStyles.SumsLeft
                    Return "Sums Left"
                Case PivotTableStyles.SumsRight
                    Return "Sums Right"
                Case PivotTableStyles.SumsBottom
                    Return "Sums Bottom"
                Case PivotTableStyles.SumsTop
                    Return "Sums Top"
                Case PivotTableStyles.AverageLeft
                    Return "Average Left"
                Case PivotTableStyles.AverageRight
                    Return "Average Right"
                Case PivotTableStyles.AverageBottom
                    Return "Average Bottom"
                Case PivotTableStyles.AverageTop
                    Return "Average Top"
                Case PivotTableStyles.PercentSetLeft
                    Return "% Set Left"
                Case PivotTableStyles.PercentSetRight
                    Return "% Set Right"
                Case PivotTableStyles.PercentSetBottom
                    Return "% Set Bottom"
                Case PivotTableStyles.PercentSetTop
                    Return "% Set Top"
                Case PivotTableStyles.PercentSeriesLeft
                    Return "% Series Left"
                Case PivotTableStyles.PercentSeriesRight
                    Return "% Series Right"
                Case PivotTableStyles.PercentSeriesBottom
                    Return "% Series Bottom"
                Case PivotTableStyles.PercentSeriesTop
                    Return "% Series Top"
                Case PivotTableStyles.MaxRight
                    Return "Max Right"
                Case PivotTableStyles.MaxLeft
                    Return "Max Left"
                Case PivotTableStyles.MaxTop
                    Return "Max Top"
                Case PivotTableStyles.MaxBottom
                    Return "Max Bottom"
                Case PivotTableStyles.MinRight
                    Return "Min Right"
                Case PivotTableStyles.MinLeft
                    Return "Min Left"
                Case PivotTableStyles.MinTop
                    Return "Min Top"
                Case PivotTableStyles.MinBottom
                    Return "Min Bottom"
                Case PivotTableStyles.RankRight
                    Return "Rank Right"
                Case PivotTableStyles.RankLeft
                    Return "Rank Left"
                Case PivotTableStyles.RankTop
                    Return "Rank Top"
                Case PivotTableStyles.RankBottom
                    Return "Rank Bottom"
                Case PivotTableStyles.DifferenceRight
                    Return "Difference Right"
                Case PivotTableStyles.DifferenceLeft
                    Return "Difference Left"
                Case PivotTableStyles.DifferenceTop
                    Return "Difference Top"
                Case PivotTableStyles.DifferenceBottom
                    Return "Difference Bottom"
                Case PivotTableStyles.StdDeviationRight
                    Return "STDDev Right"
                Case PivotTableStyles.StdDeviationLeft
                    Return "STDDev Left"
                Case PivotTableStyles.StdDeviationTop
                    Return "STDDev Top"
                Case PivotTableStyles.StdDeviationBottom
                    Return "STDDev Bottom"
                Case PivotTableStyles.OccurencesRight
                    Return "Occurences Right"
                Case PivotTableStyles.OccurencesLeft
                    Return "Occurences Left"
                Case PivotTableStyles.OccurencesTop
                    Return "Occurences Top"
                Case PivotTableStyles.OccurencesBottom
                    Return "Occurences Bottom"
                Case PivotTableStyles.SparklinesRight
                    Return "SparkLines Right"
                Case PivotTableStyles.SparklinesLeft
                    Return "SparkLines Left"
                Case PivotTableStyles.SparklinesTop
                    Return "SparkLines Top"
                Case PivotTableStyles.SparklinesBottom
                    Return "SparkLines Bottom"
                ' From here on, the labels name rank and data styles without a side suffix.
                Case PivotTableStyles.RankAbsolute
                    Return "Rank Absolute"
                Case PivotTableStyles.RankRelative
                    Return "Rank Relative"
                Case PivotTableStyles.RankGraph
                    Return "Rank Graph"
                Case PivotTableStyles.RankMin
                    Return "Rank Min"
                Case PivotTableStyles.RankMax
                    Return "Rank Max"
                Case PivotTableStyles.RankOut
                    Return "Rank out"
                Case PivotTableStyles.DataActual
                    Return "Data Actual"
                Case PivotTableStyles.DataTrend
                    Return "Data Trend"
                Case PivotTableStyles.DataGraph
                    Return "Data Graph"
            End Select
        End If

        ' This is again an exact type match, so an object of a type derived from PivotMeasure does
        ' not take this branch and gets String.Empty.
        If MyStyle.GetType() Is GetType(PivotMeasure) Then
            MeasureName = CType(MyStyle, PivotMeasure).Name
            ' A measure gets its own entry only when the grid's Styles collection holds a cell
            ' style whose name equals the measure name. For example, a measure named Revenue is
            ' reported as Revenue only if a style named Revenue exists.
            MyCellStyle = Me.Styles(MeasureName)
            If MyCellStyle IsNot Nothing Then
                Return CType(MyStyle, PivotMeasure).Name
            Else
                ' Without a style of its own, the measure is reported under the same label as
                ' PivotTableStyles.DataCells, so both resolve to "Data Cells".
                Return "Data Cells"
            End If
        Else
            ' Reached for objects of any other type, such as a String or a CellStyle.
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Keeps the changed style among the table's styles as a string setting keyed by its name.
    ''' BuildString serializes the whole style into that string. MyNewStyle must not be Nothing,
    ''' because its Name is read without a check.
    ''' </summary>
    Public Sub OnPivotTableStyleChanged(ByVal MyNewStyle As CellStyle) Implements IPivotTableStyle.OnPivotTableStyleChanged
        Me.PivotStyles.SetProperty(MyNewStyle.Name, GetType(String), MyNewStyle.BuildString())
    End Sub
End Class
End Namespace
