' Part of a chart control class: it works out the secondary Y axis bounds from a two-dimensional
' data table and applies per-series visibility to the chart. FindAxisY2MaxValue walks Data2 column
' by column. It stores a stacked maximum, a plain maximum and a minimum on PivotGraphData,
' widening them by ten percent where they are non-zero. The two SetDisplayForGraph overloads copy
' each series' Display setting into the chart group that IsAxisY2Selected chooses. When a setting
' actually changes, they call the prepare-then-set pair for that group's axis. All three methods
' swallow exceptions, so a failure leaves any earlier assignments in place and reports nothing.
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input
Imports C1.Win.C1InputPanel
Imports C1.Win.C1SuperTooltip


Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.Common.DynamicCaption
Imports Cydalio.Common.Forms
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Charting
Imports Cydalio.OlapServer
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.DBServer
Imports System.Drawing.Printing
Namespace Win.OLAP
Partial Public MustInherit Class PivotGraph
    Inherits C1.Win.C1Chart.C1Chart
    Implements  Cydalio.Common.ISuperToolTip, Cydalio.Olap.Data.IPivotGraph2D, _
        Cydalio.Solutions.IQuery, Cydalio.Common.IColorSchema, _
        Cydalio.Common.ILicense, INewWindow, IRemoveFromOwner


#Region "Methods to SET Min, MAX values for axis and ChartData"
#Region "Methods to find Min, Max value"
    ''' <summary>
    ''' Rows are dimension 0 and columns are dimension 1 of Data2. For example, a single column
    ''' holding 5, -3 and 2 gives StackedMaxY2 7.7, MaxY2 5.5 and MinY2 -3.3.
    ''' </summary>
    Protected Overridable Sub FindAxisY2MaxValue()
        Dim i, j As Integer
        Dim PositiveSum(), NegativeSum(), MaxValue, MinValue As Double
        Dim ColMaxValue(), ColMinValue() As Double
        Dim tmpArray() As Double
        Dim RowCount, ColCount As Integer
        ' Sentinels ensure that the first real value compared replaces them.
        MaxValue = -1.0E+30
        MinValue = 1.0E+30
        Try
            ' With no secondary data, all three PivotGraphData bounds keep their previous values.
            If Me.PivotGraphData.Data2 Is Nothing Then Exit Sub
            RowCount = Me.PivotGraphData.Data2.GetUpperBound(0) - Me.PivotGraphData.Data2.GetLowerBound(0) + 1
            ColCount = Me.PivotGraphData.Data2.GetUpperBound(1) - Me.PivotGraphData.Data2.GetLowerBound(1) + 1

            ' The sum arrays are zero-based, and the loop stores column i at i - 1, so the column
            ' dimension is expected to start at 1. Any other lower bound makes the indexing fail,
            ' and the Catch swallows it.
            ReDim PositiveSum(ColCount - 1)
            ReDim NegativeSum(ColCount - 1)
            For i = Me.PivotGraphData.Data2.GetLowerBound(1) To Me.PivotGraphData.Data2.GetUpperBound(1)
                PositiveSum(i - 1) = 0
                NegativeSum(i - 1) = 0
                For j = Me.PivotGraphData.Data2.GetLowerBound(0) To Me.PivotGraphData.Data2.GetUpperBound(0)
                    If CDbl(Me.PivotGraphData.Data2(j, i)) >= 0 Then
                        ' tmpArray refers to the same array object as PositiveSum, so the += below
                        ' adds directly into PositiveSum.
                        tmpArray = PositiveSum
                        tmpArray(i - 1) += CDbl(Me.PivotGraphData.Data2(j, i))
                    End If
                    If CDbl(Me.PivotGraphData.Data2(j, i)) < 0 Then
                        ' Here tmpArray refers to NegativeSum instead, so negative values are
                        ' accumulated per column separately from the positives.
                        tmpArray = NegativeSum
                        tmpArray(i - 1) += CDbl(Me.PivotGraphData.Data2(j, i))
                    End If
                Next
            Next

            MinValue = 1.0E+30
            MaxValue = -1.0E+30
            For i = PositiveSum.GetLowerBound(0) To PositiveSum.GetUpperBound(0)
                If MaxValue < PositiveSum(i) Then MaxValue = PositiveSum(i)
            Next
            ' This is the tallest column of positive values stacked together, with ten percent
            ' headroom. With no columns, MaxValue keeps its sentinel and this becomes -1.1E+30.
            Me.PivotGraphData.StackedMaxY2 = MaxValue * 1.1

            '------------------------------
            ReDim ColMaxValue(ColCount - 1)
            ReDim ColMinValue(ColCount - 1)
            ' The first pass finds the column's extremes. The second pass copies them into
            ' ColMinValue and ColMaxValue only when an element equals them. That match always
            ' happens for ordinary numbers, so each column records its own minimum and maximum.
            For i = Me.PivotGraphData.Data2.GetLowerBound(1) To Me.PivotGraphData.Data2.GetUpperBound(1)
                MinValue = 1.0E+30
                MaxValue = -1.0E+30
                ColMaxValue(i - 1) = 0
                ColMinValue(i - 1) = 0
                For j = Me.PivotGraphData.Data2.GetLowerBound(0) To Me.PivotGraphData.Data2.GetUpperBound(0)
                    If MinValue > CDbl(Me.PivotGraphData.Data2(j, i)) Then MinValue = CDbl(Me.PivotGraphData.Data2(j, i))
                    If MaxValue < CDbl(Me.PivotGraphData.Data2(j, i)) Then MaxValue = CDbl(Me.PivotGraphData.Data2(j, i))
                Next
                For j = Me.PivotGraphData.Data2.GetLowerBound(0) To Me.PivotGraphData.Data2.GetUpperBound(0)
                    If MinValue = CDbl(Me.PivotGraphData.Data2(j, i)) Then ColMinValue(i - 1) = MinValue
                    If MaxValue = CDbl(Me.PivotGraphData.Data2(j, i)) Then ColMaxValue(i - 1) = MaxValue
                Next
            Next

            MinValue = 1.0E+30
            MaxValue = -1.0E+30
            ' Across all columns this keeps the largest column maximum and the smallest column
            ' minimum.
            For i = ColMaxValue.GetLowerBound(0) To ColMaxValue.GetUpperBound(0)
                If MaxValue < ColMaxValue(i) Then MaxValue = ColMaxValue(i)
            Next
            For i = ColMinValue.GetLowerBound(0) To ColMinValue.GetUpperBound(0)
                If MinValue > ColMinValue(i) Then MinValue = ColMinValue(i)
            Next

            ' Headroom uses the absolute value, so a negative maximum moves toward zero. For
            ' example, -10 becomes -9.
            Me.PivotGraphData.MaxY2 = MaxValue + System.Math.Abs(MaxValue) * 0.1

            ' When nothing is negative, the axis floor is zero. Otherwise the floor is whichever
            ' is lower: the smallest single value or the most negative column sum.
            If MinValue < 0 Then
                Me.PivotGraphData.MinY2 = MinValue
                If NegativeSum IsNot Nothing AndAlso NegativeSum.Length > 0 Then
                    For i = NegativeSum.GetLowerBound(0) To NegativeSum.GetUpperBound(0)
                        If Me.PivotGraphData.MinY2 > NegativeSum(i) Then Me.PivotGraphData.MinY2 = NegativeSum(i)
                    Next
                End If
                ' For example, a smallest value of -3 with a most negative column sum of -8 gives
                ' -8.8.
                Me.PivotGraphData.MinY2 = Me.PivotGraphData.MinY2 * 1.1
            Else
                Me.PivotGraphData.MinY2 = 0
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region


