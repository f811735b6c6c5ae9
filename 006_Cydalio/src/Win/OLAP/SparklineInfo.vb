' Holds the display settings of one sparkline: chart type, marker shape, position, thicknesses, a
' set of colours and highlight flags. It turns them into and out of a semicolon-separated
' key:value string, and hands the actual drawing to a SparklineVB helper that is built around this
' instance. A full draw resets DrawingPoint, asks the helper to recalculate from the values and
' the region, and then calls the helper's draw method for the current Type. The colour getters
' depend on state: they read Type, the Show flags, DrawingPoint, the private mvarDrawingPoints
' flag and the helper's DrawPoints and Values to pick a colour for the point being drawn.
' BuildString and ParseString must use the same key texts for a setting to survive a round trip.
Imports System.Xml

Namespace Win.OLAP
''' <summary>
''' DrawingPoint and mvarDrawingPoints are per-instance state that the colour getters read while a
''' draw is under way, so two draws running on the same instance at once would share them.
''' </summary>
Public Class SparklineInfo
    ''' <summary>
    ''' Created in the constructor and lazily again by SprakLineHelper. The DrawSparkline overloads
    ''' use this field directly, while the private point tests go through the property.
    ''' </summary>
    Private mvarSprakLineHelper As SparklineVB
    ''' <summary>
    ''' Backs both HighColor and MaxValueColor. HighColor returns it unchanged, while the
    ''' MaxValueColor getter returns it only when ShowHigh is set.
    ''' </summary>
    Private mvarMaxValueColor As System.Drawing.Color
    ''' <summary>
    ''' Backs both LowColor and MinValueColor. LowColor returns it unchanged, while the
    ''' MinValueColor getter returns it only when ShowLow is set.
    ''' </summary>
    Private mvarMinValueColor As System.Drawing.Color
    ''' <summary>
    ''' The fallback colour: the bar and area colour getters return it, and so do MaxValueColor and
    ''' MinValueColor when no branch of their Select matches.
    ''' </summary>
    Private mvarSparkLineColor As System.Drawing.Color
    Private mvarAxisColor As System.Drawing.Color
    Private mvarBarChartStrokeColor As System.Drawing.Color
    Private mvarFirstColor As System.Drawing.Color
    Private mvarLastColor As System.Drawing.Color
    ''' <summary>
    ''' Returned by the MaxValueColor getter for a WinLoss chart when no first, last or negative
    ''' highlight applies.
    ''' </summary>
    Private mvarWinColor As System.Drawing.Color
    ''' <summary>
    ''' Returned by the MinValueColor getter for a WinLoss chart when no first, last or negative
    ''' highlight applies.
    ''' </summary>
    Private mvarLossColor As System.Drawing.Color
    Private mvarPointColor As System.Drawing.Color
    ''' <summary>
    ''' Returned by the MaxValueColor getter for TrendBar charts, and for TrendLine charts outside
    ''' the marker pass.
    ''' </summary>
    Private mvarTrendUpColor As System.Drawing.Color
    ''' <summary>
    ''' Returned by the MinValueColor getter for TrendBar charts, and for TrendLine charts outside
    ''' the marker pass.
    ''' </summary>
    Private mvarTrendDownColor As System.Drawing.Color
    Private mvarNegativeColor As System.Drawing.Color
    ''' <summary>
    ''' True only while DrawSparkline runs the extra DrawPointsGraph pass for a Line or TrendLine
    ''' chart that has ShowMarkers off and at least one Show flag on. During that pass
    ''' MaxValueColor, MinValueColor and PointColor return Color.Empty for points that are not
    ''' highlighted.
    ''' </summary>
    Private mvarDrawingPoints As Boolean

    ''' <summary>
    ''' Sets every setting to its default. The Show flags, ShowMarkers and DrawingPoint are not
    ''' assigned here, so they start at False and 0.
    ''' </summary>
    Public Sub New()
        mvarDrawingPoints = False
        Me.Position = SparklinePosition.Left
        Me.Type = SparklineType.Line
        Me.Shape = SparklineShape.Circle

        'Coloring
        mvarMaxValueColor = System.Drawing.Color.Blue
        mvarMinValueColor = System.Drawing.Color.Red
        mvarPointColor = Color.BlueViolet
        mvarSparkLineColor = Color.BlueViolet
        mvarBarChartStrokeColor = Color.White
        mvarAxisColor = System.Drawing.Color.Black
        mvarWinColor = Color.BlueViolet
        mvarLossColor = Color.BlueViolet
        mvarTrendUpColor = Color.PaleGreen
        mvarTrendDownColor = Color.Orange
        mvarFirstColor = Color.Orange
        mvarLastColor = Color.Orange
        mvarNegativeColor = Color.Red

        ' These thickness values are written by BuildString through XmlConvert, so a default of
        ' 1.0F appears as "1" and LineThickness 2 appears as "2".
        Me.AxisThickness = 1.0F
        Me.LineThickness = 2
        Me.BarChartStrokeThickness = 1.0F
        Me.DrawAxisX = False
        Me.Scaling = SparklineScaling.Linear
        ' Left empty here. ParseString replaces an empty name with the Position name after
        ' parsing.
        Me.UniqueName = String.Empty
        ' The helper is created last and receives this instance, so it is constructed after every
        ' default above is in place.
        mvarSprakLineHelper = New SparklineVB(Me)
    End Sub

    ''' <summary>
    ''' Copies Position, Type, Shape, the thirteen colour fields, the three thicknesses, DrawAxisX
    ''' and UniqueName. Scaling, the Show flags, ShowMarkers and DrawingPoint are not copied, so the
    ''' clone keeps its constructor defaults for those. The clone also gets its own helper from its
    ''' constructor.
    ''' </summary>
    Public Function Clone() As SparklineInfo
        Dim theClone As New SparklineInfo
        theClone.Position = Me.Position
        theClone.Type = Me.Type
        theClone.Shape = Me.Shape
        theClone.mvarMaxValueColor = Me.mvarMaxValueColor
        theClone.mvarMinValueColor = Me.mvarMinValueColor
        theClone.mvarPointColor = Me.mvarPointColor
        theClone.mvarSparkLineColor = Me.mvarSparkLineColor
        theClone.mvarBarChartStrokeColor = Me.mvarBarChartStrokeColor
        theClone.mvarAxisColor = Me.mvarAxisColor
        theClone.mvarWinColor = Me.mvarWinColor
        theClone.mvarLossColor = Me.mvarLossColor
        theClone.mvarTrendUpColor = Me.mvarTrendUpColor
        theClone.mvarTrendDownColor = Me.mvarTrendDownColor
        theClone.mvarFirstColor = Me.mvarFirstColor
        theClone.mvarLastColor = Me.mvarLastColor
        theClone.mvarNegativeColor = Me.mvarNegativeColor
        theClone.AxisThickness = Me.AxisThickness
        theClone.LineThickness = Me.LineThickness
        theClone.BarChartStrokeThickness = Me.BarChartStrokeThickness
        theClone.DrawAxisX = Me.DrawAxisX
        theClone.UniqueName = Me.UniqueName
        Return theClone
    End Function

    ''' <summary>
    ''' Builds one "Key:value;" segment per setting, in a fixed order, for example
    ''' "Position:Left;Type:Line;Shape:Circle;MaxValueColor:..." and so on. Scaling, the Show flags
    ''' and ShowMarkers are not written, so they are lost on a BuildString/ParseString round trip.
    ''' </summary>
    Public Function BuildString() As String
        Dim ResultString As String = ""
        ResultString = ResultString & "Position:" & Me.Position.ToString() & ";"
        ResultString = ResultString & "Type:" & Me.Type.ToString() & ";"
        ResultString = ResultString & "Shape:" & Me.Shape.ToString() & ";"
        ' Colours are stored as OLE colour integers, which ParseString reads back with
        ' ColorTranslator.FromOle. Red, for example, becomes 255 and parses back to red.
        ResultString = ResultString & "MaxValueColor:" & Drawing.ColorTranslator.ToOle(Me.mvarMaxValueColor).ToString() & ";"
        ResultString = ResultString & "MinValueColor:" & Drawing.ColorTranslator.ToOle(Me.mvarMinValueColor).ToString() & ";"
        ResultString = ResultString & "PointColor:" & Drawing.ColorTranslator.ToOle(Me.mvarPointColor).ToString() & ";"
        ResultString = ResultString & "SparkLineColor:" & Drawing.ColorTranslator.ToOle(Me.mvarSparkLineColor).ToString() & ";"
        ResultString = ResultString & "BarChartStrokeColor:" & Drawing.ColorTranslator.ToOle(Me.mvarBarChartStrokeColor).ToString() & ";"
        ResultString = ResultString & "AxisColor:" & Drawing.ColorTranslator.ToOle(Me.mvarAxisColor).ToString() & ";"
        ResultString = ResultString & "WinColor:" & Drawing.ColorTranslator.ToOle(Me.mvarWinColor).ToString() & ";"
        ResultString = ResultString & "LossColor:" & Drawing.ColorTranslator.ToOle(Me.mvarLossColor).ToString() & ";"
        ResultString = ResultString & "TrendUpColor:" & Drawing.ColorTranslator.ToOle(Me.mvarTrendUpColor).ToString() & ";"
        ResultString = ResultString & "TrendDownColor:" & Drawing.ColorTranslator.ToOle(Me.mvarTrendDownColor).ToString() & ";"
        ResultString = ResultString & "FirstColor:" & Drawing.ColorTranslator.ToOle(Me.mvarFirstColor).ToString() & ";"
        ResultString = ResultString & "LastColor:" & Drawing.ColorTranslator.ToOle(Me.mvarLastColor).ToString() & ";"
        ResultString = ResultString & "NegativeColor:" & Drawing.ColorTranslator.ToOle(Me.mvarNegativeColor).ToString() & ";"
        ' XmlConvert writes numbers in an invariant format, so the text parses the same way on any
        ' machine culture.
        ResultString = ResultString & "AxisThickness:" & XmlConvert.ToString(Me.AxisThickness) & ";"
        ResultString = ResultString & "LineThickness:" & XmlConvert.ToString(Me.LineThickness) & ";"
        ResultString = ResultString & "BarChartStrokeThickness:" & XmlConvert.ToString(Me.BarChartStrokeThickness) & ";"
        ' Written as is. ParseString splits on semicolons and tests segments for the other key
        ' texts first, so the name round-trips only when it contains no semicolon and no other key
        ' text.
        ResultString = ResultString & "UniqueName:" & Me.UniqueName & ";"
        ' XmlConvert writes booleans as "true" or "false", which XmlConvert.ToBoolean reads back.
        ResultString = ResultString & "DrawAxisX:" & XmlConvert.ToString(Me.DrawAxisX) & ";"
        Return ResultString

    End Function

    ''' <summary>
    ''' Reads a string in the BuildString format and applies each recognised segment to this
    ''' instance. Keys may appear in any order, unknown segments are ignored, and a key with an
    ''' empty value leaves the current setting unchanged. Settings without a segment keep their
    ''' current values, so parsing into a fresh instance gives the constructor defaults for them.
    ''' </summary>
    Public Sub ParseString(ByVal MyString As String)
        Dim ParamItems() As String
        Dim intxx As Integer
        Try
            ' Splitting on ';' yields one "Key:value" item per setting. The trailing semicolon
            ' that BuildString writes produces an empty last item.
            ParamItems = MyString.Split(";"c)

            If ParamItems Is Nothing OrElse ParamItems.Length <= 0 Then Exit Sub
            For intxx = ParamItems.GetLowerBound(0) To ParamItems.GetUpperBound(0)
                ' Skips the empty item left after the final semicolon, and any empty item between
                ' two adjacent semicolons.
                If Not String.IsNullOrEmpty(ParamItems(intxx)) Then
                    ' Select Case True runs only the first case whose key text the item contains.
                    ' The order of the cases therefore decides which setting receives an item that
                    ' contains more than one key text.
                    Select Case True
                        Case ParamItems(intxx).Contains("Position:")
                            ' The key text is removed with Replace wherever it occurs in the item,
                            ' not just at its start, and the remainder is taken as the value.
                            ParamItems(intxx) = ParamItems(intxx).Replace("Position:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                ' A position name that does not match any SparklinePosition name,
                                ' ignoring case, falls back to Left.
                                Me.Position = GetPositionString(ParamItems(intxx))
                            End If
                        Case ParamItems(intxx).Contains("Type:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("Type:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                ' An unrecognised type name falls back to Line.
                                Me.Type = GetTypeString(ParamItems(intxx))
                            End If
                        Case ParamItems(intxx).Contains("Shape:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("Shape:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                ' An unrecognised shape name falls back to Circle.
                                Me.Shape = GetShapeString(ParamItems(intxx))
                            End If
                        Case ParamItems(intxx).Contains("MaxValueColor:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("MaxValueColor:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                ' XmlConvert.ToInt32 throws on text that is not an integer. The
                                ' Catch below then ends parsing, and settings applied from earlier
                                ' items stay in place.
                                mvarMaxValueColor = Drawing.ColorTranslator.FromOle(XmlConvert.ToInt32(ParamItems(intxx)))
                            End If
                        Case ParamItems(intxx).Contains("MinValueColor:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("MinValueColor:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                mvarMinValueColor = Drawing.ColorTranslator.FromOle(XmlConvert.ToInt32(ParamItems(intxx)))
                            End If
                        Case ParamItems(intxx).Contains("PointColor:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("PointColor:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                mvarPointColor = Drawing.ColorTranslator.FromOle(XmlConvert.ToInt32(ParamItems(intxx)))
                            End If
                        Case ParamItems(intxx).Contains("SparkLineColor:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("SparkLineColor:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                mvarSparkLineColor = Drawing.ColorTranslator.FromOle(XmlConvert.ToInt32(ParamItems(intxx)))
                            End If
                        Case ParamItems(intxx).Contains("BarChartStrokeColor:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("BarChartStrokeColor:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                mvarBarChartStrokeColor = Drawing.ColorTranslator.FromOle(XmlConvert.ToInt32(ParamItems(intxx)))
                            End If
                        Case ParamItems(intxx).Contains("AxisColor:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("AxisColor:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                mvarAxisColor = Drawing.ColorTranslator.FromOle(XmlConvert.ToInt32(ParamItems(intxx)))
                            End If
                        Case ParamItems(intxx).Contains("WinColor:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("WinColor:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                mvarWinColor = Drawing.ColorTranslator.FromOle(XmlConvert.ToInt32(ParamItems(intxx)))
                            End If
                        Case ParamItems(intxx).Contains("LossColor:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("LossColor:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                mvarLossColor = Drawing.ColorTranslator.FromOle(XmlConvert.ToInt32(ParamItems(intxx)))
                            End If
                        Case ParamItems(intxx).Contains("TrendUpColor:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("TrendUpColor:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                mvarTrendUpColor = Drawing.ColorTranslator.FromOle(XmlConvert.ToInt32(ParamItems(intxx)))
                            End If
                        Case ParamItems(intxx).Contains("TrendDownColor:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("TrendDownColor:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                mvarTrendDownColor = Drawing.ColorTranslator.FromOle(XmlConvert.ToInt32(ParamItems(intxx)))
                            End If
                        Case ParamItems(intxx).Contains("FirstColor:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("FirstColor:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                mvarFirstColor = Drawing.ColorTranslator.FromOle(XmlConvert.ToInt32(ParamItems(intxx)))
                            End If
                        Case ParamItems(intxx).Contains("LastColor:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("LastColor:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                mvarLastColor = Drawing.ColorTranslator.FromOle(XmlConvert.ToInt32(ParamItems(intxx)))
                            End If
                        Case ParamItems(intxx).Contains("NegativeColor:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("NegativeColor:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                mvarNegativeColor = Drawing.ColorTranslator.FromOle(XmlConvert.ToInt32(ParamItems(intxx)))
                            End If
                        Case ParamItems(intxx).Contains("AxisThickness:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("AxisThickness:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                ' XmlConvert.ToSingle parses invariant text such as "1" or "1.5".
                                ' Text using a comma as the decimal separator throws and ends
                                ' parsing.
                                Me.AxisThickness = XmlConvert.ToSingle(ParamItems(intxx))
                            End If
                        Case ParamItems(intxx).Contains("LineThickness:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("LineThickness:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                ' Stored as Single even though BuildString wrote it through
                                ' XmlConvert, so "2" parses back to 2.0.
                                Me.LineThickness = XmlConvert.ToSingle(ParamItems(intxx))
                            End If
                        Case ParamItems(intxx).Contains("BarChartStrokeThickness:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("BarChartStrokeThickness:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                Me.BarChartStrokeThickness = XmlConvert.ToSingle(ParamItems(intxx))
                            End If
                        Case ParamItems(intxx).Contains("DrawAxisX:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("DrawAxisX:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                ' XmlConvert.ToBoolean accepts "true", "false", "1" and "0".
                                Me.DrawAxisX = XmlConvert.ToBoolean(ParamItems(intxx))
                            End If
                        Case ParamItems(intxx).Contains("UniqueName:")
                            ParamItems(intxx) = ParamItems(intxx).Replace("UniqueName:", "")
                            ParamItems(intxx) = ParamItems(intxx).Replace(";", "")
                            If ParamItems(intxx) <> "" Then
                                ' The name is taken as is, after the key text and any semicolons
                                ' have been removed.
                                Me.UniqueName = ParamItems(intxx)
                            End If
                    End Select
                End If
            Next intxx
        Catch ex As Exception
        End Try
        ' Runs even after a parse failure. An instance whose string had no name or an empty name
        ' is named after its position, so with the default position it becomes "Left".
        If String.IsNullOrEmpty(Me.UniqueName) Then
            Me.UniqueName = Me.Position.ToString()
        End If
    End Sub

    ''' <summary>
    ''' Compares the text with each SparklineType name, ignoring case, and returns the first match.
    ''' For example "bar" or "BAR" gives Bar.
    ''' </summary>
    Public Shared Function GetTypeString(ByVal MyInnerText As String) As SparklineType
        Dim strMonthName As String
        Dim intMonthArray() As String
        If Not String.IsNullOrEmpty(MyInnerText) Then
            intMonthArray = [Enum].GetNames(GetType(SparklineType))
            For Each strMonthName In intMonthArray
                ' Both sides are upper-cased so the match ignores case. Enum.Parse then receives
                ' the exact enum name, which is why it cannot fail here.
                If MyInnerText.ToUpper().Equals(strMonthName.ToUpper()) Then
                    Return CType([Enum].Parse(GetType(SparklineType), strMonthName), SparklineType)
                End If
            Next
        End If
        ' Reached on empty or Nothing input, or on a name with no match, so callers cannot tell
        ' "Line" apart from unrecognised text.
        Return SparklineType.Line
    End Function

    ''' <summary>
    ''' Same case-insensitive name match as GetTypeString, over SparklineShape, with Circle as the
    ''' result for empty or unmatched text.
    ''' </summary>
    Public Shared Function GetShapeString(ByVal MyInnerText As String) As SparklineShape
        Dim strMonthName As String
        Dim intMonthArray() As String
        If Not String.IsNullOrEmpty(MyInnerText) Then
            intMonthArray = [Enum].GetNames(GetType(SparklineShape))
            For Each strMonthName In intMonthArray
                If MyInnerText.ToUpper().Equals(strMonthName.ToUpper()) Then
                    Return CType([Enum].Parse(GetType(SparklineShape), strMonthName), SparklineShape)
                End If
            Next
        End If
        Return SparklineShape.Circle
    End Function

    ''' <summary>
    ''' Same case-insensitive name match as GetTypeString, over SparklinePosition, with Left as the
    ''' result for empty or unmatched text.
    ''' </summary>
    Public Shared Function GetPositionString(ByVal MyInnerText As String) As SparklinePosition
        Dim strMonthName As String
        Dim intMonthArray() As String
        If Not String.IsNullOrEmpty(MyInnerText) Then
            intMonthArray = [Enum].GetNames(GetType(SparklinePosition))
            For Each strMonthName In intMonthArray
                If MyInnerText.ToUpper().Equals(strMonthName.ToUpper()) Then
                    Return CType([Enum].Parse(GetType(SparklinePosition), strMonthName), SparklinePosition)
                End If
            Next
        End If
        Return SparklinePosition.Left
    End Function

    ''' <summary>
    ''' Creates the helper on first access if the field is Nothing. The constructor already fills
    ''' it, so normally this returns that instance.
    ''' </summary>
    Public ReadOnly Property SprakLineHelper() As SparklineVB
        Get
            If mvarSprakLineHelper Is Nothing Then
                mvarSprakLineHelper = New SparklineVB(Me)
            End If
            Return mvarSprakLineHelper
        End Get
    End Property

    ''' <summary>
    ''' Copies the values of MySparklineData.Data, whatever its lower bound, into a zero-based
    ''' Double array and draws it with the array overload.
    ''' </summary>
    Public Sub DrawSparkline(ByVal MySparklineData As SparkLineData, ByVal MyDrawingRegion As Rectangle, ByVal MyGraphics As Graphics)
        Dim doubleData() As Double
        Dim i As Integer
        Dim DataCount As Integer
        Dim TargetIndex As Integer
        ' DataCount is one less than the number of elements, and ReDim takes an upper bound.
        ' Example: bounds 1 to 5 give DataCount 4 and an array of indices 0 to 4, which holds all
        ' five values.
        DataCount = MySparklineData.Data.GetUpperBound(0) - MySparklineData.Data.GetLowerBound(0)
        ReDim doubleData(DataCount)
        TargetIndex = 0
        For i = MySparklineData.Data.GetLowerBound(0) To MySparklineData.Data.GetUpperBound(0)
            ' Each element goes through CDbl, so elements must convert to Double or the call
            ' throws.
            doubleData(TargetIndex) = CDbl(MySparklineData.Data.GetValue(i))
            TargetIndex += 1
        Next i
        DrawSparkline(doubleData, MyDrawingRegion, MyGraphics)
    End Sub

    ''' <summary>
    ''' The full draw. It resets DrawingPoint, recalculates the helper from the values and the
    ''' region, draws the chart for the current Type, and then may add a marker pass.
    ''' </summary>
    Public Sub DrawSparkline(ByVal MyValues() As Double, ByVal DrawingRegion As Rectangle, ByVal MyGraphics As Graphics)
        Dim ShouldDrawPoint As Boolean
        ' Resets DrawingPoint to -1, a value that matches no point in IsFirstPoint, IsLastPoint or
        ' IsNegativePoint, so a stale index from an earlier draw cannot trigger a highlight before
        ' drawing begins.
        Me.DrawingPoint = -1
        ' Must run before any Draw call so that the helper's DrawPoints and Values, which the
        ' colour getters read, describe this data and region.
        mvarSprakLineHelper.Recalculate(MyValues, DrawingRegion)
        ' A Type not listed here draws nothing, but a Line or TrendLine chart still continues to
        ' the marker pass below.
        Select Case Me.Type
            Case SparklineType.Line
                mvarSprakLineHelper.DrawLineChart(MyGraphics)
            Case SparklineType.Bar
                mvarSprakLineHelper.DrawBarChart(MyGraphics)
            Case SparklineType.WinLoss
                mvarSprakLineHelper.DrawWinLossChart(MyGraphics)
            Case SparklineType.Area
                mvarSprakLineHelper.DrawAreaChart(MyGraphics)
            Case SparklineType.Points
                mvarSprakLineHelper.DrawPointsGraph(MyGraphics)
            Case SparklineType.TrendLine
                mvarSprakLineHelper.DrawTrendLineChart(MyGraphics)
            Case SparklineType.TrendBar
                mvarSprakLineHelper.DrawTrendBarChart(MyGraphics)
        End Select

        ' Only Line and TrendLine charts get the extra points pass. The other types colour their
        ' points through the getters inside their own draw call.
        ShouldDrawPoint = (Me.Type = SparklineType.Line OrElse Me.Type = SparklineType.TrendLine)
        If Not ShouldDrawPoint Then Exit Sub

        ' With ShowMarkers on, every point is drawn with mvarDrawingPoints False, so PointColor
        ' returns mvarPointColor unless ShowHigh or ShowLow applies in the Max and Min getters.
        If Me.ShowMarkers Then
            mvarSprakLineHelper.DrawPointsGraph(MyGraphics)
        ElseIf Me.IsShowEnabled Then
            mvarDrawingPoints = True
            mvarSprakLineHelper.DrawPointsGraph(MyGraphics)
            mvarDrawingPoints = False
        End If
    End Sub

    ''' <summary>
    ''' Redraws from whatever the helper last calculated. There is no Recalculate and no
    ''' DrawingPoint reset, so one of the overloads that recalculates must have run first for this
    ''' chart's data. The choice of chart and marker pass is the same as in the overload above.
    ''' </summary>
    Public Sub DrawSparkline(ByVal MyGraphics As Graphics)
        Dim ShouldDrawPoint As Boolean
        Select Case Me.Type
            Case SparklineType.Line
                mvarSprakLineHelper.DrawLineChart(MyGraphics)
            Case SparklineType.Bar
                mvarSprakLineHelper.DrawBarChart(MyGraphics)
            Case SparklineType.WinLoss
                mvarSprakLineHelper.DrawWinLossChart(MyGraphics)
            Case SparklineType.Area
                mvarSprakLineHelper.DrawAreaChart(MyGraphics)
            Case SparklineType.Points
                mvarSprakLineHelper.DrawPointsGraph(MyGraphics)
            Case SparklineType.TrendLine
                mvarSprakLineHelper.DrawTrendLineChart(MyGraphics)
            Case SparklineType.TrendBar
                mvarSprakLineHelper.DrawTrendBarChart(MyGraphics)
        End Select

        ShouldDrawPoint = (Me.Type = SparklineType.Line OrElse Me.Type = SparklineType.TrendLine)
        If Not ShouldDrawPoint Then Exit Sub

        If Me.ShowMarkers Then
            mvarSprakLineHelper.DrawPointsGraph(MyGraphics)
        ElseIf Me.IsShowEnabled Then
            mvarDrawingPoints = True
            mvarSprakLineHelper.DrawPointsGraph(MyGraphics)
            mvarDrawingPoints = False
        End If
    End Sub

    ''' <summary>
    ''' Drives which helper draw method runs, and which branch the colour getters take.
    ''' </summary>
    Public Property Type As SparklineType

    Public Property Shape As SparklineShape

    ''' <summary>
    ''' Besides its own meaning, it supplies the default UniqueName that ParseString assigns when no
    ''' name is given.
    ''' </summary>
    Public Property Position As SparklinePosition

    ''' <summary>
    ''' Set to Linear by the constructor. It is neither written by BuildString nor copied by Clone.
    ''' </summary>
    Public Property Scaling As SparklineScaling

    Public Property UniqueName As String

    ''' <summary>
    ''' Returns the raw stored colour, without the ShowHigh and Type logic applied by the
    ''' MaxValueColor getter.
    ''' </summary>
    Public Property HighColor() As System.Drawing.Color
        Get
            Return mvarMaxValueColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarMaxValueColor = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the raw stored colour, without the ShowLow and Type logic applied by the
    ''' MinValueColor getter.
    ''' </summary>
    Public Property LowColor() As System.Drawing.Color
        Get
            Return mvarMinValueColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarMinValueColor = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the colour for a high value at the current DrawingPoint. ShowHigh wins
    ''' first. After that the chart Type decides, and within a type a first point beats a last
    ''' point, which beats a negative point. Example: a WinLoss chart with ShowHigh off, ShowFirst
    ''' on and DrawingPoint 0 with points present returns FirstColor. The setter writes the same
    ''' field as HighColor.
    ''' </summary>
    Public Property MaxValueColor() As System.Drawing.Color
        Get
            If Me.ShowHigh Then
                Return mvarMaxValueColor
            End If
            Select Case Me.Type
                ' Outside the marker pass a Line chart leaves the Select without returning, so the
                ' getter ends with SparkLineColor.
                Case SparklineType.Line
                    If mvarDrawingPoints Then
                        If Me.ShowFirst AndAlso IsFirstPoint Then
                            Return Me.FirstColor
                        ElseIf Me.ShowLast AndAlso IsLastPoint Then
                            Return Me.LastColor
                        ElseIf Me.ShowNegative AndAlso IsNegativePoint Then
                            Return Me.NegativeColor
                        Else
                            Return Color.Empty
                        End If
                    End If
                ' A Bar point that is not first, last or negative leaves the Select and gets
                ' SparkLineColor.
                Case SparklineType.Bar
                    If Me.ShowFirst AndAlso IsFirstPoint Then
                        Return Me.FirstColor
                    ElseIf Me.ShowLast AndAlso IsLastPoint Then
                        Return Me.LastColor
                    ElseIf Me.ShowNegative AndAlso IsNegativePoint Then
                        Return Me.NegativeColor
                    End If
                ' A WinLoss point that is not highlighted gets the win colour, while the
                ' MinValueColor getter gives the loss colour.
                Case SparklineType.WinLoss
                    If Me.ShowFirst AndAlso IsFirstPoint Then
                        Return Me.FirstColor
                    ElseIf Me.ShowLast AndAlso IsLastPoint Then
                        Return Me.LastColor
                    ElseIf Me.ShowNegative AndAlso IsNegativePoint Then
                        Return Me.NegativeColor
                    Else
                        Return mvarWinColor
                    End If
                ' A Points chart uses mvarPointColor as its base, whatever the PointColor getter
                ' would return.
                Case SparklineType.Points
                    If Me.ShowFirst AndAlso IsFirstPoint Then
                        Return Me.FirstColor
                    ElseIf Me.ShowLast AndAlso IsLastPoint Then
                        Return Me.LastColor
                    ElseIf Me.ShowNegative AndAlso IsNegativePoint Then
                        Return Me.NegativeColor
                    Else
                        Return mvarPointColor
                    End If
                ' Outside the marker pass a TrendLine chart returns the trend-up colour. During
                ' the pass it behaves like a Line chart.
                Case SparklineType.TrendLine
                    If mvarDrawingPoints Then
                        If Me.ShowFirst AndAlso IsFirstPoint Then
                            Return Me.FirstColor
                        ElseIf Me.ShowLast AndAlso IsLastPoint Then
                            Return Me.LastColor
                        ElseIf Me.ShowNegative AndAlso IsNegativePoint Then
                            Return Me.NegativeColor
                        Else
                            Return Color.Empty
                        End If
                    Else
                        Return mvarTrendUpColor
                    End If
                Case SparklineType.TrendBar
                    If Me.ShowFirst AndAlso IsFirstPoint Then
                        Return Me.FirstColor
                    ElseIf Me.ShowLast AndAlso IsLastPoint Then
                        Return Me.LastColor
                    ElseIf Me.ShowNegative AndAlso IsNegativePoint Then
                        Return Me.NegativeColor
                    Else
                        Return mvarTrendUpColor
                    End If
            End Select
            ' Reached for Area charts, for any Type not listed, and for Line or Bar points that
            ' matched none of the branches above.
            Return Me.SparkLineColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarMaxValueColor = value
        End Set
    End Property

    ''' <summary>
    ''' Mirror of MaxValueColor for a low value. ShowLow wins first, WinLoss falls back to the loss
    ''' colour, and TrendLine and TrendBar fall back to the trend-down colour. The setter writes the
    ''' same field as LowColor.
    ''' </summary>
    Public Property MinValueColor() As System.Drawing.Color
        Get
            ' Checked before any highlight, so with ShowLow on this getter never returns
            ' FirstColor, LastColor or NegativeColor.
            If Me.ShowLow Then
                Return mvarMinValueColor
            End If
            Select Case Me.Type
                Case SparklineType.Line
                    If mvarDrawingPoints Then
                        If Me.ShowFirst AndAlso IsFirstPoint Then
                            Return Me.FirstColor
                        ElseIf Me.ShowLast AndAlso IsLastPoint Then
                            Return Me.LastColor
                        ElseIf Me.ShowNegative AndAlso IsNegativePoint Then
                            Return Me.NegativeColor
                        Else
                            Return Color.Empty
                        End If
                    End If
                Case SparklineType.Bar
                    If Me.ShowFirst AndAlso IsFirstPoint Then
                        Return Me.FirstColor
                    ElseIf Me.ShowLast AndAlso IsLastPoint Then
                        Return Me.LastColor
                    ElseIf Me.ShowNegative AndAlso IsNegativePoint Then
                        Return Me.NegativeColor
                    End If
                Case SparklineType.WinLoss
                    If Me.ShowFirst AndAlso IsFirstPoint Then
                        Return Me.FirstColor
                    ElseIf Me.ShowLast AndAlso IsLastPoint Then
                        Return Me.LastColor
                    ElseIf Me.ShowNegative AndAlso IsNegativePoint Then
                        Return Me.NegativeColor
                    Else
                        Return mvarLossColor
                    End If
                Case SparklineType.Points
                    If Me.ShowFirst AndAlso IsFirstPoint Then
                        Return Me.FirstColor
                    ElseIf Me.ShowLast AndAlso IsLastPoint Then
                        Return Me.LastColor
                    ElseIf Me.ShowNegative AndAlso IsNegativePoint Then
                        Return Me.NegativeColor
                    Else
                        Return mvarPointColor
                    End If
                Case SparklineType.TrendLine
                    If mvarDrawingPoints Then
                        If Me.ShowFirst AndAlso IsFirstPoint Then
                            Return Me.FirstColor
                        ElseIf Me.ShowLast AndAlso IsLastPoint Then
                            Return Me.LastColor
                        ElseIf Me.ShowNegative AndAlso IsNegativePoint Then
                            Return Me.NegativeColor
                        Else
                            Return Color.Empty
                        End If
                    Else
                        Return mvarTrendDownColor
                    End If
                Case SparklineType.TrendBar
                    If Me.ShowFirst AndAlso IsFirstPoint Then
                        Return Me.FirstColor
                    ElseIf Me.ShowLast AndAlso IsLastPoint Then
                        Return Me.LastColor
                    ElseIf Me.ShowNegative AndAlso IsNegativePoint Then
                        Return Me.NegativeColor
                    Else
                        Return mvarTrendDownColor
                    End If
            End Select
            ' Same fallback as in MaxValueColor: Area charts, unlisted types and unmatched Line or
            ' Bar points get SparkLineColor.
            Return Me.SparkLineColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarMinValueColor = value
        End Set
    End Property

    Public Property SparkLineColor() As System.Drawing.Color
        Get
            Return mvarSparkLineColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarSparkLineColor = value
        End Set
    End Property

    Public Property AxisColor() As System.Drawing.Color
        Get
            Return mvarAxisColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarAxisColor = value
        End Set
    End Property

    ''' <summary>
    ''' Highlights only the first and last points. Positive bars are never tested as negative, so
    ''' everything else gets SparkLineColor. It returns the same result as PositiveBarTopColor.
    ''' </summary>
    Public ReadOnly Property PositiveBarBottomColor() As System.Drawing.Color
        Get
            If Me.ShowFirst AndAlso IsFirstPoint Then
                Return Me.FirstColor
            ElseIf Me.ShowLast AndAlso IsLastPoint Then
                Return Me.LastColor
            Else
                Return mvarSparkLineColor
            End If
        End Get
    End Property

    Public ReadOnly Property PositiveBarTopColor() As System.Drawing.Color
        Get
            If Me.ShowFirst AndAlso IsFirstPoint Then
                Return Me.FirstColor
            ElseIf Me.ShowLast AndAlso IsLastPoint Then
                Return Me.LastColor
            Else
                Return mvarSparkLineColor
            End If
        End Get
    End Property

    ''' <summary>
    ''' Adds the negative highlight after the first and last checks. A negative first point
    ''' therefore still gets FirstColor. It returns the same result as NegativeBarTopColor.
    ''' </summary>
    Public ReadOnly Property NegativeBarBottomColor() As System.Drawing.Color
        Get
            If Me.ShowFirst AndAlso IsFirstPoint Then
                Return Me.FirstColor
            ElseIf Me.ShowLast AndAlso IsLastPoint Then
                Return Me.LastColor
            ElseIf Me.ShowNegative AndAlso IsNegativePoint Then
                Return Me.NegativeColor
            Else
                Return mvarSparkLineColor
            End If
        End Get
    End Property

    Public ReadOnly Property NegativeBarTopColor() As System.Drawing.Color
        Get
            If Me.ShowFirst AndAlso IsFirstPoint Then
                Return Me.FirstColor
            ElseIf Me.ShowLast AndAlso IsLastPoint Then
                Return Me.LastColor
            ElseIf Me.ShowNegative AndAlso IsNegativePoint Then
                Return Me.NegativeColor
            Else
                Return mvarSparkLineColor
            End If
        End Get
    End Property

    ''' <summary>
    ''' The four area colours ignore DrawingPoint and the Show flags and always return
    ''' SparkLineColor.
    ''' </summary>
    Public ReadOnly Property PositiveAreaBottomColor() As System.Drawing.Color
        Get
            Return mvarSparkLineColor
        End Get
    End Property

    Public ReadOnly Property PositiveAreaTopColor() As System.Drawing.Color
        Get
            Return mvarSparkLineColor
        End Get
    End Property

    Public ReadOnly Property NegativeAreaBottomColor() As System.Drawing.Color
        Get
            Return mvarSparkLineColor
        End Get
    End Property

    Public ReadOnly Property NegativeAreaTopColor() As System.Drawing.Color
        Get
            Return mvarSparkLineColor
        End Get
    End Property

    Public Property BarChartStrokeColor() As System.Drawing.Color
        Get
            Return mvarBarChartStrokeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarBarChartStrokeColor = value
        End Set
    End Property

    Public Property WinColor() As System.Drawing.Color
        Get
            Return mvarWinColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarWinColor = value
        End Set
    End Property

    Public Property LossColor() As System.Drawing.Color
        Get
            Return mvarLossColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarLossColor = value
        End Set
    End Property

    ''' <summary>
    ''' Only Line and TrendLine charts change the result, and only during the marker pass. There,
    ''' first, last and negative points get their highlight colours and other points get
    ''' Color.Empty. Every other case returns mvarPointColor.
    ''' </summary>
    Public Property PointColor() As System.Drawing.Color
        Get
            Select Case Me.Type
                Case SparklineType.Line
                    If mvarDrawingPoints Then
                        If Me.ShowFirst AndAlso IsFirstPoint Then
                            Return Me.FirstColor
                        ElseIf Me.ShowLast AndAlso IsLastPoint Then
                            Return Me.LastColor
                        ElseIf Me.ShowNegative AndAlso IsNegativePoint Then
                            Return Me.NegativeColor
                        Else
                            Return Color.Empty
                        End If
                    End If
                Case SparklineType.TrendLine
                    If mvarDrawingPoints Then
                        If Me.ShowFirst AndAlso IsFirstPoint Then
                            Return Me.FirstColor
                        ElseIf Me.ShowLast AndAlso IsLastPoint Then
                            Return Me.LastColor
                        ElseIf Me.ShowNegative AndAlso IsNegativePoint Then
                            Return Me.NegativeColor
                        Else
                            Return Color.Empty
                        End If
                    End If
            End Select
            ' Also reached for Line and TrendLine charts when mvarDrawingPoints is False, such as
            ' the ShowMarkers pass.
            Return mvarPointColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarPointColor = value
        End Set
    End Property

    Public Property TrendUpColor() As System.Drawing.Color
        Get
            Return mvarTrendUpColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarTrendUpColor = value
        End Set
    End Property

    Public Property TrendDownColor() As System.Drawing.Color
        Get
            Return mvarTrendDownColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarTrendDownColor = value
        End Set
    End Property

    ''' <summary>
    ''' True only when DrawingPoint is 0, the helper has at least one draw point, and ShowFirst is
    ''' set. Because ShowFirst is checked here, the getters' extra ShowFirst test changes nothing.
    ''' </summary>
    Private ReadOnly Property IsFirstPoint As Boolean
        Get
            If Me.DrawingPoint = 0 AndAlso Me.SprakLineHelper.DrawPoints.Count > 0 AndAlso Me.ShowFirst Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Each guard returns False before the index is used. Show flag off, DrawingPoint negative
    ''' (such as the -1 set before drawing), no points or values, an index past the end, or a
    ''' different number of draw points and values all give False.
    ''' </summary>
    Private ReadOnly Property IsNegativePoint As Boolean
        Get
            If Not Me.ShowNegative Then
                Return False
            ElseIf Me.DrawingPoint < 0 Then
                Return False
            ElseIf Me.SprakLineHelper.DrawPoints.Count = 0 Then
                Return False
            ElseIf Me.SprakLineHelper.Values.Count = 0 Then
                Return False
            ElseIf Me.DrawingPoint >= Me.SprakLineHelper.DrawPoints.Count Then
                Return False
            ElseIf Me.SprakLineHelper.DrawPoints.Count <> Me.SprakLineHelper.Values.Count Then
                Return False
            Else
                ' Example: Values 3, -2, 5 with DrawingPoint 1 gives -2 < 0, so the point is
                ' negative. DrawingPoint 2 gives False.
                Return Me.SprakLineHelper.Values(Me.DrawingPoint) < 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' True only for the last index of DrawPoints when ShowLast is set. Example: with five points,
    ''' DrawingPoint 4 is the last point.
    ''' </summary>
    Private ReadOnly Property IsLastPoint As Boolean
        Get
            ' DrawingPoint > 0 means a series with a single point is never the last point. Its
            ' only point, index 0, can only be the first point.
            If Me.DrawingPoint > 0 AndAlso Me.SprakLineHelper.DrawPoints.Count > 0 AndAlso Me.DrawingPoint = Me.SprakLineHelper.DrawPoints.Count - 1 AndAlso Me.ShowLast Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Property FirstColor() As System.Drawing.Color
        Get
            Return mvarFirstColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarFirstColor = value
        End Set
    End Property

    Public Property LastColor() As System.Drawing.Color
        Get
            Return mvarLastColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarLastColor = value
        End Set
    End Property

    Public Property NegativeColor() As System.Drawing.Color
        Get
            Return mvarNegativeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarNegativeColor = value
        End Set
    End Property

    ''' <summary>
    ''' True when any of ShowHigh, ShowLow, ShowNegative, ShowFirst or ShowLast is set.
    ''' DrawSparkline uses it to decide whether Line and TrendLine charts without markers still need
    ''' a points pass.
    ''' </summary>
    Public ReadOnly Property IsShowEnabled As Boolean
        Get
            If Me.ShowHigh Then
                Return True
            ElseIf Me.ShowLow Then
                Return True
            ElseIf Me.ShowNegative Then
                Return True
            ElseIf Me.ShowFirst Then
                Return True
            ElseIf Me.ShowLast Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Defaults to 2, and is written and read by BuildString and ParseString as invariant text.
    ''' </summary>
    Public Property LineThickness As Single

    Public Property AxisThickness As Single

    Public Property BarChartStrokeThickness As Single

    ''' <summary>
    ''' Defaults to False, and is written by BuildString as "true" or "false".
    ''' </summary>
    Public Property DrawAxisX As Boolean

    ''' <summary>
    ''' None of the Show flags is written by BuildString or copied by Clone, so they start False on
    ''' every new, cloned or parsed instance.
    ''' </summary>
    Public Property ShowHigh As Boolean

    Public Property ShowLow As Boolean

    Public Property ShowNegative As Boolean

    Public Property ShowFirst As Boolean

    Public Property ShowLast As Boolean

    ''' <summary>
    ''' Read only by the DrawSparkline overloads for Line and TrendLine charts. It selects a plain
    ''' points pass, which takes priority over the highlight pass chosen by IsShowEnabled.
    ''' </summary>
    Public Property ShowMarkers As Boolean

    ''' <summary>
    ''' The index of the point being coloured, read by IsFirstPoint, IsLastPoint and
    ''' IsNegativePoint. The full DrawSparkline sets it to -1 before drawing, which matches no
    ''' point.
    ''' </summary>
    Public Property DrawingPoint As Integer

End Class
End Namespace
