' Builds a cumulative curve from segmentation cells and draws it on a chart control that the
' caller supplies, with shaded bands for the A, B and C segment boundaries. PrepareGraphData is
' the entry point. It stores the summary, fills a one-row array with running totals, derives the
' series and point counts from that array, and rebuilds the first chart group as an XY plot. It
' then calls the X axis, Y axis and alarm zone routines in that order. Those private routines rely
' on the counts and summary set earlier in the same call. The chart is changed in place, and Data
' and ABCAnalysisSummary expose the last result.
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Analysis
Namespace BIAnalysis.Segmentation

    Public Class SegmentationGraphSegments
#Region "variables"
        ''' <summary>
        ''' Chart shared with the caller; every formatting step below writes straight into it.
        ''' </summary>
        Private mvarChartControl As C1.Win.C1Chart.C1Chart
        ''' <summary>
        ''' Two-dimensional Double array whose indices start at 1 in both dimensions; row 1 holds
        ''' one running total per cell. It is Nothing until PrepareGraphData first runs with at
        ''' least one cell.
        ''' </summary>
        Private mvarData As System.Array
        ''' <summary>
        ''' Number of rows in mvarData; after PrepareGraphData fills the array this is always 1.
        ''' </summary>
        Private mvarDataSeries As Integer
        ''' <summary>
        ''' Number of columns in mvarData, one per cell; SetAxisXForGraph uses it to pick the label
        ''' spacing.
        ''' </summary>
        Private mvarDataPoints As Integer
        ''' <summary>
        ''' Summary from the last PrepareGraphData call; SetAlarmZones reads segment counts and
        ''' values from it.
        ''' </summary>
        Private mvarABCAnalysisSummary As Cydalio.Common.Analysis.SegementationSummary
#End Region
#Region "initialization"
        ''' <summary>
        ''' The reference is kept, not copied, so later calls draw on the caller's chart; the counts
        ''' stay at zero until PrepareGraphData runs.
        ''' </summary>
        Public Sub New(ByRef MyChartControl As C1.Win.C1Chart.C1Chart)
            Me.mvarChartControl = MyChartControl
            Me.mvarDataSeries = 0
            Me.mvarDataPoints = 0
        End Sub
#End Region
#Region "properties"
        Public ReadOnly Property Chart2DControl() As C1.Win.C1Chart.C1Chart
            Get
                Return Me.mvarChartControl
            End Get
        End Property
        Public ReadOnly Property Data() As System.Array
            Get
                Return Me.mvarData
            End Get

        End Property
        Public ReadOnly Property ABCAnalysisSummary() As SegementationSummary
            Get
                Return mvarABCAnalysisSummary
            End Get
        End Property
#End Region
#Region "functions"
        ''' <summary>
        ''' Discards any existing array and builds a new one of MyRows by MyColumns, indexed from 1;
        ''' for example, 1 and 5 give indices (1,1) through (1,5).
        ''' </summary>
        Private Sub PrepareDataArray(ByVal MyRows As Integer, ByVal MyColumns As Integer)
            'clear the existing array
            If Not Me.mvarData Is Nothing Then
                Me.mvarData = Nothing
            End If
            'create the array, both dimensions start at 1
            Dim myLengths() As Integer = {MyRows, MyColumns}
            Dim myLowerBounds() As Integer = {1, 1}
            Me.mvarData = System.Array.CreateInstance(GetType(Double), myLengths, myLowerBounds)
        End Sub
        Public Sub PrepareGraphData(ByRef MyDataArray As Cydalio.Olap.Data.SegmentationCells, ByRef MySegAnalysisSummary As Cydalio.Common.Analysis.SegementationSummary)

            Dim mvarDim1, mvarDim2 As Integer
            Dim IndexI, IndexJ As Integer
            Dim mvarRow, mvarColumn As Integer
            Dim myValue As Double
            Dim mvarCell As Cydalio.Olap.Data.ISegmentationCell
            Dim myGraph As C1.Win.C1Chart.ChartDataSeries
            Dim dblTempX(), dblTempY() As Double
            Dim myGraphData As C1.Win.C1Chart.ChartDataSeries
            Dim I, J As Integer
            'check the cells
            If MyDataArray Is Nothing Then
                Exit Sub
            End If
            If MyDataArray.Count <= 0 Then
                Exit Sub
            End If
            ' Stored before drawing because SetAlarmZones reads it through the property at the end
            ' of this method.
            Me.mvarABCAnalysisSummary = MySegAnalysisSummary
            'one row with a column for every cell
            mvarDim1 = 0
            mvarDim2 = 0
            ' There is always exactly one row, and the cell count sets the number of columns.
            mvarDim1 += 1
            mvarDim2 = MyDataArray.Count
            Me.PrepareDataArray(mvarDim1, mvarDim2)
            'populate the array with the running sum of the cell values
            myValue = 0
            ' mvarColumn is a local that starts at 0 and is incremented before use, so the first
            ' cell lands in column 1.
            For Each mvarCell In MyDataArray
                mvarRow = 1
                mvarColumn += 1
                ' Null cells and values below -1E308 add nothing, and values above 1E308 add
                ' 1E308. For example, cells 5, Nothing and 3 store 5, 5 and 8.
                If mvarCell Is Nothing Then
                    myValue += 0
                ElseIf mvarCell.Value < -1.0E+308 Then
                    myValue += 0
                ElseIf mvarCell.Value > 1.0E+308 Then
                    myValue += 1.0E+308
                Else
                    myValue += mvarCell.Value
                End If
                Me.mvarData.SetValue(myValue, mvarRow, mvarColumn)
            Next
            'get the dimensions
            If Me.Data Is Nothing Then
                Exit Sub
            End If
            ' PrepareDataArray always builds a rank-2 array, so these checks only stop the method
            ' if the array is absent or has another shape.
            If Me.Data.Rank <> 2 Then
                Exit Sub
            End If
            ' With one row and N columns, this gives one series of N points.
            Me.mvarDataSeries = Me.Data.GetUpperBound(0) - Me.Data.GetLowerBound(0) + 1
            Me.mvarDataPoints = Me.Data.GetUpperBound(1) - Me.Data.GetLowerBound(1) + 1
            'clear the value labels
            If Me.Chart2DControl.ChartArea.AxisX.ValueLabels.Count > 0 Then
                Me.Chart2DControl.ChartArea.AxisX.ValueLabels.Clear()
            End If
            If Me.Chart2DControl.ChartArea.AxisY.ValueLabels.Count > 0 Then
                Me.Chart2DControl.ChartArea.AxisY.ValueLabels.Clear()
            End If
            'initialize the graph element
            Me.Chart2DControl.ChartGroups(0).ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
            'populate data for each series
            Me.Chart2DControl.ChartGroups(0).ChartData.SeriesList.Clear()
            For IndexI = 1 To Me.mvarDataSeries
                myGraph = Me.Chart2DControl.ChartGroups(0).ChartData.SeriesList.AddNewSeries
                ' ReDim to Count - 1 gives Count elements indexed from 0.
                ReDim dblTempX(Me.mvarDataPoints - 1)
                ReDim dblTempY(Me.mvarDataPoints - 1)
                'fill the X values array
                For I = 1 To Me.mvarDataPoints
                    ' Point k is placed at x = k, the same position as the NumericValue of the
                    ' k-th X axis label.
                    dblTempX(I - 1) = I
                Next
                'fill the y values array
                J = 0
                For IndexJ = Me.Data.GetLowerBound(1) To Me.Data.GetUpperBound(1)
                    ' IndexI can index the row directly because the row lower bound is 1.
                    dblTempY(J) = CDbl(Me.Data.GetValue(IndexI, IndexJ))
                    J += 1
                Next
                myGraph.X.CopyDataIn(dblTempX)
                myGraph.Y.CopyDataIn(dblTempY)
            Next
            'format the series
            If Me.Chart2DControl.ChartGroups(0).ChartData.SeriesList.Count > 0 Then
                ' The same red line style with no symbols is applied to every series in the group.
                For Each myGraphData In Me.Chart2DControl.ChartGroups(0).ChartData.SeriesList
                    myGraphData.LineStyle.Pattern = C1.Win.C1Chart.LinePatternEnum.Solid
                    myGraphData.LineStyle.Thickness = 2
                    myGraphData.LineStyle.Color = Color.Red
                    With myGraphData.SymbolStyle
                        .Color = Color.Blue
                        .Shape = C1.Win.C1Chart.SymbolShapeEnum.None
                    End With
                    myGraphData.FillStyle.Color1 = Color.Red
                Next
            End If
            'format x axis
            Me.SetAxisXForGraph()
            'format y axis
            Me.SetAxisYForGraph()
            'format alarm zones based on segment summary data
            Me.SetAlarmZones()
        End Sub
        ''' <summary>
        ''' Adds one value label for every point at x = 1 to N, but shows text only at a step chosen
        ''' from the point count. The step is 10000 above 100000 points, 1000 above 10000, 100 above
        ''' 1000, 50 above 500 and 10 above 30. At 30 points or fewer, every label shows its number.
        ''' </summary>
        Private Sub SetAxisXForGraph()
            Dim myAxis As C1.Win.C1Chart.Axis
            Dim annoA, annoB, annoC, annoD, annoE, annoF As C1.Win.C1Chart.ValueLabel
            Dim markA, markB, markC, markD, markE As Integer
            Dim jumpA, jumpB, jumpC, jumpD, jumpE As Integer
            Dim I As Integer

            myAxis = Me.Chart2DControl.ChartArea.AxisX
            With myAxis
                .AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
                .AutoOrigin = True
                .AutoMajor = True
                .AutoMinor = True
                .AutoMin = True
                .AutoMax = True
                .Thickness = 1
                .TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside
                .TickMinor = C1.Win.C1Chart.TickMarksEnum.None
                .OnTop = False
                .ValueLabels.Clear()
                ' The axis minimum is 0, while the first point sits at x = 1.
                .Min = 0
                'add a label for every point, show text only at intervals that fit the number of points
                If Me.mvarDataPoints > 100000 Then
                    markA = 0
                    jumpA = 0
                    For I = 0 To Me.mvarDataPoints - 1
                        markA += 1
                        annoA = .ValueLabels.AddNewLabel
                        annoA.NumericValue = I + 1
                        annoA.Text = (I + 1).ToString
                        ' Trace with 40 points and a step of 10: points 1 to 10 get empty text,
                        ' and at point 11 the counter passes 10, resets to 1 and shows "10". The
                        ' counter then passes 10 again at point 21, which shows "20".
                        If markA <= 10000 Then
                            annoA.Text = String.Empty
                        Else
                            markA = 1
                            jumpA += 1
                            annoA.Text = (jumpA * 10000).ToString
                        End If
                    Next
                ElseIf Me.mvarDataPoints > 10000 Then
                    markB = 0
                    jumpB = 0
                    For I = 0 To Me.mvarDataPoints - 1
                        markB += 1
                        annoB = .ValueLabels.AddNewLabel
                        annoB.NumericValue = I + 1
                        annoB.Text = (I + 1).ToString
                        If markB <= 1000 Then
                            annoB.Text = String.Empty
                        Else
                            markB = 1
                            jumpB += 1
                            annoB.Text = (jumpB * 1000).ToString
                        End If
                    Next
                ElseIf Me.mvarDataPoints > 1000 Then
                    markC = 0
                    jumpC = 0
                    For I = 0 To Me.mvarDataPoints - 1
                        markC += 1
                        annoC = .ValueLabels.AddNewLabel
                        annoC.NumericValue = I + 1
                        annoC.Text = (I + 1).ToString
                        If markC <= 100 Then
                            annoC.Text = String.Empty
                        Else
                            markC = 1
                            jumpC += 1
                            annoC.Text = (jumpC * 100).ToString
                        End If
                    Next
                ElseIf Me.mvarDataPoints > 500 Then
                    markD = 0
                    jumpD = 0
                    For I = 0 To Me.mvarDataPoints - 1
                        markD += 1
                        annoD = .ValueLabels.AddNewLabel
                        annoD.NumericValue = I + 1
                        annoD.Text = (I + 1).ToString
                        If markD <= 50 Then
                            annoD.Text = String.Empty
                        Else
                            markD = 1
                            jumpD += 1
                            annoD.Text = (jumpD * 50).ToString
                        End If
                    Next
                ElseIf Me.mvarDataPoints > 30 Then
                    markE = 0
                    jumpE = 0
                    For I = 0 To Me.mvarDataPoints - 1
                        markE += 1
                        annoE = .ValueLabels.AddNewLabel
                        annoE.NumericValue = I + 1
                        annoE.Text = (I + 1).ToString
                        If markE <= 10 Then
                            annoE.Text = String.Empty
                        Else
                            markE = 1
                            jumpE += 1
                            annoE.Text = (jumpE * 10).ToString
                        End If
                    Next
                Else
                    'label every point
                    For I = 0 To Me.mvarDataPoints - 1
                        annoF = .ValueLabels.AddNewLabel
                        annoF.NumericValue = I + 1
                        annoF.Text = (I + 1).ToString
                    Next
                End If
                .AnnotationRotation = 0
            End With
            myAxis = Nothing

        End Sub
        ''' <summary>
        ''' The Y axis shows automatically scaled numeric values starting at 0, drawn on the left
        ''' side with the "n" number format.
        ''' </summary>
        Private Sub SetAxisYForGraph()
            Dim myAxis As C1.Win.C1Chart.Axis
            myAxis = Me.Chart2DControl.ChartArea.AxisY
            With myAxis
                .AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.Values
                .AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericGeneral
                .AutoOrigin = True
                .AutoMajor = True
                .AutoMinor = True
                .AutoMin = True
                .AutoMax = True
                .Origin = 0
                .Compass = C1.Win.C1Chart.CompassEnum.West
                .Min = 0
                .AnnoFormatString = "n"
                .Thickness = 1
                .TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside
                .TickMinor = C1.Win.C1Chart.TickMarksEnum.Outside
            End With
            myAxis = Nothing

        End Sub
        ''' <summary>
        ''' Rebuilds the shaded bands from the stored summary. Every band starts at 0, and the upper
        ''' extents are cumulative. For example, SegmentValue_A 60, SegmentValue_B 25 and RunningSum
        ''' 100 give bands 0–60, 0–85 and 0–100, which overlap from the bottom. Zone A is always
        ''' added, while B and C are added only when their segment counts are above zero.
        ''' </summary>
        Private Sub SetAlarmZones()
            Dim mvarAlarm As C1.Win.C1Chart.AlarmZone
            Dim myChart As C1.Win.C1Chart.C1Chart
            myChart = Me.Chart2DControl
            'remove the existing zones
            If Not myChart.ChartArea.PlotArea.AlarmZones Is Nothing Then
                If myChart.ChartArea.PlotArea.AlarmZones.Count > 0 Then
                    myChart.ChartArea.PlotArea.AlarmZones.Clear()
                End If
            End If
            'zone A
            mvarAlarm = myChart.ChartArea.PlotArea.AlarmZones.AddNewZone
            mvarAlarm.Name = "Zone A"
            mvarAlarm.Visible = True
            mvarAlarm.PatternStyle = Drawing.Drawing2D.HatchStyle.Percent25
            mvarAlarm.ForeColor = Drawing.Color.White
            mvarAlarm.BackColor = Drawing.Color.LightBlue
            mvarAlarm.LowerExtent = 0.0
            ' Zone A is added whatever the segment A count is.
            mvarAlarm.UpperExtent = Me.ABCAnalysisSummary.SegmentValue_A
            'zone B
            If Me.ABCAnalysisSummary.SegmentNumber_B > 0 Then
                mvarAlarm = myChart.ChartArea.PlotArea.AlarmZones.AddNewZone
                mvarAlarm.Name = "Zone B"
                mvarAlarm.Visible = True
                mvarAlarm.PatternStyle = Drawing.Drawing2D.HatchStyle.Percent25
                mvarAlarm.ForeColor = Drawing.Color.White
                mvarAlarm.BackColor = Drawing.Color.Moccasin
                mvarAlarm.LowerExtent = 0.0
                ' B's upper edge is the sum of the A and B values, so it reaches the point where
                ' segment B ends on the cumulative scale.
                mvarAlarm.UpperExtent = Me.ABCAnalysisSummary.SegmentValue_A + Me.ABCAnalysisSummary.SegmentValue_B
            End If
            'zone C, never added when there are no segment C items
            If Me.ABCAnalysisSummary.SegmentNumber_C > 0 Then
                mvarAlarm = myChart.ChartArea.PlotArea.AlarmZones.AddNewZone
                mvarAlarm.Name = "Zone C"
                mvarAlarm.Visible = True
                mvarAlarm.PatternStyle = Drawing.Drawing2D.HatchStyle.Percent25
                mvarAlarm.ForeColor = Drawing.Color.White
                mvarAlarm.BackColor = Drawing.Color.LightGray
                mvarAlarm.LowerExtent = 0.0
                ' The top of zone C comes from the summary's RunningSum, not from the last value
                ' in mvarData.
                mvarAlarm.UpperExtent = Me.ABCAnalysisSummary.RunningSum
            End If
            myChart = Nothing
        End Sub
#End Region
    End Class
End Namespace
