' Turns a series of numbers into sparkline drawings with GDI+ inside a given rectangle, as area,
' bar, line, marker, trend-bar, trend-line or win/loss charts. Recalculate is the entry point. It
' copies the values and sizes the drawing area, then CreatePoints finds the extremes and a value
' range stretched to include zero, and CalculatePoints with Normalize turn the values into pixel
' points and a zero-line height. The Draw methods read this shared state together with the colours
' and options of the SparklineInfo given to the constructor, so Recalculate must run before any of
' them. Each Draw method shifts the Graphics origin with TranslateTransform and takes the shift
' back off before it returns normally. The MinValue and MaxValue setters rerun the point pipeline
' with the last chart size.
Imports System.Drawing.Drawing2D

Namespace Win.OLAP
Partial Public Class SparklineVB

#Region " Private Fields "

    ''' <summary>
    ''' Drawing area from the last Recalculate: the full region width, and the region height less
    ''' one marker height at the top and one at the bottom, never below 1.
    ''' </summary>
    Private _areaHeight As Single
    Private _areaWidth As Single
    ''' <summary>
    ''' Scaling height and width given to CalculatePoints. Normalize spreads the value range over
    ''' _chartheight, and the trend-bar and win/loss charts split it into two halves.
    ''' </summary>
    Private _chartheight As Single
    ''' <summary>
    ''' Top-left corner of the region passed to Recalculate. Normalize adds it into every draw point
    ''' and into _zeroHeight.
    ''' </summary>
    Private _chartOffset As Point
    Private _chartSize As Size
    Private _chartwidth As Single
    ''' <summary>
    ''' Offset from a marker's top-left corner to its centre, set by PointSize. It is taken from the
    ''' width and used on both axes.
    ''' </summary>
    Private _dotCenter As Integer

    ''' <summary>
    ''' Marker size. Its height is also the margin Recalculate reserves at the top and bottom, and
    ''' the vertical shift each Draw method applies.
    ''' </summary>
    Private _dotSize As Size
    ''' <summary>
    ''' Pixel position of each value, region offset included, rebuilt by Normalize. The area, bar,
    ''' line, trend-line and marker charts walk this list.
    ''' </summary>
    Private mvarDrawPoints As List(Of Point)
    Private _halfHeight As Single
    Private _halfWidth As Single
    ''' <summary>
    ''' Index of the first point holding the largest value, and at _minIndex the smallest. A later
    ''' equal value does not replace it because the comparisons are strict.
    ''' </summary>
    Private _maxIndex As Integer
    ''' <summary>
    ''' Pixel positions of the max and min points. Normalize copies them only when the index fits
    ''' the current list.
    ''' </summary>
    Private _maxPoint As Point
    ''' <summary>
    ''' After CreatePoints these are the top and bottom of the plotted range. _maxValue is never
    ''' below 0 and _minValue never above 0, so the zero line lies inside the chart.
    ''' </summary>
    Private _maxValue As Single
    Private _minIndex As Integer
    Private _minPoint As Point
    Private _minValue As Single
    Private _oneValueHeight As Single
    Private _oneValueWidth As Single
    ''' <summary>
    ''' One entry per value. X is the slot's pixel offset without the region offset, and Y is the
    ''' value itself (or its base-10 logarithm), not a pixel. The trend-bar and win/loss charts read
    ''' this list directly.
    ''' </summary>
    Private _points As List(Of PointF)
    Private _pointsCount As Integer
    ''' <summary>
    ''' _maxValue minus _minValue. When every plotted Y is zero this is 0, and Normalize then uses a
    ''' scale of 0.
    ''' </summary>
    Private _range As Single
    ''' <summary>
    ''' The values given to Recalculate (or parsed by CsvToValues). The MinValue and MaxValue
    ''' setters rebuild the points from it.
    ''' </summary>
    Private mvarValues As List(Of Double)
    ''' <summary>
    ''' Pixel Y of the zero line, region offset included but not the marker shift. Bars grow from it
    ''' and DrawZeroLine draws along it.
    ''' </summary>
    Private _zeroHeight As Single

    ''' <summary>
    ''' Seeds for the running max and min in CreatePoints. The defaults lose to any real value, so
    ''' the data alone sets the range. A value set through MaxValue or MinValue can only widen the
    ''' range, never narrow it.
    ''' </summary>
    Private _customMax As Single = Single.MinValue
    Private _customMin As Single = Single.MaxValue

    ''' <summary>
    ''' Supplies chart type, scaling, shape and every colour and thickness. The bar, marker,
    ''' trend-bar and win/loss charts also write DrawingPoint on it.
    ''' </summary>
    Private mvarSparklineInfo As SparklineInfo

