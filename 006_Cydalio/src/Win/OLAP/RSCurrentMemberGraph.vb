' Shows one rank-stability member's per-period figures in a chart: bars in group 0 with time
' captions on the X axis and, for two of the views, a second XY-plot series in group 1 on AxisY2.
' Construction clears both chart groups and then applies shared axis and 3D defaults. Each
' Initialise method calls ClearGraph, builds index-based X arrays and value arrays from the
' member's time members, and adds new series. It then sets each Y range from the smallest and
' largest values seen. ClearGraph removes only series and the header, so axis settings and group
' visibility from an earlier call stay on the control until the next call overwrites them.
Namespace Win.OLAP


''' -----------------------------------------------------------------------------
''' <summary>
''' Chart control used to display the time series of a rank stability member.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class RSCurrentMemberGraph
    Inherits C1.Win.C1Chart.C1Chart


#Region " Public Constructors "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Constructs a new chart and applies the default properties.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub New()
        ' The base constructor must run first so the chart groups and chart area exist before
        ' ClearGraph and SetDefaultProperties index into them; ClearGraph also hides the header,
        ' which SetDefaultProperties leaves alone.
        MyBase.New()

        '' Clear the chart data
        Me.ClearGraph()

        '' Call sub to set the default properties
        Me.SetDefaultProperties()

    End Sub

#End Region

#Region " Public Procedures "

    ''' -----------------------------------------------------------------------
    ''' Procedure	ClearGraph
    ''' 
    ''' Description	Clears the data in the current control
    ''' -----------------------------------------------------------------------
    Public Overridable Sub ClearGraph()

        ' Clear the chart groups collection
        Me.ChartGroups(0).ChartData.SeriesList.Clear()
        ' Both groups are emptied because the trend views add a series to group 1; clearing only
        ' group 0 would leave an old line drawn over the next member's bars. Group visibility,
        ' axis ranges and format strings are not reset here.
        Me.ChartGroups(1).ChartData.SeriesList.Clear()

        '  clear the header
        Me.Header.Text = ""
        ' A fresh display therefore has no title until InitialiseTrendRank turns the header back
        ' on.
        Me.Header.Visible = False

    End Sub 'ClearGraph

    ''' -----------------------------------------------------------------------
    ''' Procedure	SetDefaultProperties
    ''' 
    ''' Description	Sets the default properties for the control.
    ''' -----------------------------------------------------------------------
    Private Sub SetDefaultProperties()

        '  set the chart types
        Me.ChartGroups(0).ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
        ' Group 0 carries the per-period bars and group 1 the overlaid line; the trend methods set
        ' these types again before adding data.
        Me.ChartGroups(1).ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot

        '  turn off the second group
        Me.ChartGroups(1).Visible = False

        '  hide the gridlines of the x axis
        Me.ChartArea.AxisX.GridMajor.Visible = False
        ' Only the X axis keeps its gridlines hidden for good; every Initialise method later turns
        ' the Y major gridlines on, so bars are read against horizontal lines only.
        Me.ChartArea.AxisX.GridMinor.Visible = False
        Me.ChartArea.AxisX.Reversed = False
        Me.ChartArea.AxisX.Visible = True

        '  hide the gridlines of the y axis
        Me.ChartArea.AxisY.GridMajor.Visible = False
        ' These Y-axis gridline defaults last only until an Initialise method runs, since each of
        ' them sets GridMajor visible on AxisY.
        Me.ChartArea.AxisY.GridMinor.Visible = False
        Me.ChartArea.AxisY.Reversed = False
        Me.ChartArea.AxisY.Visible = True

        '  disable the scroll bars
        Me.ChartArea.AxisX.ScrollBar.Visible = False
        ' With scroll bars off, the whole series is shown within the axis limits that the
        ' Initialise methods compute from the data.
        Me.ChartArea.AxisY.ScrollBar.Visible = False

        '  make the graph appear 3D
        Me.ChartGroups(0).Use3D = True
        ' Use3D is set on both groups, so the group 1 overlay shares the 3D rendering of the group
        ' 0 bars.
        Me.ChartGroups(1).Use3D = True

    End Sub 'SetDefaultProperties

    ''' -----------------------------------------------------------------------
    ''' Procedure	InitialiseTrendData
    ''' 
    ''' Description	Displays the actual values and the trend data of the member
    ''' Parameters	
    '''             MyRSMember - the member to display
    '''             MyMeasure - the measure of the member
    ''' -----------------------------------------------------------------------
    Public Sub InitialiseTrendData(ByRef MyRSMember As BIAnalysis.RankStability.IRSMember, ByRef MyMeasure As Connectors.Olap.Measure)
        ' Draws ActualValue as bars on AxisY and TrendData as an XY line on AxisY2, both placed by
        ' period position. Each call replaces the previous display because ClearGraph runs first
        ' and one new series is added to each group.
        Try
            ' Dimension variables
            Dim i, n, o, elements As Integer
            Dim MyAnnotations As List(Of String)
            Dim MinimumValue, MaximumValue, Y2Min, Y2Max As Double
            Dim y1HasLargeValues, y2HasLargeValues As Boolean
            Dim DataSeries, DataSeries2 As C1.Win.C1Chart.ChartDataSeries
            ' x and y feed the bar series in group 0; x2 and y2 feed the line series in group 1.
            Dim x, y, x2, y2 As Double()
            Dim MyValueLabel As C1.Win.C1Chart.ValueLabel
            Dim MyC1Chart As RSCurrentMemberGraph
            Dim MyAxisX, MyAxisY, MyAxisY2 As C1.Win.C1Chart.Axis

            '  clear out the data from the previous display
            Me.ClearGraph()
            ' With no time members the method stops right after clearing, leaving empty groups
            ' with the previous axis settings still applied.
            If MyRSMember.RSTimeMembers.Count <= 0 Then Exit Sub

            MyC1Chart = Me

            ' Add the data to the chart
            MyC1Chart.ChartGroups.Group0.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
            ' The series is added after ClearGraph, so group 0 holds exactly this one series.
            DataSeries = MyC1Chart.ChartGroups(0).ChartData.SeriesList.AddNewSeries()

            ' Determine the number of elements in the trend data
            elements = MyRSMember.RSTimeMembers.Count

            ' Set up the element arrays to hold the trend data
            ReDim x(elements - 1)
            ' Each array gets one slot per time member: ReDim with elements - 1 as upper bound
            ' gives length elements, so 4 periods give indices 0 to 3.
            ReDim y(elements - 1)
            ReDim x2(elements - 1)
            ReDim y2(elements - 1)

            ' These values will represent the minimum and maximum data values
            ' in the current chart.  They will be used to define the scaling for
            ' the y-axes.
            MinimumValue = Double.MaxValue
            ' Starting each bound at the opposite extreme means the first period replaces it; the
            ' early exit above guarantees at least one period, so these starting values never
            ' reach the axes.
            MaximumValue = Double.MinValue
            Y2Min = Double.MaxValue
            Y2Max = Double.MinValue

            ' Now create the list of annotations for the x-axis
            MyAnnotations = New List(Of String)

            '  set up the coordinates
            For i = 0 To elements - 1
                ' X coordinates are plain period indices 0, 1, 2 and so on, matching the
                ' NumericValue of each X-axis value label set below, so each bar lines up with its
                ' caption.
                x(i) = i
            Next

            For i = 0 To elements - 1
                y(i) = 0
            Next

            For i = 0 To elements - 1
                ' The trend series uses the same index positions, so each trend point sits over
                ' the bar for the same period.
                x2(i) = i
            Next

            For i = 0 To elements - 1
                y2(i) = 0
            Next

            '  start looping through the graph values
            For n = 0 To MyRSMember.RSTimeMembers.Count - 1
                ' o starts at 0 and advances with n, so values are stored in RSTimeMembers order;
                ' the caption list grows in step, one entry per period.
                y(o) = MyRSMember.RSTimeMembers(n).ActualValue
                MinimumValue = Math.Min(MinimumValue, y(o))
                MaximumValue = Math.Max(MaximumValue, y(o))

                ' TrendData keeps its own minimum and maximum because it is scaled on AxisY2,
                ' separately from the actual values.
                y2(o) = MyRSMember.RSTimeMembers(n).TrendData
                Y2Min = Math.Min(Y2Min, y2(o))
                Y2Max = Math.Max(Y2Max, y2(o))

                o = o + 1
                MyAnnotations.Add(MyRSMember.RSTimeMembers(n).Caption)  '  add the x-annotation
            Next

            ' X and Y arrays have equal length, giving one bar per period.
            DataSeries.X.CopyDataIn(x)
            DataSeries.Y.CopyDataIn(y)

            '' Now set up the x-axis
            MyAxisX = MyC1Chart.ChartArea.AxisX
            ' ValueLabels makes the axis show only the caption labels added below instead of
            ' numeric ticks.
            MyAxisX.AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
            MyAxisX.AutoOrigin = True
            MyAxisX.AutoMajor = True
            MyAxisX.AutoMinor = True
            MyAxisX.AutoMin = True
            MyAxisX.AutoMax = True
            MyAxisX.Thickness = 1
            MyAxisX.TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside
            MyAxisX.TickMinor = C1.Win.C1Chart.TickMarksEnum.None
            MyAxisX.OnTop = False

            '  add the value labels
            MyAxisX.ValueLabels.Clear()
            ' Each period index gets a label carrying its caption; with 4 periods, labels sit at
            ' 0, 1, 2 and 3.
            If Not MyAnnotations Is Nothing Then
                If MyAnnotations.Count > 0 Then
                    For n = 0 To elements - 1
                        If n < MyAnnotations.Count Then
                            MyValueLabel = MyAxisX.ValueLabels.AddNewLabel()
                            MyValueLabel.NumericValue = n
                            MyValueLabel.Text = MyAnnotations(n)
                        End If
                    Next
                    ' Captions are drawn at 20 degrees, and only when at least one label was
                    ' added.
                    MyAxisX.AnnotationRotation = 20
                End If
            End If

            MyAxisX = Nothing

            MyAxisY = MyC1Chart.ChartArea.AxisY
            MyAxisY.AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.Values
            MyAxisY.AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericGeneral
            MyAxisY.AutoOrigin = True
            MyAxisY.AutoMajor = True
            MyAxisY.AutoMinor = True
            MyAxisY.AutoMin = True
            ' AutoMax is off so the Max assigned below, the largest actual value, is used as the
            ' top of the scale.
            MyAxisY.AutoMax = False
            MyAxisY.Origin = 0
            ' Compass East places this axis on the right-hand side; AxisY2 is given the same
            ' setting further down.
            MyAxisY.Compass = C1.Win.C1Chart.CompassEnum.East
            MyAxisY.OnTop = False

            ' Negative data sets the floor to the smallest value and stops automatic origin
            ' placement; otherwise the scale starts at zero. Actual values -5, 20 and 40 give a
            ' range of -5 to 40, while 3, 20 and 40 give 0 to 40.
            If MinimumValue < 0 Then
                MyAxisY.Min = MinimumValue
                MyAxisY.AutoOrigin = False
            Else
                MyAxisY.Min = 0
            End If
            MyAxisY.Max = MaximumValue

            ' Select Case on True takes the first Case whose condition is True, so the label
            ' format follows the axis maximum: above 0 and below 1000 gives two decimals, above
            ' 1000 and below 1,000,000 gives thousands, 1,000,000 and up gives millions, and any
            ' other maximum, such as 0, a negative value or exactly 1000, gets "n".
            y1HasLargeValues = True
            Select Case y1HasLargeValues
                Case (MyAxisY.Max > 0) AndAlso (MyAxisY.Max < 1000)
                    MyAxisY.AnnoFormatString = "#,#0.00"
                Case (MyAxisY.Max > 1000) AndAlso (MyAxisY.Max < 1000000)
                    ' Read as a .NET custom numeric format, each comma just before the decimal
                    ' point divides by 1000, so a maximum of 8000 would show as 8.00 K, and
                    ' 2,500,000 under the next case as 2.50 M.
                    MyAxisY.AnnoFormatString = "#,#0,.00 K"
                Case MyAxisY.Max >= 1000000
                    MyAxisY.AnnoFormatString = "#,#0,,.00 M"
                Case Else
                    MyAxisY.AnnoFormatString = "n"
            End Select

            MyAxisY.Thickness = 1
            MyAxisY.TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside
            MyAxisY.TickMinor = C1.Win.C1Chart.TickMarksEnum.Outside

            ' Major horizontal gridlines are shown, overriding the hidden default from
            ' SetDefaultProperties.
            MyAxisY.GridMajor.Visible = True
            MyAxisY.GridMinor.Visible = False

            MyAxisY = Nothing

            ' Add the trend data to the second group
            MyC1Chart.ChartGroups(1).ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
            ' Group 1 starts hidden by SetDefaultProperties and must be made visible here for the
            ' trend line to be drawn; ClearGraph does not hide it again.
            MyC1Chart.ChartGroups(1).Visible = True
            DataSeries2 = MyC1Chart.ChartGroups(1).ChartData.SeriesList.AddNewSeries()
            DataSeries2.X.CopyDataIn(x2)
            DataSeries2.Y.CopyDataIn(y2)

            ' Y2Min and Y2Max give this axis a range of its own, independent of the actual values
            ' on AxisY.
            MyC1Chart.ChartArea.AxisY2.Visible = True
            MyAxisY2 = MyC1Chart.ChartArea.AxisY2
            MyAxisY2.AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.Values
            MyAxisY2.AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericGeneral
            MyAxisY2.AutoOrigin = True
            MyAxisY2.AutoMajor = True
            MyAxisY2.AutoMinor = True
            MyAxisY2.AutoMin = True
            MyAxisY2.AutoMax = False
            MyAxisY2.Origin = 0
            MyAxisY2.Compass = C1.Win.C1Chart.CompassEnum.East
            MyAxisY2.OnTop = False

            ' Same floor rule as AxisY, applied to trend data: trend values 12, -3 and 30 give a
            ' Y2 range of -3 to 30.
            If Y2Min < 0 Then
                MyAxisY2.Min = Y2Min
                MyAxisY2.AutoOrigin = False
            Else
                MyAxisY2.Min = 0
            End If
            MyAxisY2.Max = Y2Max

            y2HasLargeValues = True
            ' Same format thresholds as AxisY, taken from the trend maximum; a maximum of 450
            ' gives "#,#0.00".
            Select Case y2HasLargeValues
                Case (MyAxisY2.Max > 0) AndAlso (MyAxisY2.Max < 1000)
                    MyAxisY2.AnnoFormatString = "#,#0.00"
                Case (MyAxisY2.Max > 1000) AndAlso (MyAxisY2.Max < 1000000)
                    MyAxisY2.AnnoFormatString = "#,#0,.00 K"
                Case MyAxisY2.Max >= 1000000
                    MyAxisY2.AnnoFormatString = "#,#0,,.00 M"
                Case Else
                    MyAxisY2.AnnoFormatString = "n"
            End Select

            MyAxisY2.Thickness = 1
            MyAxisY2.TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside
            MyAxisY2.TickMinor = C1.Win.C1Chart.TickMarksEnum.Outside

            MyAxisY2 = Nothing
            MyC1Chart = Nothing

        Catch ex As Exception

        End Try

    End Sub 'InitialiseTrendData

    ''' -----------------------------------------------------------------------
    ''' Procedure	InitialiseTrendRank
    ''' 
    ''' Description	Displays the relative rank and the rank data of the member
    ''' Parameters	
    '''             MyRSMember - the member to display
    '''             MyMeasure - the measure of the member
    ''' -----------------------------------------------------------------------
    Public Sub InitialiseTrendRank(ByRef MyRSMember As BIAnalysis.RankStability.IRSMember, ByRef MyMeasure As Connectors.Olap.Measure)
        ' Same layout as InitialiseTrendData, but with RelativeRank as bars on AxisY and RankData
        ' as the line on AxisY2, held in Integer arrays, and with the header switched back on.
        Try
            ' Dimension variables
            Dim i, n, o, elements As Integer
            Dim MyAnnotations As List(Of String)
            Dim MinimumValue, MaximumValue, Y2Min, Y2Max As Integer
            Dim y1HasLargeValues, y2HasLargeValues As Boolean
            Dim DataSeries, DataSeries2 As C1.Win.C1Chart.ChartDataSeries
            Dim x, y, x2, y2 As Integer()
            Dim MyValueLabel As C1.Win.C1Chart.ValueLabel
            Dim MyC1Chart As RSCurrentMemberGraph
            Dim MyTitle As C1.Win.C1Chart.Title
            Dim MyAxisX, MyAxisY, MyAxisY2 As C1.Win.C1Chart.Axis

            '  clear out the data from the previous display
            Me.ClearGraph()
            ' No periods means an empty chart after clearing; the header stays hidden because the
            ' title step below is not reached.
            If MyRSMember.RSTimeMembers.Count <= 0 Then Exit Sub

            MyC1Chart = Me

            ' Add the data to the chart
            MyC1Chart.ChartGroups.Group0.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
            DataSeries = MyC1Chart.ChartGroups(0).ChartData.SeriesList.AddNewSeries()

            ' Determine the number of elements in the trend data
            elements = MyRSMember.RSTimeMembers.Count

            ' Set up the element arrays to hold the trend data
            ReDim x(elements - 1)
            ReDim y(elements - 1)
            ReDim x2(elements - 1)
            ReDim y2(elements - 1)

            ' These values will represent the minimum and maximum data values
            ' in the current chart.  They will be used to define the scaling for
            ' the y-axes.
            MinimumValue = Integer.MaxValue
            MaximumValue = Integer.MinValue
            Y2Min = Integer.MaxValue
            ' Integer extremes play the same role as the Double ones in InitialiseTrendData; the
            ' first period replaces them.
            Y2Max = Integer.MinValue

            ' Now create the list of annotations for the x-axis
            MyAnnotations = New List(Of String)

            '  set up the coordinates
            For i = 0 To elements - 1
                x(i) = i
            Next

            For i = 0 To elements - 1
                y(i) = 0
            Next

            For i = 0 To elements - 1
                x2(i) = i
            Next

            For i = 0 To elements - 1
                y2(i) = 0
            Next

            '  start looping through the graph values
            For n = 0 To MyRSMember.RSTimeMembers.Count - 1
                ' RelativeRank is stored in an Integer array, so the bars and the AxisY range are
                ' whole numbers.
                y(o) = MyRSMember.RSTimeMembers(n).RelativeRank
                MinimumValue = Math.Min(MinimumValue, y(o))
                MaximumValue = Math.Max(MaximumValue, y(o))

                ' CInt rounds to the nearest integer with halves going to the even neighbour, so a
                ' fractional RankData of 2.5 is plotted as 2 and 3.5 as 4; Y2Min and Y2Max use
                ' these rounded values.
                y2(o) = CInt(MyRSMember.RSTimeMembers(n).RankData)
                Y2Min = Math.Min(Y2Min, y2(o))
                Y2Max = Math.Max(Y2Max, y2(o))

                o = o + 1
                MyAnnotations.Add(MyRSMember.RSTimeMembers(n).Caption)  '  add the x-annotation
            Next

            DataSeries.X.CopyDataIn(x)
            DataSeries.Y.CopyDataIn(y)

            '  make sure the title is visible
            MyTitle = MyC1Chart.Header
            ' The header becomes visible with empty text; ClearGraph hid it, and the other two
            ' methods leave it hidden.
            MyTitle.Text = ""
            MyTitle.Visible = True
            MyTitle = Nothing

            '' Now set up the x-axis
            MyAxisX = MyC1Chart.ChartArea.AxisX
            MyAxisX.AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
            MyAxisX.AutoOrigin = True
            MyAxisX.AutoMajor = True
            MyAxisX.AutoMinor = True
            MyAxisX.AutoMin = True
            MyAxisX.AutoMax = True
            MyAxisX.Thickness = 1
            MyAxisX.TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside
            MyAxisX.TickMinor = C1.Win.C1Chart.TickMarksEnum.None
            MyAxisX.OnTop = False

            '  add the value labels
            MyAxisX.ValueLabels.Clear()
            If Not MyAnnotations Is Nothing Then
                If MyAnnotations.Count > 0 Then
                    For n = 0 To elements - 1
                        If n < MyAnnotations.Count Then
                            MyValueLabel = MyAxisX.ValueLabels.AddNewLabel()
                            MyValueLabel.NumericValue = n
                            MyValueLabel.Text = MyAnnotations(n)
                        End If
                    Next
                    MyAxisX.AnnotationRotation = 20
                End If
            End If

            MyAxisX = Nothing

            MyAxisY = MyC1Chart.ChartArea.AxisY
            MyAxisY.AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.Values
            MyAxisY.AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericGeneral
            MyAxisY.AutoOrigin = True
            MyAxisY.AutoMajor = True
            MyAxisY.AutoMinor = True
            MyAxisY.AutoMin = True
            MyAxisY.AutoMax = False
            MyAxisY.Origin = 0
            MyAxisY.Compass = C1.Win.C1Chart.CompassEnum.East
            MyAxisY.OnTop = False

            ' Ranks below zero lower the floor; otherwise it starts at 0. Ranks 1, 4 and 7 give an
            ' AxisY range of 0 to 7 with format "#,#0.00", so whole ranks are labelled with two
            ' decimals.
            If MinimumValue < 0 Then
                MyAxisY.Min = MinimumValue
                MyAxisY.AutoOrigin = False
            Else
                MyAxisY.Min = 0
            End If
            MyAxisY.Max = MaximumValue

            y1HasLargeValues = True
            Select Case y1HasLargeValues
                Case (MyAxisY.Max > 0) AndAlso (MyAxisY.Max < 1000)
                    MyAxisY.AnnoFormatString = "#,#0.00"
                Case (MyAxisY.Max > 1000) AndAlso (MyAxisY.Max < 1000000)
                    MyAxisY.AnnoFormatString = "#,#0,.00 K"
                Case MyAxisY.Max >= 1000000
                    MyAxisY.AnnoFormatString = "#,#0,,.00 M"
                Case Else
                    MyAxisY.AnnoFormatString = "n"
            End Select

            MyAxisY.Thickness = 1
            MyAxisY.TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside
            MyAxisY.TickMinor = C1.Win.C1Chart.TickMarksEnum.Outside

            '  Configure the gridlines.
            MyAxisY.GridMajor.Visible = True
            MyAxisY.GridMinor.Visible = False

            MyAxisY = Nothing

            ' Add the rank data to the second group
            MyC1Chart.ChartGroups(1).ChartType = C1.Win.C1Chart.Chart2DTypeEnum.XYPlot
            ' Group 1 is set visible here because it starts hidden and InitialiseRankData never
            ' touches it.
            MyC1Chart.ChartGroups(1).Visible = True
            DataSeries2 = MyC1Chart.ChartGroups(1).ChartData.SeriesList.AddNewSeries()
            DataSeries2.X.CopyDataIn(x2)
            DataSeries2.Y.CopyDataIn(y2)

            MyC1Chart.ChartArea.AxisY2.Visible = True
            MyAxisY2 = MyC1Chart.ChartArea.AxisY2
            MyAxisY2.AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.Values
            MyAxisY2.AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericGeneral
            MyAxisY2.AutoOrigin = True
            MyAxisY2.AutoMajor = True
            MyAxisY2.AutoMinor = True
            MyAxisY2.AutoMin = True
            MyAxisY2.AutoMax = False
            MyAxisY2.Origin = 0
            MyAxisY2.Compass = C1.Win.C1Chart.CompassEnum.East
            MyAxisY2.OnTop = False

            If Y2Min < 0 Then
                MyAxisY2.Min = Y2Min
                MyAxisY2.AutoOrigin = False
            Else
                MyAxisY2.Min = 0
            End If
            MyAxisY2.Max = Y2Max

            y2HasLargeValues = True
            ' A rank-data maximum of 1500 falls in the thousands case and would be labelled 1.50
            ' K.
            Select Case y2HasLargeValues
                Case (MyAxisY2.Max > 0) AndAlso (MyAxisY2.Max < 1000)
                    MyAxisY2.AnnoFormatString = "#,#0.00"
                Case (MyAxisY2.Max > 1000) AndAlso (MyAxisY2.Max < 1000000)
                    MyAxisY2.AnnoFormatString = "#,#0,.00 K"
                Case MyAxisY2.Max >= 1000000
                    MyAxisY2.AnnoFormatString = "#,#0,,.00 M"
                Case Else
                    MyAxisY2.AnnoFormatString = "n"
            End Select

            MyAxisY2.Thickness = 1
            MyAxisY2.TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside
            MyAxisY2.TickMinor = C1.Win.C1Chart.TickMarksEnum.Outside

            MyAxisY2 = Nothing
            MyC1Chart = Nothing

        Catch ex As Exception

        End Try

    End Sub 'InitialiseTrendRank

    ''' -----------------------------------------------------------------------
    ''' Procedure	InitialiseRankData
    ''' 
    ''' Description	Displays the relative rank of the member
    ''' Parameters	
    '''             MyRSMember - the member to display
    '''             MyMeasure - the measure of the member
    ''' -----------------------------------------------------------------------
    Public Sub InitialiseRankData(ByRef MyRSMember As BIAnalysis.RankStability.IRSMember, ByRef MyMeasure As Connectors.Olap.Measure)
        ' Plots RelativeRank alone as bars labelled with the measure caption; it adds nothing to
        ' group 1 and leaves AxisY2 and the header as they were.
        Try
            Me.ClearGraph()
            If MyRSMember.RSTimeMembers.Count <= 0 Then Exit Sub

            Dim MyC1Chart As RSCurrentMemberGraph

            MyC1Chart = Me

            Dim elements As Integer
            ' elements here is the last index, not the count: 5 periods give 4, and Dim x(4) then
            ' holds indices 0 to 4, five slots.
            elements = (MyRSMember.RSTimeMembers.Count) - 1

            ' Stacked is switched off so the single series is drawn as ordinary side-by-side bars.
            MyC1Chart.ChartGroups.Group0.Stacked = False
            MyC1Chart.ChartGroups.Group0.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Bar
            Dim DataSeries1 As C1.Win.C1Chart.ChartDataSeries
            DataSeries1 = MyC1Chart.ChartGroups(0).ChartData.SeriesList.AddNewSeries()

            Dim x(elements) As Integer
            Dim y(elements) As Integer

            Dim MinY, MaxY As Integer
            MinY = Integer.MaxValue
            MaxY = Integer.MinValue

            For i As Integer = 0 To elements
                x(i) = i
            Next

            Dim MyTimeMember As BIAnalysis.RankStability.IRSTimeMember
            Dim k As Integer = 0
            ' The series label takes the caption of the measure passed in.
            DataSeries1.Label = MyMeasure.Caption
            ' k counts positions in enumeration order, so y(k) pairs with x(k) = k and with the
            ' label for the same time member below.
            For Each MyTimeMember In MyRSMember.RSTimeMembers
                y(k) = MyTimeMember.RelativeRank

                MinY = Math.Min(MinY, y(k))
                MaxY = Math.Max(MaxY, y(k))
                k = k + 1
            Next

            DataSeries1.X.CopyDataIn(x)
            DataSeries1.Y.CopyDataIn(y)

            Dim Ax As C1.Win.C1Chart.Axis
            Ax = MyC1Chart.ChartArea.AxisX
            Ax.AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.ValueLabels
            Ax.AutoOrigin = True
            Ax.AutoMajor = True
            Ax.AutoMinor = True
            Ax.AutoMin = True
            Ax.AutoMax = True
            Ax.Thickness = 1
            Ax.TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside
            Ax.TickMinor = C1.Win.C1Chart.TickMarksEnum.None
            Ax.OnTop = False

            Ax.ValueLabels.Clear()
            ' Labels are added in the same enumeration order as the values, so label o marks the
            ' bar at x = o.
            If MyRSMember.RSTimeMembers.Count > 0 Then
                Dim label As C1.Win.C1Chart.ValueLabel
                Dim o As Integer
                o = 0
                For Each MyTimeMember In MyRSMember.RSTimeMembers
                    label = Ax.ValueLabels.AddNewLabel()
                    label.NumericValue = o
                    label.Text = MyTimeMember.Caption
                    o = o + 1
                Next
                Ax.AnnotationRotation = 20
            End If

            Ax = Nothing

            Dim Ay1 As C1.Win.C1Chart.Axis = MyC1Chart.ChartArea.AxisY
            Ay1.AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.Values
            Ay1.AnnoFormat = C1.Win.C1Chart.FormatEnum.NumericGeneral
            Ay1.AutoOrigin = True
            Ay1.AutoMajor = True
            Ay1.AutoMinor = True
            Ay1.AutoMin = True
            Ay1.AutoMax = False
            Ay1.Origin = 0
            Ay1.Compass = C1.Win.C1Chart.CompassEnum.East
            Ay1.OnTop = False

            ' Same floor rule as the trend views; ranks 2, 9 and 15 give a 0 to 15 scale, and a
            ' negative smallest rank would become the floor.
            If MinY < 0 Then
                Ay1.Min = MinY
                Ay1.AutoOrigin = False
            Else
                Ay1.Min = 0
            End If
            Ay1.Max = MaxY

            ' The first true Case wins, with the same thresholds as the other methods; a maximum
            ' rank of 15 gives "#,#0.00".
            Dim yHasLargeValues As Boolean = True
            Select Case yHasLargeValues
                Case (Ay1.Max > 0) AndAlso (Ay1.Max < 1000)
                    Ay1.AnnoFormatString = "#,#0.00"
                Case (Ay1.Max > 1000) AndAlso (Ay1.Max < 1000000)
                    Ay1.AnnoFormatString = "#,#0,.00 K"
                Case Ay1.Max >= 1000000
                    Ay1.AnnoFormatString = "#,#0,,.00 M"
                Case Else
                    Ay1.AnnoFormatString = "n"
            End Select

            Ay1.Thickness = 1
            Ay1.TickMajor = C1.Win.C1Chart.TickMarksEnum.Outside
            Ay1.TickMinor = C1.Win.C1Chart.TickMarksEnum.Outside
            Ay1.GridMajor.Visible = True
            Ay1.GridMinor.Visible = False

            Ay1 = Nothing
            MyC1Chart = Nothing

        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class

End Namespace