#Region "Methods to set data for ChartData"
    ''' <summary>
    ''' Applies several Display changes and recalculates the axis at most once, after all of them
    ''' have been applied.
    ''' </summary>
    Public Sub SetDisplayForGraph(ByVal MySeriesList As List(Of PivotGraphSeries))
        If MySeriesList Is Nothing Then Exit Sub
        If MySeriesList.Count <= 0 Then Exit Sub
        Try
            Dim MyChartGroup As ChartGroup = ChartGroups.Group0
            Dim SeriesDisplayChanged As Boolean = False
            ' Series live in Group1 when the secondary Y axis is selected, and in Group0
            ' otherwise.
            If Me.IsAxisY2Selected Then MyChartGroup = ChartGroups.Group1
            If MyChartGroup.ChartData.SeriesList.Count <= 0 Then Exit Sub
            For Each iSeries As PivotGraphSeries In MySeriesList
                ' Indexes outside the group's series list are skipped silently rather than raising
                ' an error.
                If (iSeries.Index >= 0) AndAlso (iSeries.Index < MyChartGroup.ChartData.SeriesList.Count) Then

                    Dim tmpChartDataSeries As C1.Win.C1Chart.ChartDataSeries = MyChartGroup.ChartData.SeriesList(iSeries.Index)
                    If tmpChartDataSeries Is Nothing Then Continue For
                    If tmpChartDataSeries.Display <> iSeries.Display Then
                        tmpChartDataSeries.Display = iSeries.Display
                        SeriesDisplayChanged = True
                    End If
                End If
            Next
            ' The axis bounds are recomputed only if some visibility changed, since hiding or
            ' showing a series can change the range that needs to be displayed.
            If SeriesDisplayChanged Then
                ''Find out if we need to change the value of maxY.value or maxY2.value
                Select Case True
                    Case MyChartGroup Is ChartGroups.Group0
                        Me.PrepareAxisYMaxValue()
                        Me.SetAxisYForGraph()
                    Case MyChartGroup Is ChartGroups.Group1
                        Me.PrepareAxisY2MaxValue()
                        Me.SetAxisY2ForGraph()
                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' This single-series form recomputes the axis on every call that changes visibility, so
    ''' updating many series one by one costs one recalculation each.
    ''' </summary>
    Public Sub SetDisplayForGraph(ByVal MySeries As PivotGraphSeries)
        If MySeries Is Nothing Then Exit Sub
        Try
            Dim MyChartGroup As ChartGroup = ChartGroups.Group0
            If Me.IsAxisY2Selected Then MyChartGroup = ChartGroups.Group1
            If MyChartGroup.ChartData.SeriesList.Count <= 0 Then Exit Sub


            Dim tmpChartDataSeries As C1.Win.C1Chart.ChartDataSeries
            If (MySeries.Index >= 0) AndAlso (MySeries.Index < MyChartGroup.ChartData.SeriesList.Count) Then
                tmpChartDataSeries = MyChartGroup.ChartData.SeriesList(MySeries.Index)
                If tmpChartDataSeries Is Nothing Then Exit Sub
                ' An unchanged Display value returns without recalculating.
                If tmpChartDataSeries.Display <> MySeries.Display Then
                    tmpChartDataSeries.Display = MySeries.Display

                    ''Find out if we need to change the value of maxY.value or maxY2.value
                    Select Case True
                        Case MyChartGroup Is ChartGroups.Group0
                            Me.PrepareAxisYMaxValue()
                            Me.SetAxisYForGraph()
                        Case MyChartGroup Is ChartGroups.Group1
                            Me.PrepareAxisY2MaxValue()
                            Me.SetAxisY2ForGraph()
                    End Select
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
#End Region

End Class
End Namespace