#End Region

    ''' <summary>
    ''' Keeps the given SparklineInfo for all later drawing. No points exist until Recalculate runs.
    ''' </summary>
    Sub New(ByRef MySparklineInfo As SparklineInfo)
        mvarSparklineInfo = MySparklineInfo
        ' Nothing else sets the marker size: a zero size drew no marker and failed the cell's paint.
        Me.PointSize = New Size(4, 4)
    End Sub

#Region " Private Methods "

    ''' <summary>
    ''' Records the scaling size, derives the per-value slot width and its half, then maps the
    ''' points to pixels. For example, a width of 30 with 3 values gives slots of 10 and a half-slot
    ''' of 5. The line and marker charts add that half-slot to X to centre each point in its slot.
    ''' CreatePoints must already have filled _points and the range.
    ''' </summary>
    Private Sub CalculatePoints(ByVal width As Single, ByVal height As Single)
        _chartwidth = width
        ' With no values this divides a Single by zero, which gives a non-finite result rather
        ' than an exception. Recalculate returns before reaching here in that case.
        _oneValueWidth = _chartwidth / _pointsCount
        _halfWidth = _oneValueWidth / 2.0F
        _chartheight = height
        _oneValueHeight = _chartheight / _pointsCount
        _halfHeight = _oneValueHeight / 2.0F
        ' Must come after the sizes above, because Normalize reads _chartheight and
        ' _oneValueWidth.
        Normalize()
    End Sub

    ''' <summary>
    ''' Stretches the current min and max to include zero and stores their distance in _range, the
    ''' same clamping that CreatePoints does at its end.
    ''' </summary>
    Private Sub CalculateRange()
        _minValue = Math.Min(_minValue, 0.0F)
        _maxValue = Math.Max(_maxValue, 0.0F)
        _range = _maxValue - _minValue

    End Sub

    ''' <summary>
    ''' Builds _points from the values and finds the extremes. The running max and min start from
    ''' the custom seeds, so a custom bound beyond every value leaves the matching index at the
    ''' value it had from the previous pass. It reads _pointsCount and _oneValueWidth, which the
    ''' caller must already have set for these values.
    ''' </summary>
    Private Function CreatePoints(ByVal Values As Double()) As List(Of PointF)
        Dim x As Integer
        Dim point As PointF
        Dim xPixel As Integer
        Dim yPoint As Single

        _maxValue = _customMax
        _minValue = _customMin
        _points.Clear()

        For x = 0 To _pointsCount - 1
            ' X is only the slot's left offset: index 2 with slots of 10 gives 20. Normalize adds
            ' the region offset later.
            xPixel = CInt(x * _oneValueWidth)
            yPoint = 0.0F

            If Me.SparklineInfo.Scaling = SparklineScaling.Linear Then
                yPoint = CSng(Values(x))
            Else
                ' Under log scaling Math.Log10 turns 0 into negative infinity, which then becomes
                ' the minimum. It turns a negative value into NaN, which fails both comparisons
                ' below and never becomes the max or min.
                yPoint = CSng(Math.Log10(CSng(Values(x))))
            End If

            point = New PointF(xPixel, yPoint)
            ' Appends to _points, which must already exist; earlier points are cleared before the loop.
            _points.Add(point)
            ' With values 5, 2, 5 the max index stays 0, since the second 5 is not strictly
            ' greater.
            If _maxValue < point.Y Then
                _maxValue = point.Y
                _maxIndex = x
            End If
            If _minValue > point.Y Then
                _minValue = point.Y
                _minIndex = x
            End If
        Next

        ' These clamps keep zero inside the range. Values 2..5 give a min of 0 and a range of 5;
        ' values -4..-1 give a max of 0 and a range of 4.
        If _minValue > 0 Then
            _minValue = Math.Min(_minValue, 0.0F)
        End If

        If _maxValue < 0 Then
            _maxValue = Math.Max(_maxValue, 0.0F)
        End If

        _range = _maxValue - _minValue

        Return _points

    End Function

    ''' <summary>
    ''' Maps the points to pixels: the largest value at the top of the chart, the smallest at the
    ''' bottom, and _zeroHeight at the height of zero.
    ''' </summary>
    Private Sub Normalize()
        ' Scale turns value units into pixels. Values 3, -1, 5 over a height of 12 give a range of
        ' 6 and a scale of 2.
        Dim scale As Single = If(_range > 0, _chartheight / _range, 0.0F)
        mvarDrawPoints = New List(Of Point)
        ' Zero sits max*scale below the top of the chart: with max 5 and scale 2 it is 10 pixels
        ' down. Because max is never below 0 and min never above 0, this stays within the chart
        ' height.
        _zeroHeight = _chartOffset.Y + _maxValue * scale
        For x As Integer = 0 To _points.Count - 1
            Dim y As Single = _points(x).Y
            ' Non-finite values, which log scaling can produce, are placed as if they were 0.
            If Single.IsNaN(y) OrElse Single.IsInfinity(y) Then y = 0.0F
            ' Y grows downward from the top of the range. With the numbers above, 5 maps to 0, 3
            ' to 4 and -1 to 12, and CInt rounds each to a whole pixel.
            mvarDrawPoints.Add(New Point(_chartOffset.X + CInt(x * _oneValueWidth), _chartOffset.Y + CInt((_maxValue - y) * scale)))
        Next
        ' The bounds checks stop an index that does not fit the current list from reading past its
        ' end.
        If _maxIndex < mvarDrawPoints.Count Then _maxPoint = mvarDrawPoints(_maxIndex)
        If _minIndex < mvarDrawPoints.Count Then _minPoint = mvarDrawPoints(_minIndex)
    End Sub

    ''' <summary>
    ''' Parses a comma-separated string into mvarValues and _pointsCount, tracking the max and min
    ''' as it goes. Those comparisons start from whatever the fields held before the call. It builds
    ''' no points, and CreatePoints later restarts the max and min from the custom seeds.
    ''' </summary>
    Private Function CsvToValues(ByVal CsvValues As String) As List(Of Double)

        Dim values() As String
        Dim value As Double

        mvarValues = New List(Of Double)
        ' Spaces are removed and leading or trailing commas trimmed before splitting. So " 1.5,
        ' 2,,3, " yields four items, and the empty third item counts as 0.
        values = CsvValues.Replace(" ", "").Trim(","c).Split(","c)
        _pointsCount = values.Length

        For x As Integer = 0 To _pointsCount - 1
            value = 0.0
            ' A dot is swapped for the current culture's decimal separator before parsing with
            ' that culture, so "1.5" reads as one and a half whether that separator is a dot or a
            ' comma. Text that still fails to parse leaves the 0 set above.
            Double.TryParse(values(x).Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator), value)
            mvarValues.Add(value)
            If _maxValue < value Then
                _maxValue = CSng(value)
                _maxIndex = x
            End If
            If _minValue > value Then
                _minValue = CSng(value)
                _minIndex = x
            End If
        Next

        Return mvarValues

    End Function

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Takes new values and a drawing region, keeping a marker's height free above and below the
    ''' chart, and rebuilds the points that the Draw methods use.
    ''' </summary>
    Public Sub Recalculate(ByVal MyValues() As Double, ByVal MyRegion As Rectangle)
        ' The lists are replaced before the empty check. After an empty series the draw lists are
        ' therefore empty, while the sizes and _zeroHeight keep their earlier values.
        _chartOffset = MyRegion.Location
        _chartSize = MyRegion.Size
        ' A copy, so later changes to the caller's array do not reach the chart.
        mvarValues = New List(Of Double)(MyValues)
        _points = New List(Of PointF)
        mvarDrawPoints = New List(Of Point)
        _pointsCount = MyValues.Length
        If _pointsCount = 0 Then Return
        _areaWidth = MyRegion.Width
        ' A 20-pixel region with 4-pixel markers leaves 12 for the chart. The floor of 1 keeps the
        ' height positive in very short regions. PointSize must be set before this call for the
        ' margin to match the markers.
        _areaHeight = Math.Max(MyRegion.Height - 2 * _dotSize.Height, 1)
        ' Set here as well because CreatePoints places each X with it before CalculatePoints
        ' recomputes the same value.
        _oneValueWidth = _areaWidth / _pointsCount
        ' Order matters: CreatePoints fills _points and the range that CalculatePoints and
        ' Normalize then scale.
        CreatePoints(MyValues)
        CalculatePoints(_areaWidth, _areaHeight)
    End Sub

    ''' <summary>
    ''' Fills the shape between the line and the zero line. The whole polygon is filled in the
    ''' positive colour, the part below zero is painted again in the negative colour, and the axis
    ''' goes on top. The anti-aliasing and quality settings stay on the Graphics afterwards.
    ''' </summary>
    Public Sub DrawAreaChart(ByVal MyGraphics As Graphics)

        Dim path As GraphicsPath
        Dim area As Region
        Dim brush As SolidBrush
        Dim positiveValuesPath As List(Of Point)

        MyGraphics.SmoothingMode = SmoothingMode.AntiAlias
        MyGraphics.CompositingQuality = CompositingQuality.HighQuality
        MyGraphics.InterpolationMode = InterpolationMode.HighQualityBicubic
        ' Shifts right by half a slot so each point sits at its slot's centre, and down one marker
        ' height into the reserved top margin. The shift is undone after the fills.
        MyGraphics.TranslateTransform(_halfWidth, _dotSize.Height)

        '
        ' 1 Build the area polygon
        '
        path = New GraphicsPath(FillMode.Alternate)
        positiveValuesPath = New List(Of Point)
        ' The polygon starts on the zero line under the first point and ends on it under the last.
        ' For three slots of 10 and no offset that is X 0 and X 20, so closing the polygon runs
        ' along the zero line.
        positiveValuesPath.Add(New Point(_chartOffset.X, CInt(_zeroHeight)))
        positiveValuesPath.AddRange(mvarDrawPoints)
        positiveValuesPath.Add(New Point(_chartOffset.X + CInt((_pointsCount - 1) * _oneValueWidth), CInt(_zeroHeight)))
        path.AddPolygon(positiveValuesPath.ToArray)

        '
        ' 2 Draw the positive area
        '
        If _maxValue > 0 Then
            ' Filled only when some value is above zero. This fill also covers the part of the
            ' polygon below zero, which step 4 paints over.
            brush = New SolidBrush(SparklineInfo.PositiveAreaTopColor)
            Try
                MyGraphics.FillPath(brush, path)
            Finally
                If Not brush Is Nothing Then
                    brush.Dispose()
                End If
            End Try
        End If

        '
        ' 3 Clip the area below the zero line
        '
        area = New Region(New Rectangle(_chartOffset.X, CInt(_zeroHeight), _chartOffset.X + CInt(_chartwidth), CInt(_chartheight) - CInt(_zeroHeight)))
        ' Intersecting the band from the zero line downward with the polygon leaves just the parts
        ' of the area below zero.
        area.Intersect(path)

        '
        ' 4 Draw the negative area
        '
        If _minValue < 0 Then
            ' Only when some value is below zero. It is painted after the positive fill, so it
            ' replaces that colour there.
            brush = New SolidBrush(SparklineInfo.NegativeAreaTopColor)
            Try
                MyGraphics.FillRegion(brush, area)
            Finally
                If Not brush Is Nothing Then
                    brush.Dispose()
                End If
            End Try
        End If

        area.Dispose()
        path.Dispose()

        ' Undone before the axis, which applies its own marker shift but no half-slot shift.
        MyGraphics.TranslateTransform(-_halfWidth, -_dotSize.Height)

        If SparklineInfo.DrawAxisX Then
            DrawZeroAxis(MyGraphics)
        End If

        MyGraphics.Flush()

    End Sub


    ''' <summary>
    ''' Draws one bar per point, filling its whole slot between the zero line and the point and
    ''' outlining it. For a bar at or above zero the colour is the max colour first, then the min
    ''' colour, then the positive colour; below zero the min colour is checked first. The horizontal
    ''' shift is the region's X because xPixel has no offset, and the vertical shift is one marker
    ''' height because draw points already hold the region's Y.
    ''' </summary>
    Public Sub DrawBarChart(ByVal graphics As Graphics)

        Dim hasAxis As Boolean

        graphics.TranslateTransform(_chartOffset.X, _dotSize.Height)

        Dim barPoint As Point
        Dim barPointIndex As Integer
        Dim brush As SolidBrush
        Dim pen As Pen

        barPointIndex = 0

        For Each barPoint In mvarDrawPoints

            Dim xPixel As Integer = CInt(barPointIndex * _oneValueWidth)

            'Move to the next data point
            SparklineInfo.DrawingPoint = barPointIndex

            ' Screen Y grows downward, so a point at or above the zero line has a value of zero or
            ' more. A zero value gives a bar of height 0.
            If barPoint.Y <= _zeroHeight Then    'Positive point bar

                ' The bar is the max value point
                If barPointIndex = _maxIndex AndAlso SparklineInfo.MaxValueColor <> Color.Empty Then
                    brush = New SolidBrush(SparklineInfo.MaxValueColor)
                    Try
                        ' Height is rounded up. With zero at 10 and the point at 4, the bar spans
                        ' 4 to 10, which is 6 pixels.
                        graphics.FillRectangle(brush, xPixel, barPoint.Y, _oneValueWidth, CInt(Math.Ceiling(_zeroHeight - barPoint.Y)))
                    Finally
                        If Not brush Is Nothing Then
                            brush.Dispose()
                        End If
                    End Try
                Else
                    If barPointIndex = _minIndex AndAlso SparklineInfo.MinValueColor <> Color.Empty Then
                        'The bar is the minimum Value
                        brush = New SolidBrush(SparklineInfo.MinValueColor)
                        Try
                            graphics.FillRectangle(brush, xPixel, barPoint.Y, _oneValueWidth, CInt(Math.Ceiling(_zeroHeight - barPoint.Y)))
                        Finally
                            If Not brush Is Nothing Then
                                brush.Dispose()
                            End If
                        End Try
                    Else
                        ' The bar is positive and is not the highest or low in the dataseries
                        If _maxValue > 0 Then
                            ' Reached only when the chart has a value above zero. Otherwise an
                            ' ordinary bar here, which must be zero-valued, gets just its outline.
                            brush = New SolidBrush(SparklineInfo.PositiveBarTopColor)
                            Try
                                graphics.FillRectangle(brush, xPixel, barPoint.Y, _oneValueWidth, CInt(Math.Ceiling(_zeroHeight - barPoint.Y)))
                            Finally
                                If Not brush Is Nothing Then
                                    brush.Dispose()
                                End If
                            End Try
                        End If

                    End If
                End If

                ' The outline is drawn for every bar at or above zero, whichever colour filled it.
                pen = New Pen(SparklineInfo.BarChartStrokeColor, SparklineInfo.BarChartStrokeThickness)
                Try
                    graphics.DrawRectangle(pen, xPixel, barPoint.Y, _oneValueWidth, CInt(Math.Ceiling(_zeroHeight - barPoint.Y)))
                Finally
                    If Not pen Is Nothing Then
                        pen.Dispose()
                    End If
                End Try
            Else                               ' Negative point bar
                ' Below zero the min colour is checked first, then the max colour, then the
                ' negative colour.
                If barPointIndex = _minIndex AndAlso SparklineInfo.MinValueColor <> Color.Empty Then
                    'The bar is the lowest Value
                    brush = New SolidBrush(SparklineInfo.MinValueColor)
                    Try
                        ' Spans from the zero line down to the point. Zero at 10 and the point at
                        ' 12 give a 2-pixel bar.
                        graphics.FillRectangle(brush, xPixel, _zeroHeight, _oneValueWidth, barPoint.Y - _zeroHeight)
                    Finally
                        If Not brush Is Nothing Then
                            brush.Dispose()
                        End If
                    End Try
                Else
                    If barPointIndex = _maxIndex AndAlso SparklineInfo.MaxValueColor <> Color.Empty Then
                        'The bar is the maximum Value
                        brush = New SolidBrush(SparklineInfo.MaxValueColor)
                        Try
                            graphics.FillRectangle(brush, xPixel, _zeroHeight, _oneValueWidth, barPoint.Y - _zeroHeight)
                        Finally
                            If Not brush Is Nothing Then
                                brush.Dispose()
                            End If
                        End Try
                    Else
                        'it is a negative Value and is not the Min or the max in the DataSeries

                        If _minValue < 0 Then
                            brush = New SolidBrush(SparklineInfo.NegativeBarTopColor)
                            Try
                                graphics.FillRectangle(brush, xPixel, _zeroHeight, _oneValueWidth, barPoint.Y - _zeroHeight)
                            Finally
                                If Not brush Is Nothing Then
                                    brush.Dispose()
                                End If
                            End Try
                        End If
                    End If

                End If

                pen = New Pen(SparklineInfo.BarChartStrokeColor, SparklineInfo.BarChartStrokeThickness)
                Try
                    graphics.DrawRectangle(pen, xPixel, _zeroHeight, _oneValueWidth, barPoint.Y - _zeroHeight)
                Finally
                    If Not pen Is Nothing Then
                        pen.Dispose()
                    End If
                End Try
            End If

            barPointIndex += 1
        Next

        ' The shift is taken off before the axis, which applies its own.
        graphics.TranslateTransform(-_chartOffset.X, -_dotSize.Height)

        hasAxis = SparklineInfo.DrawAxisX

        If hasAxis Then
            DrawZeroAxis(graphics)
        End If

    End Sub

    ''' <summary>
    ''' Joins consecutive draw points with straight segments in the line colour and thickness, so a
    ''' single point draws nothing. The axis is drawn first, so the line lies over it.
    ''' </summary>
    Public Sub DrawLineChart(ByVal graphics As Graphics)

        Dim pen As Pen
        Dim hasAxis As Boolean

        hasAxis = (SparklineInfo.DrawAxisX)

        If hasAxis Then   'draw x axis
            DrawZeroAxis(graphics)
        End If

        ' Same half-slot and marker shift as the other line-based charts, undone at the end.
        graphics.TranslateTransform(_halfWidth, _dotSize.Height)
        graphics.SmoothingMode = SmoothingMode.AntiAlias
        graphics.CompositingQuality = CompositingQuality.HighQuality
        graphics.InterpolationMode = InterpolationMode.HighQualityBicubic

        pen = New Pen(SparklineInfo.SparkLineColor, SparklineInfo.LineThickness)

        Try
            Dim point As PointF
            Dim lastPoint As PointF
            Dim index As Integer = 0
            lastPoint = PointF.Empty

            For Each linePoint As Point In mvarDrawPoints

                point = CType(linePoint, PointF)
                ' hasAxis is reused here as the first-point flag. The first point only starts the
                ' line.
                hasAxis = index = 0

                If hasAxis Then
                    lastPoint = point
                    index += 1
                Else
                    graphics.DrawLine(pen, lastPoint, point)
                    index += 1
                    lastPoint = point
                End If

            Next

        Finally
            If Not pen Is Nothing Then
                pen.Dispose()
            End If
        End Try

        graphics.TranslateTransform(-_halfWidth, -_dotSize.Height)

    End Sub

    ''' <summary>
    ''' Draws a marker at every draw point, as a filled circle or square by SparklineInfo.Shape; any
    ''' other shape draws nothing. The max and min points use their highlight colours when those are
    ''' set. For a Line or TrendLine type with ShowMarkers off, ordinary points are drawn only when
    ''' PointColor is set. In every other case ordinary points always use PointColor.
    ''' </summary>
    Public Sub DrawPointsGraph(ByVal graphics As Graphics)

        Dim index As Integer
        Dim hasAxis As Boolean
        Dim isCircle As Boolean
        Dim hideMarkers As Boolean

        hasAxis = SparklineInfo.DrawAxisX

        If hasAxis Then
            DrawZeroAxis(graphics)
        End If

        graphics.SmoothingMode = SmoothingMode.AntiAlias
        graphics.CompositingQuality = CompositingQuality.HighQuality
        graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
        graphics.TranslateTransform(_halfWidth, _dotSize.Height)

        index = 0
        hideMarkers = False

        ' hasAxis is reused as a type test. hideMarkers ends up True only for Line or TrendLine
        ' with ShowMarkers off; every other type, Points included, keeps False.
        hasAxis = SparklineInfo.Type = SparklineType.Line OrElse SparklineInfo.Type = SparklineType.TrendLine

        If hasAxis Then
            hideMarkers = Not SparklineInfo.ShowMarkers
        Else
            hasAxis = SparklineInfo.Type = SparklineType.Points
            If hasAxis Then
                hideMarkers = False
            End If
        End If

        If hideMarkers Then

            '===================================
            '
            '   Draw only the highlighted points as circle
            '
            '===================================

            isCircle = SparklineInfo.Shape = SparklineShape.Circle
            ' FillPie over 0 to 360 degrees fills a whole ellipse. The marker box starts
            ' _dotCenter to the left of and above the point, so a 4x4 marker at (10, 4) covers X 8
            ' to 12 and Y 2 to 6.
            If isCircle Then
                For Each linePoint As Point In mvarDrawPoints

                    SparklineInfo.DrawingPoint = index

                    ' The point is the max value point
                    If index = _maxIndex AndAlso SparklineInfo.MaxValueColor <> Color.Empty Then
                        ' Max is checked before min. When every value is equal both indexes are 0,
                        ' and the max colour wins.
                        Dim brush As SolidBrush
                        brush = New SolidBrush(SparklineInfo.MaxValueColor)
                        Try
                            graphics.FillPie(brush, linePoint.X - _dotCenter, linePoint.Y - _dotCenter, _dotSize.Width, _dotSize.Height, 0, 360)
                        Finally
                            If Not brush Is Nothing Then
                                brush.Dispose()
                            End If
                        End Try
                    Else
                        If index = _minIndex AndAlso SparklineInfo.MinValueColor <> Color.Empty Then
                            'The point is the minimum Value
                            Dim brush As SolidBrush
                            brush = New SolidBrush(SparklineInfo.MinValueColor)
                            Try
                                graphics.FillPie(brush, linePoint.X - _dotCenter, linePoint.Y - _dotCenter, _dotSize.Width, _dotSize.Height, 0, 360)
                            Finally
                                If Not brush Is Nothing Then
                                    brush.Dispose()
                                End If
                            End Try
                        Else
                            ' In this branch an ordinary point is skipped when PointColor is
                            ' empty.
                            If SparklineInfo.PointColor <> Color.Empty Then
                                Dim brush As SolidBrush
                                brush = New SolidBrush(SparklineInfo.PointColor)
                                Try
                                    graphics.FillPie(brush, linePoint.X - _dotCenter, linePoint.Y - _dotCenter, _dotSize.Width, _dotSize.Height, 0, 360)
                                Finally
                                    If Not brush Is Nothing Then
                                        brush.Dispose()
                                    End If
                                End Try

                            End If
                        End If
                    End If
                    index += 1
                Next
            Else

                '===================================
                '
                '   Draw only the highlighted points as square
                '
                '===================================

                isCircle = SparklineInfo.Shape = SparklineShape.Square
                ' isCircle holds the Square test here.
                If isCircle Then
                    For Each linePoint As Point In mvarDrawPoints

                        SparklineInfo.DrawingPoint = index

                        ' The point is the max value point
                        If index = _maxIndex AndAlso SparklineInfo.MaxValueColor <> Color.Empty Then
                            Dim brush As SolidBrush
                            brush = New SolidBrush(SparklineInfo.MaxValueColor)
                            Try
                                graphics.FillRectangle(brush, linePoint.X - _dotCenter, linePoint.Y - _dotCenter, _dotSize.Width, _dotSize.Height)
                            Finally
                                If Not brush Is Nothing Then
                                    brush.Dispose()
                                End If
                            End Try
                        Else
                            If index = _minIndex AndAlso SparklineInfo.MinValueColor <> Color.Empty Then
                                'The point is the minimum Value
                                Dim brush As SolidBrush
                                brush = New SolidBrush(SparklineInfo.MinValueColor)
                                Try
                                    graphics.FillRectangle(brush, linePoint.X - _dotCenter, linePoint.Y - _dotCenter, _dotSize.Width, _dotSize.Height)
                                Finally
                                    If Not brush Is Nothing Then
                                        brush.Dispose()
                                    End If
                                End Try
                            Else
                                If SparklineInfo.PointColor <> Color.Empty Then
                                    Dim brush As SolidBrush
                                    brush = New SolidBrush(SparklineInfo.PointColor)
                                    Try
                                        graphics.FillRectangle(brush, linePoint.X - _dotCenter, linePoint.Y - _dotCenter, _dotSize.Width, _dotSize.Height)
                                    Finally
                                        If Not brush Is Nothing Then
                                            brush.Dispose()
                                        End If
                                    End Try
                                End If
                            End If
                        End If
                        index += 1
                    Next
                End If
            End If

        Else

            '===================================
            '
            '   Draw every point as circle
            '
            '===================================

            isCircle = SparklineInfo.Shape = SparklineShape.Circle
            If isCircle Then

                For Each linePoint As Point In mvarDrawPoints

                    SparklineInfo.DrawingPoint = index

                    ' The point is the max value point
                    If index = _maxIndex AndAlso SparklineInfo.MaxValueColor <> Color.Empty Then
                        Dim brush As SolidBrush
                        brush = New SolidBrush(SparklineInfo.MaxValueColor)
                        Try
                            graphics.FillPie(brush, linePoint.X - _dotCenter, linePoint.Y - _dotCenter, _dotSize.Width, _dotSize.Height, 0, 360)
                        Finally
                            If Not brush Is Nothing Then
                                brush.Dispose()
                            End If
                        End Try
                    Else
                        If index = _minIndex AndAlso SparklineInfo.MinValueColor <> Color.Empty Then
                            'The point is the minimum Value
                            Dim brush As SolidBrush
                            brush = New SolidBrush(SparklineInfo.MinValueColor)
                            Try
                                graphics.FillPie(brush, linePoint.X - _dotCenter, linePoint.Y - _dotCenter, _dotSize.Width, _dotSize.Height, 0, 360)
                            Finally
                                If Not brush Is Nothing Then
                                    brush.Dispose()
                                End If
                            End Try
                        Else
                            ' In this branch PointColor is used even when it is empty.
                            Dim brush As SolidBrush
                            brush = New SolidBrush(SparklineInfo.PointColor)
                            Try
                                graphics.FillPie(brush, linePoint.X - _dotCenter, linePoint.Y - _dotCenter, _dotSize.Width, _dotSize.Height, 0, 360)
                            Finally
                                If Not brush Is Nothing Then
                                    brush.Dispose()
                                End If
                            End Try
                        End If

                    End If

                    index += 1

                Next
            Else

                '===================================
                '
                '   Draw every point as square
                '
                '===================================

                isCircle = SparklineInfo.Shape = SparklineShape.Square
                If isCircle Then

                    For Each linePoint As Point In mvarDrawPoints

                        SparklineInfo.DrawingPoint = index

                        ' The point is the max value point
                        If index = _maxIndex AndAlso SparklineInfo.MaxValueColor <> Color.Empty Then
                            Dim brush As SolidBrush
                            brush = New SolidBrush(SparklineInfo.MaxValueColor)
                            Try
                                graphics.FillRectangle(brush, linePoint.X - _dotCenter, linePoint.Y - _dotCenter, _dotSize.Width, _dotSize.Height)
                            Finally
                                If Not brush Is Nothing Then
                                    brush.Dispose()
                                End If
                            End Try
                        Else
                            If index = _minIndex AndAlso SparklineInfo.MinValueColor <> Color.Empty Then
                                'The point is the minimum Value
                                Dim brush As SolidBrush
                                brush = New SolidBrush(SparklineInfo.MinValueColor)
                                Try
                                    graphics.FillRectangle(brush, linePoint.X - _dotCenter, linePoint.Y - _dotCenter, _dotSize.Width, _dotSize.Height)
                                Finally
                                    If Not brush Is Nothing Then
                                        brush.Dispose()
                                    End If
                                End Try
                            Else
                                Dim brush As SolidBrush
                                brush = New SolidBrush(SparklineInfo.PointColor)
                                Try
                                    graphics.FillRectangle(brush, linePoint.X - _dotCenter, linePoint.Y - _dotCenter, _dotSize.Width, _dotSize.Height)
                                Finally
                                    If Not brush Is Nothing Then
                                        brush.Dispose()
                                    End If
                                End Try
                            End If
                        End If

                        index += 1

                    Next
                End If
            End If

        End If

        ' Takes off the half-slot and marker shift applied before the markers.
        graphics.TranslateTransform(-_halfWidth, -_dotSize.Height)

    End Sub

    ''' <summary>
    ''' Splits the chart height into an upper and a lower half and gives every point a half-height
    ''' block. The max point fills the top half in its colour and the min point the bottom half in
    ''' its colour. Other points fill the bottom half in the down colour when their value is below
    ''' the previous one, and the top half in the up colour otherwise. Values come raw from _points,
    ''' so the comparison is between values, not pixels.
    ''' </summary>
    Public Sub DrawTrendBarChart(ByVal graphics As Graphics)

        Dim pen As Pen
        Dim hasAxis As Boolean

        Dim index As Integer

        Dim point As PointF
        Dim lastPoint As PointF

        ' Shifts by the region offset plus one marker height, since xPixel and the halves hold no
        ' offset. A region at Y 0 that is 20 high, with 4-pixel markers, gives halves at 4 to 10
        ' and 10 to 16.
        graphics.TranslateTransform(_chartOffset.X, _chartOffset.Y + _dotSize.Height)

        index = 0
        lastPoint = PointF.Empty

        For Each point In _points

            SparklineInfo.DrawingPoint = index

            Dim xPixel As Integer = CInt(index * _oneValueWidth)

            '
            ' Three bars: max, min and grey color trend
            '
            If index = _maxIndex AndAlso SparklineInfo.MaxValueColor <> Color.Empty Then

                'First draw the max bar
                Dim brush As SolidBrush
                brush = New SolidBrush(SparklineInfo.MaxValueColor)
                Try
                    graphics.FillRectangle(brush, xPixel, 0.0F, _oneValueWidth, _chartheight / 2.0F)
                Finally
                    If Not brush Is Nothing Then
                        brush.Dispose()
                    End If
                End Try

            Else
                If index = _minIndex AndAlso SparklineInfo.MinValueColor <> Color.Empty Then

                    'Next draw the min bar
                    Dim brush As SolidBrush
                    brush = New SolidBrush(SparklineInfo.MinValueColor)
                    Try
                        graphics.FillRectangle(brush, xPixel, _chartheight / 2.0F, _oneValueWidth, _chartheight / 2.0F)
                    Finally
                        If Not brush Is Nothing Then
                            brush.Dispose()
                        End If
                    End Try
                Else
                    '
                    ' Next draw the trend color bar
                    '
                    If lastPoint <> PointF.Empty AndAlso lastPoint.Y > point.Y Then
                        ' Example: values 3, 1, 4 with no highlight colours set give top, bottom,
                        ' top.
                        Dim brush As SolidBrush
                        brush = New SolidBrush(SparklineInfo.TrendDownColor)
                        Try
                            graphics.FillRectangle(brush, xPixel, _chartheight / 2.0F, _oneValueWidth, _chartheight / 2.0F)
                        Finally
                            If Not brush Is Nothing Then
                                brush.Dispose()
                            End If
                        End Try
                    Else
                        ' Rising steps, the first bar, flat steps, and any step after a (0,0)
                        ' point are drawn in the top half.
                        Dim brush As SolidBrush
                        brush = New SolidBrush(SparklineInfo.TrendUpColor)
                        Try
                            graphics.FillRectangle(brush, xPixel, 0.0F, _oneValueWidth, _chartheight / 2.0F)
                        Finally
                            If Not brush Is Nothing Then
                                brush.Dispose()
                            End If
                        End Try
                    End If
                End If
            End If

            'Always draw the bar outline
            pen = New Pen(SparklineInfo.BarChartStrokeColor)
            Try
                ' The outline always frames the lower half, whichever half was filled.
                graphics.DrawRectangle(pen, xPixel, _chartheight / 2.0F, _oneValueWidth, _chartheight / 2.0F)
            Finally
                If Not pen Is Nothing Then
                    pen.Dispose()
                End If
            End Try

            index += 1
            ' lastPoint follows every point, highlighted ones included, so the trend after a max
            ' or min compares against that point.
            lastPoint = point

        Next
        hasAxis = (SparklineInfo.DrawAxisX)

        If hasAxis Then

            '
            ' Draw the axis color
            '

            pen = New Pen(SparklineInfo.AxisColor, SparklineInfo.AxisThickness)

            Try
                ' The axis here is the middle line between the halves, not the zero line.
                graphics.DrawLine(pen, 0.0F, _chartheight / 2.0F, _chartwidth, _chartheight / 2.0F)
            Finally
                If Not pen Is Nothing Then
                    pen.Dispose()
                End If
            End Try

        End If

        graphics.TranslateTransform(-_chartOffset.X, -_chartOffset.Y - _dotSize.Height)

    End Sub

    ''' <summary>
    ''' Joins consecutive draw points with segments coloured by direction, over an axis drawn first.
    ''' A smaller pixel Y means the value went up, so that segment takes the up colour; falling and
    ''' flat segments take the down colour. Values 3, -1, 5 map to pixel Y 4, 12, 0, giving a down
    ''' segment then an up segment.
    ''' </summary>
    Public Sub DrawTrendLineChart(ByVal graphics As Graphics)

        Dim pen As Pen
        Dim hasAxis As Boolean

        Dim index As Integer
        Dim point As PointF
        Dim lastPoint As PointF

        hasAxis = (SparklineInfo.DrawAxisX)
        If hasAxis Then     'draw x axis
            DrawZeroAxis(graphics)
        End If

        graphics.TranslateTransform(_halfWidth, _dotSize.Height)
        graphics.SmoothingMode = SmoothingMode.AntiAlias
        graphics.CompositingQuality = CompositingQuality.HighQuality
        graphics.InterpolationMode = InterpolationMode.HighQualityBicubic

        index = 0
        lastPoint = PointF.Empty

        For Each linePoint As Point In mvarDrawPoints

            point = CType(linePoint, PointF)
            Dim hasLastPoint As Boolean

            hasLastPoint = index = 0
            If hasLastPoint Then
                lastPoint = point
                index += 1
            Else
                '
                ' the trend line and color
                '
                hasLastPoint = lastPoint.Y > point.Y
                If hasLastPoint Then
                    pen = New Pen(SparklineInfo.TrendUpColor, SparklineInfo.LineThickness)
                    pen.DashCap = DashCap.Round
                    Try
                        graphics.DrawLine(pen, lastPoint, point)
                    Finally
                        If Not pen Is Nothing Then
                            pen.Dispose()
                        End If
                    End Try
                Else
                    pen = New Pen(SparklineInfo.TrendDownColor, SparklineInfo.LineThickness)
                    Try
                        graphics.DrawLine(pen, lastPoint, point)
                    Finally
                        If Not pen Is Nothing Then
                            pen.Dispose()
                        End If
                    End Try
                End If
                index += 1
                lastPoint = point

            End If
        Next

        graphics.TranslateTransform(-_halfWidth, -_dotSize.Height)

    End Sub

    ''' <summary>
    ''' Gives every point a half-height block. Values of zero or more fill the top half in the win
    ''' colour and negative values the bottom half in the loss colour, and each block is outlined.
    ''' The max highlight is checked only among top blocks and the min highlight only among bottom
    ''' ones, so when all values are positive the smallest still shows as a plain win. Values come
    ''' raw from _points, so under log scaling a value of 1 or more counts as a win.
    ''' </summary>
    Public Sub DrawWinLossChart(ByVal graphics As Graphics)

        Dim pen As Pen
        Dim hasAxis As Boolean

        Dim index As Integer
        Dim point As PointF

        graphics.TranslateTransform(_chartOffset.X, _chartOffset.Y + _dotSize.Height)

        index = 0

        For Each point In _points

            SparklineInfo.DrawingPoint = index

            Dim xPixel As Integer = CInt(index * _oneValueWidth)

            ' Zero counts as a win.
            If point.Y >= 0 Then

                If index = _maxIndex AndAlso SparklineInfo.MaxValueColor <> Color.Empty Then
                    Dim brush As SolidBrush
                    brush = New SolidBrush(SparklineInfo.MaxValueColor)
                    Try
                        graphics.FillRectangle(brush, xPixel, 0.0F, _oneValueWidth, _chartheight / 2.0F)
                    Finally
                        If Not brush Is Nothing Then
                            brush.Dispose()
                        End If
                    End Try
                Else
                    Dim brush As SolidBrush
                    brush = New SolidBrush(SparklineInfo.WinColor)
                    Try
                        graphics.FillRectangle(brush, xPixel, 0.0F, _oneValueWidth, _chartheight / 2.0F)
                    Finally
                        If Not brush Is Nothing Then
                            brush.Dispose()
                        End If
                    End Try
                End If
                pen = New Pen(SparklineInfo.BarChartStrokeColor)

                Try
                    graphics.DrawRectangle(pen, xPixel, 0.0F, _oneValueWidth, _chartheight / 2.0F)
                Finally
                    If Not pen Is Nothing Then
                        pen.Dispose()
                    End If
                End Try
            Else
                If index = _minIndex AndAlso SparklineInfo.MinValueColor <> Color.Empty Then
                    Dim brush As SolidBrush
                    brush = New SolidBrush(SparklineInfo.MinValueColor)
                    Try
                        graphics.FillRectangle(brush, xPixel, _chartheight / 2.0F, _oneValueWidth, _chartheight / 2.0F)
                    Finally
                        If Not brush Is Nothing Then
                            brush.Dispose()
                        End If
                    End Try
                Else
                    Dim brush As SolidBrush
                    brush = New SolidBrush(SparklineInfo.LossColor)
                    Try
                        graphics.FillRectangle(brush, xPixel, _chartheight / 2.0F, _oneValueWidth, _chartheight / 2.0F)
                    Finally
                        If Not brush Is Nothing Then
                            brush.Dispose()
                        End If
                    End Try
                End If
                pen = New Pen(SparklineInfo.BarChartStrokeColor)

                Try
                    graphics.DrawRectangle(pen, xPixel, _chartheight / 2.0F, _oneValueWidth, _chartheight / 2.0F)
                Finally
                    If Not pen Is Nothing Then
                        pen.Dispose()
                    End If
                End Try
            End If

            index += 1

        Next

        hasAxis = (SparklineInfo.DrawAxisX)
        If hasAxis Then      'draw win loss Line
            pen = New Pen(SparklineInfo.AxisColor, SparklineInfo.AxisThickness)

            Try
                ' Middle divider between wins and losses, drawn over the blocks.
                graphics.DrawLine(pen, 0.0F, _chartheight / 2.0F, _chartwidth, _chartheight / 2.0F)
            Finally
                If Not pen Is Nothing Then
                    pen.Dispose()
                End If
            End Try
        End If

        graphics.TranslateTransform(-_chartOffset.X, -_chartOffset.Y - _dotSize.Height)

    End Sub

    ''' <summary>
    ''' Draws the zero line with only the marker-height shift, which matches the charts' vertical
    ''' shift but not their half-slot shift, so the axis starts at the region's left edge. It
    ''' expects an unshifted Graphics. The Draw methods call it either before applying their own
    ''' shift or after taking it off.
    ''' </summary>
    Public Sub DrawZeroAxis(ByVal graphics As Graphics)

        graphics.TranslateTransform(0.0F, _dotSize.Height)

        DrawZeroLine(graphics)

        graphics.TranslateTransform(0.0F, -_dotSize.Height)

    End Sub

