' Builds a Pareto chart on a C1Chart from one segmentation level. Each node's value becomes a bar
' showing its percent of the summary's ParentSum, and the running total of node values becomes a
' cumulative-percent line in a second chart group, with a green label on each point.
' PrepareGraphData is the only entry point: it fills two one-row arrays (lower bounds 1), copies
' them into series of chart groups 0 and 1, and then configures the X, Y and Y2 axes through the
' private helpers. SetAxisXForGraph reads mvarDataPoints, so it only works after PrepareGraphData
' has set that count.
Imports C1.Win.C1Chart

Imports Cydalio.Common.Analysis
Imports Cydalio.OlapServer.BIAnalysis.Segmentation

Namespace BIAnalysis.Segmentation

Public Class SegmentationGraphPareto

    ''' <summary>
    ''' All drawing goes to this chart, set once in the constructor and never replaced.
    ''' </summary>
    Private mvarChartControl As C1Chart

    ''' <summary>
    ''' Bar values: one row, columns 1..N, each node's share of ParentSum in percent.
    ''' </summary>
    Private mvarData As Array
    ''' <summary>
    ''' Line values: same shape as mvarData, holding the cumulative share of ParentSum up to each
    ''' column.
    ''' </summary>
    Private mvarData1 As Array
    ''' <summary>
    ''' Both counts are derived from the array bounds in PrepareGraphData; mvarDataPoints also sizes
    ''' the X-axis labels and the point labels.
    ''' </summary>
    Private mvarDataSeries As Integer
    Private mvarDataPoints As Integer

    ''' <summary>
    ''' Kept from the last PrepareGraphData call; its ParentSum is the denominator of every
    ''' percentage.
    ''' </summary>
    Private mvarABCAnalysisSummary As SegementationSummary

    '--------------------------------------------
    '   Class Methods
    '--------------------------------------------

    Public Sub New( _
        ByRef MyChartControl As C1Chart)

        ' Both counts stay zero until PrepareGraphData fills the arrays.
        mvarChartControl = MyChartControl

        mvarDataSeries = 0
        mvarDataPoints = 0

    End Sub

    '--------------------------------------------
    '   Properties
    '--------------------------------------------

    Public ReadOnly Property Chart2DControl() As C1Chart
        Get
            Chart2DControl = mvarChartControl
        End Get
    End Property

    Public ReadOnly Property Data() As Array
        Get
            Data = mvarData
        End Get
    End Property

    Public ReadOnly Property Data1() As Array
        Get
            Data1 = mvarData1
        End Get
    End Property

    '--------------------------------------------

    Private Sub PrepareDataArray(ByVal MyRows As Integer, ByVal MyColumns As Integer)

        ' Both branches allocate a fresh zeroed array, so earlier contents are always discarded;
        ' lower bounds of 1 give indices (1,1)..(rows,columns), e.g. rows 1 and columns 4 give
        ' (1,1)..(1,4). PrepareGraphData returns before calling this when there are no nodes.
        Dim myDim(0 To 1) As Integer
        Dim myLBound(0 To 1) As Integer

        If mvarData Is Nothing Then
            myDim(0) = MyRows
            myDim(1) = MyColumns
            myLBound(0) = 1
            myLBound(1) = 1
            mvarData = Array.CreateInstance( _
                GetType(Double), _
                myDim, _
                myLBound)
        Else
            mvarData = Nothing
            myDim(0) = MyRows
            myDim(1) = MyColumns
            myLBound(0) = 1
            myLBound(1) = 1
            mvarData = Array.CreateInstance( _
                GetType(Double), _
                myDim, _
                myLBound)
        End If

    End Sub

    ''' <summary>
    ''' Same allocation as PrepareDataArray, for the cumulative array.
    ''' </summary>
    Private Sub PrepareDataArray1(ByVal MyRows As Integer, ByVal MyColumns As Integer)

        Dim myDim(0 To 1) As Integer
        Dim myLBound(0 To 1) As Integer

        If mvarData1 Is Nothing Then
            myDim(0) = MyRows
            myDim(1) = MyColumns
            myLBound(0) = 1
            myLBound(1) = 1
            mvarData1 = Array.CreateInstance( _
                GetType(Double), _
                myDim, _
                myLBound)
        Else
            mvarData1 = Nothing
            myDim(0) = MyRows
            myDim(1) = MyColumns
            myLBound(0) = 1
            myLBound(1) = 1
            mvarData1 = Array.CreateInstance( _
                GetType(Double), _
                myDim, _
                myLBound)
        End If

    End Sub

    Public Sub PrepareGraphData( _
        ByRef MySALevel As SegmentationLevel, _
        ByRef MySegAnalysisSummary As SegementationSummary)

        Dim myCounter1 As Integer
        Dim myCounter2 As Integer
        Dim myCounter As Integer
        Dim myCounter3 As Integer
        Dim myNode As SegmentationNode
        Dim myColumn As Integer
        Dim myColumns As Integer
        Dim myRow As Integer
        Dim myRows As Integer
        Dim mySum As Double

        Dim myDataSeries As ChartDataSeries
        Dim myDataSeriesPoints As Double()
        Dim myDataSeriesValue As Double()
        Dim mySeries As ChartDataSeries
        Dim myDataSeriesPercent As ChartDataSeries
        Dim myDataSeriesValue_Pareto_Points As Double()
        Dim myDataSeriesValue_Pareto_Percents As Double()
        Dim myDataSeriesParetoPoints As ChartDataSeries

        Dim mySingleDataPoint As C1.Win.C1Chart.Label

        ' Any of these guards leaves the chart and both arrays exactly as they were.
        If MySALevel Is Nothing Then Exit Sub
        If MySALevel.SegmentationNodes Is Nothing Then Exit Sub
        If Not MySALevel.SegmentationNodes.Count > 0 Then Exit Sub

        mvarABCAnalysisSummary = MySegAnalysisSummary

        'init
        myRows = 0
        myColumns = 0

        ' A single row means one bar series and one cumulative series.
        myRows = myRows + 1
        myColumns = MySALevel.SegmentationNodes.Count

        PrepareDataArray(myRows, myColumns)
        PrepareDataArray1(myRows, myColumns)

        mySum = 0

        ' myColumn starts at 0 as a local and advances once per node, so columns follow the
        ' collection's enumeration order.
        For Each myNode In MySALevel.SegmentationNodes

            myRow = 1
            myColumn = myColumn + 1

            ' Cells start at 0, so a zero value or a zero ParentSum plots as 0%.
            mvarData.SetValue(0.0, myRow, myColumn)
            mvarData1.SetValue(0.0, myRow, myColumn)

            ' The running sum ignores values below -1E+308 and caps a single contribution above
            ' 1E+308 at 1E+308. Example: values 50, 30, 20 with ParentSum 100 give bars 50, 30, 20
            ' and a cumulative line of 50, 80, 100.
            Select Case myNode.Value
                Case 0
                    mySum = mySum + 0
                Case Is < -1.0E+308
                    mySum = mySum + 0
                Case Is > 1.0E+308
                    mySum = mySum + 1.0E+308
                Case Else
                    mySum = mySum + myNode.Value
            End Select

            ' The bar uses the raw node value, not the clamped amount added to mySum.
            If myNode.Value <> 0 Then
                If mvarABCAnalysisSummary.ParentSum <> 0 Then
                    mvarData.SetValue(100 * (myNode.Value / mvarABCAnalysisSummary.ParentSum), myRow, myColumn)
                End If
            End If

            ' The cumulative point uses the clamped running sum, so a node with value 0 repeats
            ' the previous percentage.
            If mySum <> 0 Then
                If mvarABCAnalysisSummary.ParentSum <> 0 Then
                    mvarData1.SetValue(100 * (mySum / mvarABCAnalysisSummary.ParentSum), myRow, myColumn)
                End If
            End If

        Next

        If Me.Data Is Nothing Then Exit Sub
        If Me.Data.Rank <> 2 Then Exit Sub

        ' For the one-row array this gives mvarDataSeries = 1 and mvarDataPoints = node count.
        mvarDataSeries = Me.Data.GetUpperBound(0) - Me.Data.GetLowerBound(0) + 1
        mvarDataPoints = Me.Data.GetUpperBound(1) - Me.Data.GetLowerBound(1) + 1

        If Me.Chart2DControl.ChartArea.AxisX.ValueLabels.Count > 0 Then
            Me.Chart2DControl.ChartArea.AxisX.ValueLabels.Clear()
        End If

        If Me.Chart2DControl.ChartArea.AxisY.ValueLabels.Count > 0 Then
            Me.Chart2DControl.ChartArea.AxisY.ValueLabels.Clear()
        End If

        ' Clearing the series list makes each call replace the bars instead of adding to them.
        Me.Chart2DControl.ChartGroups(0).ChartType = Chart2DTypeEnum.Bar
        Me.Chart2DControl.ChartGroups(0).ChartData.SeriesList.Clear()

        'write data points
        For myCounter1 = 1 To mvarDataSeries

            myDataSeries = CType(Me.Chart2DControl.ChartGroups(0).ChartData.SeriesList.AddNewSeries(), ChartDataSeries)

            ' X positions run 1..N so each bar lines up with the X-axis value label of the same
            ' NumericValue.
            ReDim myDataSeriesPoints(mvarDataPoints - 1)
            ReDim myDataSeriesValue(mvarDataPoints - 1)

            For myCounter2 = 1 To mvarDataPoints
                myDataSeriesPoints(myCounter2 - 1) = myCounter2
            Next

            myCounter3 = 0

            ' Columns start at lower bound 1, while myCounter3 maps them to the 0-based slots the
            ' chart expects.
            For myCounter = Me.Data.GetLowerBound(1) To Me.Data.GetUpperBound(1)
                myDataSeriesValue(myCounter3) = CDbl(Me.Data.GetValue(myCounter1, myCounter))
                myCounter3 = myCounter3 + 1
            Next

            myDataSeries.X.CopyDataIn(myDataSeriesPoints)
            myDataSeries.Y.CopyDataIn(myDataSeriesValue)

        Next

        ' The styling is applied to every series in group 0, which here is the single bar series.
        If Me.Chart2DControl.ChartGroups(0).ChartData.SeriesList.Count > 0 Then
            For Each mySeries In Me.Chart2DControl.ChartGroups(0).ChartData.SeriesList
                mySeries.FillStyle.FillType = FillTypeEnum.Gradient
                mySeries.FillStyle.GradientStyle = CType(3, GradientStyleEnum)
                mySeries.FillStyle.Color1 = System.Drawing.Color.LightSteelBlue
                mySeries.FillStyle.Color2 = System.Drawing.Color.WhiteSmoke
                mySeries.LineStyle.Color = System.Drawing.Color.SteelBlue
                mySeries.SymbolStyle.Color = System.Drawing.Color.SteelBlue
            Next
        End If

        ' At this point mvarDataPoints holds the bar count, which SetAxisXForGraph uses to create
        ' one label per bar.
        SetAxisXForGraph(MySALevel)
        SetAxisYForGraph()

        If Me.Data1 Is Nothing Then Exit Sub
        If Me.Data1.Rank <> 2 Then Exit Sub

        ' Data1 has the same shape as Data, so these recomputed counts match those used for the
        ' bars.
        mvarDataSeries = Me.Data1.GetUpperBound(0) - Me.Data1.GetLowerBound(0) + 1
        mvarDataPoints = Me.Data1.GetUpperBound(1) - Me.Data1.GetLowerBound(1) + 1

        ' Group 1 draws the cumulative percentages as an XY line over the same X positions as the
        ' bars.
        Me.Chart2DControl.ChartGroups(1).ChartType = Chart2DTypeEnum.XYPlot
        Me.Chart2DControl.ChartGroups(1).Visible = True
        Me.Chart2DControl.ChartGroups(1).ChartData.SeriesList.Clear()

        If Me.Chart2DControl.ChartArea.AxisY2.ValueLabels.Count > 0 Then
            Me.Chart2DControl.ChartArea.AxisY2.ValueLabels.Clear()
        End If

        For myCounter1 = 1 To mvarDataSeries

            myDataSeriesPercent = CType(Me.Chart2DControl.ChartGroups(1).ChartData.SeriesList.AddNewSeries(), ChartDataSeries)

            ReDim myDataSeriesValue_Pareto_Points(mvarDataPoints - 1)
            ReDim myDataSeriesValue_Pareto_Percents(mvarDataPoints - 1)

            For myCounter2 = 1 To mvarDataPoints
                myDataSeriesValue_Pareto_Points(myCounter2 - 1) = myCounter2
            Next

            myCounter3 = 0

            For myCounter = Me.Data1.GetLowerBound(1) To Me.Data1.GetUpperBound(1)
                myDataSeriesValue_Pareto_Percents(myCounter3) = CDbl(Me.Data1.GetValue(myCounter1, myCounter))
                myCounter3 = myCounter3 + 1
            Next

            myDataSeriesPercent.X.CopyDataIn(myDataSeriesValue_Pareto_Points)
            myDataSeriesPercent.Y.CopyDataIn(myDataSeriesValue_Pareto_Percents)

        Next

        If Me.Chart2DControl.ChartGroups(1).ChartData.SeriesList.Count > 0 Then
            For Each myDataSeriesParetoPoints In Me.Chart2DControl.ChartGroups(1).ChartData.SeriesList
                myDataSeriesParetoPoints.LineStyle.Pattern = LinePatternEnum.Solid
                myDataSeriesParetoPoints.LineStyle.Thickness = 1
                myDataSeriesParetoPoints.LineStyle.Color = System.Drawing.Color.LightGray
                myDataSeriesParetoPoints.SymbolStyle.Color = System.Drawing.Color.Gold
                myDataSeriesParetoPoints.SymbolStyle.Shape = CType(4, SymbolShapeEnum)
                myDataSeriesParetoPoints.FillStyle.Color1 = System.Drawing.Color.SkyBlue
            Next
        End If

        ' The cumulative line is scaled on the secondary Y axis, which unlike the primary axis
        ' gets no fixed maximum.
        SetAxisY1ForGraph()

        ' Only label creation is guarded; any exception here is swallowed, so the series stay
        ' drawn even if some labels are missing.
        Try

            If Not Me.Chart2DControl.ChartLabels Is Nothing Then
                If Not Me.Chart2DControl.ChartLabels.LabelsCollection Is Nothing Then
                    ' This removes every chart label, including any not created by this class.
                    Me.Chart2DControl.ChartLabels.LabelsCollection.Clear()
                End If
            End If

            If Not Me.Data1 Is Nothing Then

                For myCounter1 = 0 To mvarDataPoints - 1

                    ' Length counts all elements (1 × N), so with one row this holds for every
                    ' index 0..N-1.
                    If myCounter1 < Me.Data1.Length Then

                        mySingleDataPoint = CType(Me.Chart2DControl.ChartLabels.LabelsCollection.AddNewLabel(), C1.Win.C1Chart.Label)
                        ' The array is 1-based while PointIndex is 0-based, hence the +1. The
                        ' format uses two decimals, a leading zero, no parentheses and digit
                        ' grouping, e.g. 80 becomes "80.00%".
                        mySingleDataPoint.Text = FormatNumber(Me.Data1.GetValue(1, myCounter1 + 1), 2, TriState.True, TriState.False, TriState.True) & "%"
                        mySingleDataPoint.Compass = CType(0, LabelCompassEnum)
                        mySingleDataPoint.AttachMethod = AttachMethodEnum.DataIndex
                        ' Attaches the label to group 1, series 0, point myCounter1, so each label
                        ' sits on the cumulative line.
                        mySingleDataPoint.AttachMethodData.GroupIndex = 1
                        mySingleDataPoint.AttachMethodData.PointIndex = myCounter1
                        mySingleDataPoint.AttachMethodData.SeriesIndex = 0
                        mySingleDataPoint.Offset = 0
                        mySingleDataPoint.Connected = False
                        mySingleDataPoint.Style.Font = New System.Drawing.Font("Tahoma", 8, System.Drawing.FontStyle.Regular)
                        mySingleDataPoint.Style.ForeColor = System.Drawing.Color.Green
                        mySingleDataPoint.Visible = True

                    End If

                Next

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The labels are positional ("Node 1", "Node 2", …), not taken from the nodes themselves.
    ''' </summary>
    Private Sub SetAxisXForGraph(ByRef MySegAnalysisLevel As SegmentationLevel)

        Dim myAbsoluteLevel As Integer
        Dim mySVLabel As ValueLabel
        Dim myAxisX As C1.Win.C1Chart.Axis

        myAxisX = CType(mvarChartControl.ChartArea.AxisX, C1.Win.C1Chart.Axis)

        'set default values for axis
        myAxisX.AnnoMethod = AnnotationMethodEnum.ValueLabels
        myAxisX.AutoOrigin = True
        myAxisX.AutoMajor = True
        myAxisX.AutoMinor = True
        myAxisX.AutoMin = True
        myAxisX.AutoMax = True
        myAxisX.Thickness = 1
        myAxisX.TickMajor = CType(2, TickMarksEnum)
        myAxisX.TickMinor = CType(0, TickMarksEnum)
        myAxisX.OnTop = False
        ' Clears any labels left from an earlier call before adding the new set.
        myAxisX.ValueLabels.Clear()
        myAxisX.Min = 0

        'add 1 value label for every data point at the X Axis
        For myAbsoluteLevel = 0 To mvarDataPoints - 1
            mySVLabel = CType(myAxisX.ValueLabels.AddNewLabel(), ValueLabel)
            mySVLabel.NumericValue = myAbsoluteLevel + 1
            mySVLabel.Text = "Node " & (myAbsoluteLevel + 1).ToString
        Next

        myAxisX.AnnotationRotation = 0
        myAxisX = Nothing

    End Sub

    ''' <summary>
    ''' Configures the primary axis for the bar percentages, with a fixed range of 0 to 100 and
    ''' number formatting.
    ''' </summary>
    Private Sub SetAxisYForGraph()

        Dim myAxisY As C1.Win.C1Chart.Axis

        myAxisY = CType(mvarChartControl.ChartArea.AxisY, C1.Win.C1Chart.Axis)

        'Default settings
        myAxisY.AnnoMethod = AnnotationMethodEnum.Values
        myAxisY.AnnoFormat = CType(0, FormatEnum)
        myAxisY.AutoOrigin = True
        myAxisY.AutoMajor = True
        myAxisY.AutoMinor = True
        myAxisY.AutoMin = True
        myAxisY.AutoMax = True
        myAxisY.Origin = 0
        myAxisY.Compass = CType(1, CompassEnum)
        myAxisY.Min = 0
        myAxisY.Max = 100 '100%
        myAxisY.AnnoFormatString = "n"
        myAxisY.Thickness = 1
        myAxisY.TickMajor = CType(2, TickMarksEnum)
        myAxisY.TickMinor = CType(2, TickMarksEnum)
        myAxisY = Nothing

    End Sub

    ''' <summary>
    ''' Configures the secondary axis for the cumulative line; Min is fixed at 0 and the upper end
    ''' is left to AutoMax.
    ''' </summary>
    Private Sub SetAxisY1ForGraph()

        Dim myAxisY1 As C1.Win.C1Chart.Axis

        myAxisY1 = CType(mvarChartControl.ChartArea.AxisY2, C1.Win.C1Chart.Axis)

        'Default settings
        myAxisY1.AnnoMethod = AnnotationMethodEnum.Values
        myAxisY1.AnnoFormat = CType(0, FormatEnum)
        myAxisY1.AutoOrigin = True
        myAxisY1.AutoMajor = True
        myAxisY1.AutoMinor = True
        myAxisY1.AutoMin = True
        myAxisY1.AutoMax = True
        myAxisY1.Origin = 0
        myAxisY1.Compass = CType(1, CompassEnum)
        myAxisY1.Min = 0
        myAxisY1.AnnoFormatString = "n"
        myAxisY1.Thickness = 1
        myAxisY1.TickMajor = CType(2, TickMarksEnum)
        myAxisY1.TickMinor = CType(2, TickMarksEnum)
        myAxisY1 = Nothing

    End Sub

End Class

End Namespace
