' Draws a segmentation's segments as one cumulative line on the chart that CurrentMemberGraph
' inherits from PivotGraph. InitialiseSegmentationSegments resets the chart and turns the segment
' cells into a running total held in the shared PivotGraphData grid. It then reads that grid back
' to build XY series whose X values are the positions 1 to N. Next it styles the series, thins the
' X-axis labels according to the point count, and sets up a zero-based Y axis. Finally it passes
' the summary that matches the segmentation's type to an alarm-zone routine. The grid must be
' filled before the series loop, because the series are built only from the grid and never from
' the cells directly.
Imports Cydalio.Common.Analysis

Partial Public Class CurrentMemberGraph
    Inherits PivotGraph

    ''' <summary>
    ''' Rebuilds the chart from MySegmentation.Segments, adding the alarm zones last, after all
    ''' series and axes are in place.
    ''' </summary>
    Public Sub InitialiseSegmentationSegments(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation)
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        Dim SeriesCount As Integer
        Dim SeriesIndex As Integer
        Dim DataPointCount As Integer
        Dim DataPointIndex As Integer
        Dim TotalSegmentationCells As Double
        Dim SegmentationCells As Cydalio.Olap.Data.SegmentationCells
        Dim TotalSegmentationCell As Cydalio.Olap.Data.ISegmentationCell

        Dim myLineSeries As C1.Win.C1Chart.ChartDataSeries
        Dim Values() As Double
        Dim CommittedLoad() As Double
        Dim InitialLoad() As Double

        Dim myLineSeries1 As C1.Win.C1Chart.ChartDataSeries
        Dim valueLabel As C1.Win.C1Chart.ValueLabel
        Dim valueLabel1 As C1.Win.C1Chart.ValueLabel
        Dim valueLabel2 As C1.Win.C1Chart.ValueLabel
        Dim valueLabel3 As C1.Win.C1Chart.ValueLabel
        Dim valueLabel4 As C1.Win.C1Chart.ValueLabel
        Dim valueLabel5 As C1.Win.C1Chart.ValueLabel

        Dim AxisX As C1.Win.C1Chart.Axis
        Dim AxisY As C1.Win.C1Chart.Axis

        Dim Counter1 As Integer
        '---------------------------------------------------------------------------------------------------------
        Me.ResetChart()

        SegmentationCells = MySegmentation.Segments
        ' An absent or empty segment list returns straight after the reset, with no data, axes or
        ' alarm zones set up.
        If SegmentationCells Is Nothing Then
            Return
        End If

        If SegmentationCells.Count <= 0 Then
            Return
        End If

        SeriesCount = 0
        DataPointCount = 0
        SeriesIndex = 0
        DataPointIndex = 0
        TotalSegmentationCells = 0

        ' A single series is requested: the cumulative total, with one data point per segment
        ' cell.
        SeriesCount = SeriesCount + 1
        DataPointCount = SegmentationCells.Count
        PivotGraphData.InitialiseData(SeriesCount, DataPointCount)

        '---Running total of the segments
        TotalSegmentationCells = 0
        ' Each cell adds to the running total, and the total so far is stored at that cell's
        ' position, so point n holds the sum of the first n cells. For example, cells 5, Nothing,
        ' 3 give 5, 5, 8.
        For Each TotalSegmentationCell In SegmentationCells
            SeriesIndex = 1
            DataPointIndex = DataPointIndex + 1
            If TotalSegmentationCell IsNot Nothing Then
                ' Positive infinity, or any value above 1.0E+308, adds exactly 1.0E+308, while
                ' values below -1.0E+308 add nothing. A Nothing cell also adds nothing but still
                ' takes up a point.
                If TotalSegmentationCell.Value < -1.0E+308 Then
                    TotalSegmentationCells = TotalSegmentationCells + 0
                ElseIf TotalSegmentationCell.Value > 1.0E+308 Then
                    TotalSegmentationCells = TotalSegmentationCells + 1.0E+308
                Else
                    TotalSegmentationCells = TotalSegmentationCells + TotalSegmentationCell.Value
                End If
            Else
                TotalSegmentationCells = TotalSegmentationCells + 0
            End If

            PivotGraphData.Data(SeriesIndex, DataPointIndex) = TotalSegmentationCells
        Next

        If PivotGraphData.Data Is Nothing Then
            Return
        End If

        If Not (PivotGraphData.Data.Rank = 2) Then
            Return
        End If

        ' The series and point counts come from the grid's actual bounds (upper minus lower plus
        ' one), not from SeriesCount and DataPointCount.
        PivotGraphData.DataSeries = PivotGraphData.Data.GetUpperBound(0) - PivotGraphData.Data.GetLowerBound(0) + 1
        PivotGraphData.DataPoints = PivotGraphData.Data.GetUpperBound(1) - PivotGraphData.Data.GetLowerBound(1) + 1

        If Me.ChartArea.AxisX.ValueLabels.Count > 0 Then
            Me.ChartArea.AxisX.ValueLabels.Clear()
        End If

        If Me.ChartArea.AxisY.ValueLabels.Count > 0 Then
            Me.ChartArea.AxisY.ValueLabels.Clear()
        End If

        ' XYPlot takes explicit X values, here the positions 1 to N, which the X-axis value labels
        ' built below line up with.
        Me.ChartGroups.Group0.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot

        '---
        For i = 1 To PivotGraphData.DataSeries
            myLineSeries = Me.ChartGroups.Group0.ChartData.SeriesList.AddNewSeries()
            ' The arrays are resized for each series to DataPoints elements starting at 0, and
            ' Counter1 maps each grid column k onto them in order.
            ReDim Values(PivotGraphData.DataPoints - 1)
            ReDim CommittedLoad(PivotGraphData.DataPoints - 1)
            ReDim InitialLoad(PivotGraphData.DataPoints - 1)

            For j = 1 To PivotGraphData.DataPoints
                Values(j - 1) = j
            Next

            Counter1 = 0
            For k = PivotGraphData.Data.GetLowerBound(1) To PivotGraphData.Data.GetUpperBound(1)
                ' Y and Y1 both receive the same cumulative totals.
                CommittedLoad(Counter1) = CDbl(PivotGraphData.Data(i, k))
                InitialLoad(Counter1) = CDbl(PivotGraphData.Data(i, k))
                Counter1 = Counter1 + 1
            Next

            myLineSeries.X.CopyDataIn(Values)
            myLineSeries.Y.CopyDataIn(CommittedLoad)
            myLineSeries.Y1.CopyDataIn(InitialLoad)
        Next

        If Me.ChartGroups.Group0.ChartData.SeriesList.Count > 0 Then
            ' Every series in the list gets the same solid steel-blue line of thickness 2, with no
            ' symbol markers.
            For Each myLineSeries1 In Me.ChartGroups.Group0.ChartData.SeriesList
                myLineSeries1.LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
                myLineSeries1.LineStyle.Thickness = 2
                myLineSeries1.LineStyle.Color = System.Drawing.Color.SteelBlue
                myLineSeries1.SymbolStyle.Color = System.Drawing.Color.Navy
                myLineSeries1.SymbolStyle.Shape = C1.Win.C1Chart.SymbolShapeEnum.None
                myLineSeries1.FillStyle.Color1 = System.Drawing.Color.SteelBlue
            Next
        End If

        '---------------------------------------------------------------------------------------------------------
        AxisX = Me.ChartArea.AxisX
        ' With ValueLabels annotation, only the labels added below are drawn, so each label's Text
        ' decides what appears at its X position.
        AxisX.AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
        AxisX.AutoMajor = True
        AxisX.AutoMinor = True
        AxisX.AutoMax = True
        AxisX.AutoMin = True
        AxisX.AutoOrigin = True
        AxisX.Thickness = 1
        AxisX.TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside
        AxisX.TickMinor = C1.Win.C1Chart.TickMarksEnum.None
        AxisX.Reversed = False
        ' The labels are cleared again here so the thinning branches below start from an empty
        ' list.
        AxisX.ValueLabels.Clear()
        AxisX.Origin = 0

        ' The label step grows with the point count: every 10000th point above 100000 points,
        ' every 1000th above 10000, every 100th above 1000, every 50th above 500, every 10th above
        ' 30, and otherwise every point.
        If PivotGraphData.DataPoints > 100000 Then
            j = 0
            Counter1 = 0
            For i = 0 To PivotGraphData.DataPoints - 1
                j = j + 1
                valueLabel = AxisX.ValueLabels.AddNewLabel()
                valueLabel.NumericValue = i + 1
                valueLabel.Text = (i + 1).ToString()
                ' j counts the points since the last shown label. When j passes the step, the
                ' label shows Counter1 times the step and j restarts at 1. Every other label is
                ' added with blank text, so a tick position exists for each point.
                If j > 10000 Then
                    j = 1
                    Counter1 = Counter1 + 1
                    valueLabel.Text = (Counter1 * 10000).ToString()
                Else
                    valueLabel.Text = String.Empty
                End If
            Next

        ElseIf PivotGraphData.DataPoints > 10000 Then
            j = 0
            Counter1 = 0
            For i = 0 To PivotGraphData.DataPoints - 1
                j = j + 1
                valueLabel1 = AxisX.ValueLabels.AddNewLabel()
                valueLabel1.NumericValue = i + 1
                valueLabel1.Text = (i + 1).ToString()
                If j > 1000 Then
                    j = 1
                    Counter1 = Counter1 + 1
                    valueLabel1.Text = (Counter1 * 1000).ToString()
                Else
                    valueLabel1.Text = String.Empty
                End If
            Next

        ElseIf PivotGraphData.DataPoints > 1000 Then
            j = 0
            Counter1 = 0
            For i = 0 To PivotGraphData.DataPoints - 1
                j = j + 1
                valueLabel2 = AxisX.ValueLabels.AddNewLabel()
                valueLabel2.NumericValue = i + 1
                valueLabel2.Text = (i + 1).ToString()
                If j > 100 Then
                    j = 1
                    Counter1 = Counter1 + 1
                    valueLabel2.Text = (Counter1 * 100).ToString()
                Else
                    valueLabel2.Text = String.Empty
                End If
            Next

        ElseIf PivotGraphData.DataPoints > 500 Then
            j = 0
            Counter1 = 0
            For i = 0 To PivotGraphData.DataPoints - 1
                j = j + 1
                valueLabel3 = AxisX.ValueLabels.AddNewLabel()
                valueLabel3.NumericValue = i + 1
                valueLabel3.Text = (i + 1).ToString()
                If j > 50 Then
                    j = 1
                    Counter1 = Counter1 + 1
                    valueLabel3.Text = (Counter1 * 50).ToString()
                Else
                    valueLabel3.Text = String.Empty
                End If
            Next

        ElseIf PivotGraphData.DataPoints > 30 Then
            j = 0
            Counter1 = 0
            For i = 0 To PivotGraphData.DataPoints - 1
                j = j + 1
                valueLabel4 = AxisX.ValueLabels.AddNewLabel()
                valueLabel4.NumericValue = i + 1
                valueLabel4.Text = (i + 1).ToString()
                ' For example, with 40 points, texts 10, 20 and 30 appear at X positions 11, 21
                ' and 31, and the other 37 labels are blank.
                If j > 10 Then
                    j = 1
                    Counter1 = Counter1 + 1
                    valueLabel4.Text = (Counter1 * 10).ToString()
                Else
                    valueLabel4.Text = String.Empty
                End If
            Next

        Else
            ' At 30 points or fewer, each position is labelled with its own number, from 1 to N.
            For i = 0 To PivotGraphData.DataPoints - 1
                valueLabel5 = AxisX.ValueLabels.AddNewLabel()
                valueLabel5.NumericValue = i + 1
                valueLabel5.Text = (i + 1).ToString()
            Next
        End If

        ' AxisX is set to Nothing after the X setup and AxisY after the Y setup; the settings stay
        ' on Me.ChartArea's axes.
        AxisX.AnnotationRotation = 0
        AxisX = Nothing

        '---------------------------------------------------------------------------------------------------------
        AxisY = Me.ChartArea.AxisY
        ' The Y axis shows numeric values on the west side, formatted with the "n" format string.
        AxisY.AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.Values
        AxisY.AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericGeneral
        AxisY.AutoMajor = True
        AxisY.AutoMinor = True
        AxisY.AutoMax = True
        AxisY.AutoMin = True
        AxisY.AutoOrigin = True
        ' Min is set to 0 after the auto flags are switched on, anchoring the axis at zero
        ' alongside Origin 0.
        AxisY.Min = 0
        AxisY.Compass = C1.Win.C1Chart.CompassEnum.West
        AxisY.Origin = 0
        AxisY.AnnoFormatString = "n"
        AxisY.Thickness = 1
        AxisY.TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside
        AxisY.TickMinor = C1.Win.C1Chart.TickMarksEnum.Outside
        AxisY = Nothing

        '---------------------------------------------------------------------------------------------------------
        Select Case MySegmentation.SegmentationType
            ' Only the Simple, Standard and Detailed types draw alarm zones, and any other type
            ' leaves the chart without them. For Simple, the summary is cast with CType to
            ' SegementationSummary, which throws InvalidCastException if the object is of another
            ' type.
            Case SegmentationEnum.Simple
                Me.InitialiseAlramZoneSimple(CType(MySegmentation.SimpleSummary, SegementationSummary))
            Case SegmentationEnum.Standard
                Me.InitialiseAlramZone(MySegmentation.StandardSummary)
            Case SegmentationEnum.Detailed
                Me.InitialiseAlramZone(MySegmentation.DetailedSummary)
        End Select
    End Sub
End Class