#End Region

#Region " Private Helpers "

    ''' <summary>
    ''' Horizontal line at _zeroHeight across the chart width, in the axis colour and thickness.
    ''' With a region at X 5, a width of 30 and zero at 10, it runs from (5, 10) to (35, 10) before
    ''' the caller's shift.
    ''' </summary>
    Private Sub DrawZeroLine(ByVal graphics As Graphics)

        Dim pen As Pen

        '
        ' Draw the zero axis line
        '
        pen = New Pen(SparklineInfo.AxisColor, SparklineInfo.AxisThickness)

        Try
            graphics.DrawLine(pen, _chartOffset.X, _zeroHeight, _chartOffset.X + _chartwidth, _zeroHeight)
        Finally
            If Not pen Is Nothing Then
                pen.Dispose()
            End If
        End Try
    End Sub

    Private Function GetPointCenter(ByVal size As Size) As Point
        Dim x As Integer
        Dim point As Point
        ' Rounds the half up, so a 4-pixel marker gives 2 and a 5-pixel one gives 3.
        x = CInt(Math.Ceiling(size.Width / 2.0F))
        point = New Point(x, CInt(Math.Ceiling(size.Height / 2.0F)))
        Return point
    End Function

#End Region

#Region " Properties "

    Public Property PointSize() As Size
        Get
            Return _dotSize
        End Get
        Set(ByVal value As Size)
            ' Setting the size also recomputes the centre offset. Recalculate takes the top and
            ' bottom margin from this size only when it runs, so a change made after Recalculate
            ' moves the drawing without resizing the chart.
            _dotSize = value
            _dotCenter = GetPointCenter(value).X
        End Set
    End Property
    Public ReadOnly Property Size() As Size
        Get
            ' Size of the region from the last Recalculate, margins included.
            Return _chartSize
        End Get
    End Property

    Public ReadOnly Property DrawPoints() As List(Of Point)
        Get
            ' Creates an empty list on first access, so callers get an empty list rather than
            ' Nothing before the first Recalculate. Afterwards it returns the live list that the
            ' Draw methods read.
            If mvarDrawPoints Is Nothing Then
                mvarDrawPoints = New List(Of Point)
            End If
            Return mvarDrawPoints
        End Get
    End Property

    Public ReadOnly Property SparklineInfo() As SparklineInfo
        Get
            Return mvarSparklineInfo
        End Get
    End Property

    Public ReadOnly Property Values() As List(Of Double)
        Get
            ' Returns the stored copy, not the caller's array. The MinValue and MaxValue setters
            ' rebuild from this same list.
            If mvarValues Is Nothing Then
                mvarValues = New List(Of Double)
            End If
            Return mvarValues
        End Get
    End Property

    Public Property MinValue() As Single
        Get
            ' Returns the computed lower bound, which can differ from the custom value that was
            ' set. Data from 2 to 5 gives 0, and a custom minimum of -10 over data from -1 to 5
            ' gives -10.
            Return _minValue
        End Get
        Set(ByVal value As Single)
            ' Needs a prior Recalculate, because the rebuild reads the stored values, _points and
            ' the last chart size. The custom value only seeds the running minimum, so it can
            ' lower the bound but never raise it.
            _customMin = value
            CreatePoints(mvarValues.ToArray)
            CalculatePoints(_chartwidth, _chartheight)
        End Set
    End Property

    Public Property MaxValue() As Single
        Get
            Return _maxValue
        End Get
        Set(ByVal value As Single)
            ' Data from -1 to 5 with a custom maximum of 8 gives a max of 8 and a range of 9. In a
            ' 12-pixel chart the zero line then lands about 10.7 pixels down instead of 10.
            _customMax = value
            CreatePoints(mvarValues.ToArray)
            CalculatePoints(_chartwidth, _chartheight)
        End Set
    End Property

#End Region

End Class
End Namespace
