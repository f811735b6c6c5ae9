' Stand-in for the ComponentOne C1Chart (C1.Win.C1Chart), a chart renderer: a plain Control that keeps the chart groups,
' their data series, axes, labels and styles the program sets, and draws the series plainly (lines, bars, areas, pies).

Namespace C1.Win.C1Chart

    Public Enum AlignHorzEnum
        General
        Near
        Left
        Center
        Far
        Right
        Justify
    End Enum

    Public Enum AlignVertEnum
        Top
        Near
        Center
        Bottom
        Far
    End Enum

    Public Enum AnnotationMethodEnum
        Values
        ValueLabels
        Formatted
        Mixed
    End Enum

    Public Enum AttachMethodEnum
        Coordinate
        DataCoordinate
        DataIndex
        DataIndexY
    End Enum

    <Flags>
    Public Enum AxisFlagEnum
        None = 0
        AxisX = 1
        AxisY = 2
        AxisY2 = 4
    End Enum

    <Flags>
    Public Enum AxisScrollBarButtonFlags
        NoButtons = 0
        ScrollButtons = 1
        ZoomButtons = 2
    End Enum

    Public Enum BarAppearanceEnum
        Normal
        Cylinder
        Cone
        Pyramid
    End Enum

    Public Enum BubbleMethodEnum
        Area
        Diameter
    End Enum

    Public Enum BorderStyleEnum
        None
        Solid
        Dashed
        Dotted
        [Double]
        Groove
        Inset
        Outset
        Raised
        RaisedBevel
        Fillet
        Flat
        Dash
        Dot
        DashDot
        DashDotDot
        Light3D
        NotSet
        RaisedInside
        RaisedOutside
        SunkenInside
        ThickInside
        ThinInside
        Opaque
    End Enum

    Public Enum Chart2DTypeEnum
        XYPlot
        Pie
        Bar
        Area
        Polar
        Radar
        Bubble
        HiLo
        HiLoOpenClose
        Candle
        Gantt
        [Step]
        Histogram
        Line
        Curve
        Scatter_Area
        Scatter_Curve
        Scatter_Step
        Stacked_Bar
        XY_Scatter
    End Enum

    Public Enum ChartRegionEnum
        None
        Header
        Footer
        Legend
        ChartArea
        ChartLabel
        PlotArea
        AxisX
        AxisY
        AxisY2
        XAxis
        YAxis
        Y2Axis
    End Enum

    Public Enum ColorGeneration
        [Default]
        Flow
        Grayscale
        Office
        Apex
        Aspect
        Civic
        Concourse
        Equity
        Metro
        [Module]
        Opulent
        Oriel
        Origin
        Paper
        Solstice
        Technic
        Trek
        Urban
        Verve
    End Enum

    Public Enum CompassEnum
        North
        South
        East
        West
    End Enum

    Public Enum CoordinateFocusEnum
        XandYCoord
        XCoord
        YCoord
    End Enum

    Public Enum FillTypeEnum
        Solid
        Gradient
        Hatch
        Image
    End Enum

    Public Enum FormatEnum
        NumericGeneral
        NumericManual
        NumericPercentage
        NumericCurrency
        DateManual
    End Enum

    Public Enum GradientStyleEnum
        None
        Horizontal
        Vertical
        Radial
        DiagonalForward
        DiagonalBackward
    End Enum

    Public Enum HatchStyleEnum
        None = -1
        Horizontal = 0
        Vertical
        ForwardDiagonal
        BackwardDiagonal
        Cross
        DiagonalCross
        Percent05
        Percent10
        Percent20
        Percent25
        Percent30
        Percent40
        Percent50
        Percent60
        Percent70
        Percent75
        Percent80
        Percent90
        LightDownwardDiagonal
        LightUpwardDiagonal
        DarkDownwardDiagonal
        DarkUpwardDiagonal
        WideDownwardDiagonal
        WideUpwardDiagonal
        LightVertical
        LightHorizontal
        NarrowVertical
        NarrowHorizontal
        DarkVertical
        DarkHorizontal
        DashedDownwardDiagonal
        DashedUpwardDiagonal
        DashedHorizontal
        DashedVertical
        SmallConfetti
        LargeConfetti
        ZigZag
        Wave
        DiagonalBrick
        HorizontalBrick
        Weave
        Plaid
        Divot
        DottedGrid
        DottedDiamond
        Shingle
        Trellis
        Sphere
        SmallGrid
        SmallCheckerBoard
        LargeCheckerBoard
        OutlinedDiamond
        SolidDiamond
    End Enum

    Public Enum HighlightActivationEnum
        None
        MouseMove
        Invoke
        MouseClick
    End Enum

    Public Enum LabelCompassEnum
        Auto
        North
        NorthEast
        East
        SouthEast
        South
        SouthWest
        West
        NorthWest
        Radial
        RadialText
        Orthogonal
    End Enum

    Public Enum LegendOrientationEnum
        Auto
        Horizontal
        Vertical
        HorizontalNoWrap
        VerticalNoWrap
    End Enum

    Public Enum LightGradientEnum
        Flat
        Linear
        HighLight
        LowLight
        Triangular
        SigmaBell
    End Enum

    Public Enum LightShapeEnum
        None
        Rectangle
        Ellipse
        Oval
        Diamond
    End Enum

    Public Enum LinePatternEnum
        None
        Solid
        Dash
        Dot
        DashDot
        DashDotDot
    End Enum

    Public Enum PlotElementEnum
        Points
        Series
        Legend
    End Enum

    Public Enum RotationEnum
        Rotate0
        Rotate90
        Rotate180
        Rotate270
    End Enum

    Public Enum ScrollBarAppearanceEnum
        Normal
        XP
        Flat
    End Enum

    Public Enum SeriesDisplayEnum
        Show
        Hide
        Exclude
        ExcludeHoles
    End Enum

    Public Enum ShadingEnum
        None
        ColorDark
        ColorLight
    End Enum

    Public Enum SymbolShapeEnum
        None
        Dot
        Box
        Tri
        Diamond
        Star
        VerticalLine
        HorizontalLine
        Cross
        Circle
        Square
        InvertedTri
        OpenDiamond
        OpenTri
        OpenInvertedTri
    End Enum

    Public Enum TickLabelsEnum
        None
        Low
        High
        NextToAxis
    End Enum

    Public Enum TickMarksEnum
        None
        Inside
        Outside
        Cross
    End Enum

    Public Class Margins
        Public Property Top As Integer
        Public Property Bottom As Integer
        Public Property Left As Integer
        Public Property Right As Integer
    End Class

    Public Class Border
        Public Property BorderStyle As BorderStyleEnum
        Public Property Color As Color = Color.Black
        Public Property Thickness As Integer = 1
        Public Property Rounding As Integer
    End Class

    ''' <summary>A part of a chart whose settings the chart draws: a change of one draws the chart again.</summary>
    Public MustInherit Class ChartSetting
        Friend mChart As C1Chart
        Protected Sub Changed()
            If mChart IsNot Nothing Then mChart.Invalidate()
        End Sub
    End Class

    ''' <summary>Colors, font, alignment and border of a chart element.</summary>
    Public Class Style
        Inherits ChartSetting
        Private mBackColor As Color = Color.Transparent
        Public Property BackColor As Color
            Get
                Return mBackColor
            End Get
            Set(value As Color)
                mBackColor = value
                Changed()
            End Set
        End Property
        Private mBackColor2 As Color = Color.Transparent
        Public Property BackColor2 As Color
            Get
                Return mBackColor2
            End Get
            Set(value As Color)
                mBackColor2 = value
                Changed()
            End Set
        End Property
        Private mForeColor As Color = Color.Black
        Public Property ForeColor As Color
            Get
                Return mForeColor
            End Get
            Set(value As Color)
                mForeColor = value
                Changed()
            End Set
        End Property
        Public Property TextColor As Color = Color.Black
        Private mFont As Font = SystemFonts.DefaultFont
        Public Property Font As Font
            Get
                Return mFont
            End Get
            Set(value As Font)
                mFont = value
                Changed()
            End Set
        End Property
        Public Property GradientStyle As GradientStyleEnum
        Public Property HatchStyle As HatchStyleEnum = HatchStyleEnum.None
        Public Property HorizontalAlignment As AlignHorzEnum = AlignHorzEnum.Center
        Public Property VerticalAlignment As AlignVertEnum = AlignVertEnum.Center
        Public Property TextAlignHorz As AlignHorzEnum
        Public Property TextAlignVert As AlignVertEnum
        Public Property ImageAlignment As ContentAlignment
        Public Property BackgroundImage As Image
        Public Property Rotation As RotationEnum
        Public Property Autowrap As Boolean = True
        Public Property Opaque As Boolean
        Public Property VerticalText As Boolean
        Public Property Visible As Boolean = True
        Public Property ShapeLine As Boolean
        Public ReadOnly Property Border As New Border()
        Public ReadOnly Property Margins As New Margins()
    End Class

    Public Class Title
        Inherits ChartSetting
        Private mText As String = ""
        Public Property Text As String
            Get
                Return mText
            End Get
            Set(value As String)
                mText = value
                Changed()
            End Set
        End Property
        Private mVisible As Boolean = True
        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
                Changed()
            End Set
        End Property
        Private mCompass As CompassEnum = CompassEnum.North
        Public Property Compass As CompassEnum
            Get
                Return mCompass
            End Get
            Set(value As CompassEnum)
                mCompass = value
                Changed()
            End Set
        End Property
        Public ReadOnly Property Style As New Style()
        Public Property Alignment As StringAlignment = StringAlignment.Center
        Friend ReadOnly Property TextFlags As TextFormatFlags
            Get
                Return If(Alignment = StringAlignment.Near, TextFormatFlags.Left, If(Alignment = StringAlignment.Far, TextFormatFlags.Right, TextFormatFlags.HorizontalCenter))
            End Get
        End Property
        Public Property Title As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property
    End Class

    Public Class Legend
        Inherits Title
        Private mOrientation As LegendOrientationEnum
        Public Property Orientation As LegendOrientationEnum
            Get
                Return mOrientation
            End Get
            Set(value As LegendOrientationEnum)
                mOrientation = value
                Changed()
            End Set
        End Property
        Private mReversed As Boolean
        Public Property Reversed As Boolean
            Get
                Return mReversed
            End Get
            Set(value As Boolean)
                mReversed = value
                Changed()
            End Set
        End Property
        Public Property LegendProperty As Object
        ''' <summary>The chart group and series whose legend entry is at (x, y); False where there is none.</summary>
        Public Function SeriesFromCoord(x As Integer, y As Integer, ByRef groupIndex As Integer, ByRef seriesIndex As Integer) As Boolean
            For Each entry In mChart.LegendEntries
                If entry.Item1.Contains(x, y) Then
                    groupIndex = entry.Item2
                    seriesIndex = entry.Item3
                    Return True
                End If
            Next
            groupIndex = -1
            seriesIndex = -1
            Return False
        End Function
    End Class

    Public Class LineStyle
        Public Property Color As Color = Color.Empty
        Public Property Pattern As LinePatternEnum = LinePatternEnum.Solid
        Public Property Thickness As Integer = 1
    End Class

    Public Class SymbolStyle
        Public Property Shape As SymbolShapeEnum = SymbolShapeEnum.None
        Public Property Color As Color = Color.Empty
        Public Property OutlineColor As Color = Color.Empty
        Public Property Size As Integer = 5
    End Class

    Public Class FillStyle
        Public Property Color1 As Color = Color.Empty
        Public Property Color2 As Color = Color.Empty
        Public Property FillType As FillTypeEnum
        Public Property GradientStyle As GradientStyleEnum
        Public Property Alpha As Integer = 255
        Public Property HatchStyle As HatchStyleEnum = HatchStyleEnum.None
        Public Property Opacity As Double = 1
    End Class

    Public Class SeriesStyle
        Public Property HatchStyle As HatchStyleEnum = HatchStyleEnum.None
        Public ReadOnly Property LineStyle As New LineStyle()
        Public ReadOnly Property SymbolStyle As New SymbolStyle()
        Public ReadOnly Property FillStyle As New FillStyle()
    End Class

    ''' <summary>The values of one coordinate of a series.</summary>
    Public Class ChartDataArray
        Private mValues As Object() = New Object() {}
        Public Sub CopyDataIn(values As Object)
            If values Is Nothing Then
                mValues = New Object() {}
            Else
                mValues = DirectCast(values, IEnumerable).Cast(Of Object)().ToArray()
            End If
        End Sub
        Public Property Length As Integer
            Get
                Return mValues.Length
            End Get
            Set(value As Integer)
                Array.Resize(mValues, value)
            End Set
        End Property
        Default Public Property Item(index As Integer) As Object
            Get
                Return mValues(index)
            End Get
            Set(value As Object)
                If index >= mValues.Length Then Array.Resize(mValues, index + 1)
                mValues(index) = value
            End Set
        End Property
        Public Sub Clear()
            mValues = New Object() {}
        End Sub
        ''' <summary>The value at index as a number (dates as OLE dates, text as its position); NaN where there is none.</summary>
        Friend Function NumberAt(index As Integer) As Double
            If index >= mValues.Length Then Return Double.NaN
            Dim v = mValues(index)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return Double.NaN
            If TypeOf v Is Date Then Return DirectCast(v, Date).ToOADate()
            If IsNumeric(v) Then Return CDbl(v)
            Return index
        End Function
    End Class

    Public Class ChartDataSeries
        Inherits SeriesStyle
        Public ReadOnly Property X As New ChartDataArray()
        Public ReadOnly Property Y As New ChartDataArray()
        Public ReadOnly Property Y1 As New ChartDataArray()
        Public ReadOnly Property Y2 As New ChartDataArray()
        Public ReadOnly Property Z As New ChartDataArray()
        Public Property Label As String = ""
        Public Property Display As SeriesDisplayEnum
        Public Property Tag As Object
        Public Property TooltipText As String
        Public Property Offset As Integer
        Public ReadOnly Property DataLabel As New ValueLabel()
        Public ReadOnly Property Length As Integer
            Get
                Return Math.Max(X.Length, Y.Length)
            End Get
        End Property
    End Class

    Public Class ChartDataSeriesCollection
        Inherits List(Of ChartDataSeries)
        Public Function AddNewSeries() As ChartDataSeries
            Dim s As New ChartDataSeries()
            Add(s)
            Return s
        End Function
        Public Sub RemoveAll()
            Clear()
        End Sub
        ''' <summary>The styles of the series, by index.</summary>
        Public ReadOnly Property SeriesStyle(index As Integer) As SeriesStyle
            Get
                Return Me(index)
            End Get
        End Property
    End Class

    Public Class ChartDataHighlight
        ''' <summary>
        ''' This is only stored: the stub never highlights a point, series or legend entry, whereas
        ''' C1Chart does so on the chosen activation when Enabled is set.
        ''' </summary>
        Public Property Activation As HighlightActivationEnum
        Public Property PlotElement As PlotElementEnum
        Public Property Enabled As Boolean
        Public ReadOnly Property Style As New Style()
    End Class

    Public Class ChartData
        Public ReadOnly Property SeriesList As New ChartDataSeriesCollection()
        Public ReadOnly Property Highlight As New ChartDataHighlight()
        Public ReadOnly Property Hole As Object
    End Class

    Public Class BarProperties
        Public Property Appearance As BarAppearanceEnum
        Public Property ClusterWidth As Integer = 50
        Public Property ClusterOverlap As Integer
        Public Property MultiRow As Boolean
        Public Property Use3D As Boolean
        Public Property ColorEachPoint As Boolean
        Public Property VaryColors As Boolean
    End Class

    Public Class PieProperties
        Public Property InnerRadius As Integer
        Public Property OtherOffset As Integer
        Public Property Start As Integer
        Public Property Thickness As Integer
        Public Property ThresholdValue As Double
        Public Property Clockwise As Boolean = True
    End Class

    Public Class RadarProperties
        Public Property Degrees As Boolean = True
        Public Property Filled As Boolean
        Public Property Reversed As Boolean
        Public Property StartAngle As Double
    End Class

    Public Class HiLoProperties
        Public Property FillFalling As Boolean = True
        Public Property FillTransparent As Boolean = True
    End Class

    Public Class BubbleProperties
        Public Property MinimumSize As Integer = 5
        Public Property MaximumSize As Integer = 20
        Public Property Method As BubbleMethodEnum
    End Class

    Public Class VisualEffectsData
        Public Property LightShape As LightShapeEnum
        Public Property LightGradient As LightGradientEnum
        Public Property Enabled As Boolean
        Public Property Shading As ShadingEnum
    End Class

    ''' <summary>One part of a visual effect (light, shadow, outline, edge, colors) and its settings.</summary>
    Public Class VisualEffectPart
        Public Property Enabled As Boolean
        Public Property Transparency As Integer
        Public Property Opacity As Double = 1
        Public Property Offset As Single
        Public Property Width As Single
        Public Property Rounding As Double
        Public Property Shape As LightShapeEnum
        Public Property Gradient As LightGradientEnum
        Public Property Intensity As Single
        Public Property Angle As Double
        Public Property Size As Single
        Public Property Shift As Single
        Public Property Scale As Single
        Public Property Focus As Single
        Public Property Soft As Boolean
        Public Property Saturation As Integer
        Public Property HueShift As Integer
        Public Property Brightness As Integer
        Public Property Contrast As Single
        Public Property Strength As Single
        Public Property Height As Single
        Public Property Depth As Single
        Public Property Softness As Single
        Public Property Darkness As Integer
        Public Property CornerRadius As Integer
        Public Property BorderWidth As Integer
        Public Property OffsetX As Single
        Public Property OffsetY As Single
        Public Property Blur As Single
    End Class

    ''' <summary>A set of visual effects (a preset of the chart, a style of its effects list).</summary>
    Public Class VisualEffectsPreset
        Public Property Enabled As Boolean
        Public Property Transparency As Double
        Public Property Opacity As Double = 1
        Public Property Angle As Double
        Public ReadOnly Property Shape As New VisualEffectPart()
        Public ReadOnly Property Shadow As VisualEffectPart = New VisualEffectsStyle.ShadowStyle()
        Public ReadOnly Property Outline As New VisualEffectPart()
        Public ReadOnly Property Light As VisualEffectPart = New VisualEffectsStyle.LightStyle()
        Public ReadOnly Property Edge As VisualEffectPart = New VisualEffectsStyle.EdgeStyle()
        Public ReadOnly Property Colors As VisualEffectPart = New VisualEffectsStyle.ColorOptions()
        Public ReadOnly Property Border As New VisualEffectPart()
        Public ReadOnly Property Glass As New VisualEffectPart()
    End Class

    ''' <summary>One style of a chart's visual effects, with its colour, edge, light and shadow parts.</summary>
    Public Class VisualEffectsStyle
        Inherits VisualEffectsPreset
        Public Class ColorOptions
            Inherits VisualEffectPart
        End Class
        Public Class EdgeStyle
            Inherits VisualEffectPart
        End Class
        Public Class LightStyle
            Inherits VisualEffectPart
        End Class
        Public Class ShadowStyle
            Inherits VisualEffectPart
        End Class
    End Class

    Public Class ChartVisualEffectsData
        Public ReadOnly Property Presets As New List(Of VisualEffectsPreset) From {New VisualEffectsPreset(), New VisualEffectsPreset(), New VisualEffectsPreset(), New VisualEffectsPreset()}
    End Class

    ''' <summary>One plot of the chart: a chart type and its series.</summary>
    Public Class ChartGroup
        Inherits ChartSetting
        Private mChartType As Chart2DTypeEnum
        Public Property ChartType As Chart2DTypeEnum
            Get
                Return mChartType
            End Get
            Set(value As Chart2DTypeEnum)
                mChartType = value
                Changed()
            End Set
        End Property
        Public ReadOnly Property ChartData As New ChartData()
        Private mStacked As Boolean
        Public Property Stacked As Boolean
            Get
                Return mStacked
            End Get
            Set(value As Boolean)
                mStacked = value
                Changed()
            End Set
        End Property
        Private mStacked100Percent As Boolean
        ''' <summary>
        ''' Setting it only redraws: DrawGroup stacks on Stacked alone and never scales each stack
        ''' to 100 percent, as C1Chart does when this is set.
        ''' </summary>
        Public Property Stacked100Percent As Boolean
            Get
                Return mStacked100Percent
            End Get
            Set(value As Boolean)
                mStacked100Percent = value
                Changed()
            End Set
        End Property
        Public Property Is100Percent As Boolean
            Get
                Return Stacked100Percent
            End Get
            Set(value As Boolean)
                Stacked100Percent = value
            End Set
        End Property
        Public Property Opacity As Double = 1
        Public ReadOnly Property Radar As New RadarProperties()
        Public ReadOnly Property HiLoData As New HiLoProperties()
        Private mUse3D As Boolean
        ''' <summary>
        ''' Setting it redraws the chart but adds no depth; C1Chart draws the group in 3D when it is
        ''' set.
        ''' </summary>
        Public Property Use3D As Boolean
            Get
                Return mUse3D
            End Get
            Set(value As Boolean)
                mUse3D = value
                Changed()
            End Set
        End Property
        ''' <summary>
        ''' UseVisualEffects and the effect settings of this group are stored and never drawn, while
        ''' C1Chart renders shading, lighting and shadows from them.
        ''' </summary>
        Public Property UseVisualEffects As Boolean
        Private mVisible As Boolean = True
        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
                Changed()
            End Set
        End Property
        Public Property ShowOutline As Boolean
        Public Property Name As String
        Public ReadOnly Property Bar As New BarProperties()
        Public ReadOnly Property Pie As New PieProperties()
        Public ReadOnly Property Bubble As New BubbleProperties()
        Public ReadOnly Property VisualEffectsData As New VisualEffectsData()
        ''' <summary>The group's own effect settings: shape, lighting, gradient and shadow of its series.</summary>
        Public ReadOnly Property Shape As New VisualEffectPart()
        Public ReadOnly Property Lighting As New VisualEffectPart()
        Public ReadOnly Property Gradient As New VisualEffectPart()
        Public ReadOnly Property Shadow As New VisualEffectPart()

        ''' <summary>The series and point nearest (x, y) within the plot, with their distance in pixels.</summary>
        Public Function CoordToDataIndex(x As Integer, y As Integer, focus As CoordinateFocusEnum, ByRef seriesIndex As Integer, ByRef pointIndex As Integer, ByRef distance As Integer) As Boolean
            seriesIndex = -1
            pointIndex = -1
            distance = Integer.MaxValue
            If mChart Is Nothing Then Return False
            For Each p In mChart.PlottedPoints.Where(Function(q) q.Group Is Me)
                Dim dx = Math.Abs(p.At.X - x), dy = Math.Abs(p.At.Y - y)
                Dim d = If(focus = CoordinateFocusEnum.XCoord, dx, If(focus = CoordinateFocusEnum.YCoord, dy, CInt(Math.Sqrt(dx * dx + dy * dy))))
                If d < distance Then
                    distance = d
                    seriesIndex = p.Series
                    pointIndex = p.Point
                End If
            Next
            Return seriesIndex >= 0
        End Function
    End Class

    Public Class ChartGroups
        Public ReadOnly Property ChartGroupsCollection As New List(Of ChartGroup)
        Friend Sub New(chart As C1Chart)
            ChartGroupsCollection.Add(New ChartGroup() With {.mChart = chart})
            ChartGroupsCollection.Add(New ChartGroup() With {.mChart = chart, .Visible = True})
        End Sub
        Public ReadOnly Property Group0 As ChartGroup
            Get
                Return ChartGroupsCollection(0)
            End Get
        End Property
        Public ReadOnly Property Group1 As ChartGroup
            Get
                Return ChartGroupsCollection(1)
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As ChartGroup
            Get
                Return ChartGroupsCollection(index)
            End Get
        End Property
        Public Property IndicatorBarStyle As Object
    End Class

    Public Class ValueLabel
        Public Property Text As String = ""
        Public Property NumericValue As Double
        Public Property Appearance As Integer
        Public Property Color As Color = Color.Black
        Public Property Visible As Boolean = True
        Public Property Tag As Object
    End Class

    Public Class ValueLabelsCollection
        Inherits List(Of ValueLabel)
        Public Function AddNewLabel() As ValueLabel
            Dim l As New ValueLabel()
            Add(l)
            Return l
        End Function
    End Class

    Public Class AlarmZone
        Public Property Name As String
        Public Property Visible As Boolean = True
        Public Property LowerExtent As Double
        Public Property UpperExtent As Double
        Public Property ForeColor As Color
        Public Property BackColor As Color
        Public Property HatchStyle As HatchStyleEnum = HatchStyleEnum.None
        Public Property PatternStyle As Integer
        Public Property Shape As Integer
    End Class

    Public Class AlarmZonesCollection
        Inherits List(Of AlarmZone)
        Public Function AddNewZone() As AlarmZone
            Dim z As New AlarmZone()
            Add(z)
            Return z
        End Function
    End Class

    Public Class AxisGrid
        Inherits ChartSetting
        Private mVisible As Boolean
        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
                Changed()
            End Set
        End Property
        Private mColor As Color = Color.LightGray
        Public Property Color As Color
            Get
                Return mColor
            End Get
            Set(value As Color)
                mColor = value
                Changed()
            End Set
        End Property
        Public Property Pattern As LinePatternEnum = LinePatternEnum.Solid
        Public Property Thickness As Integer = 1
        Public Property Spacing As Double
    End Class

    Public Class AxisScrollBar
        Public Property Visible As Boolean
        Public Property Appearance As ScrollBarAppearanceEnum
        Public Property Buttons As AxisScrollBarButtonFlags
        Public Property Min As Double
        Public Property Max As Double
        Public Property Scale As Double = 1
        Public Property Alignment As StringAlignment
        Public Property Size As Integer
        Public Property SmallChange As Double
        Public Property Value As Double
    End Class

    ''' <summary>An axis: range (automatic unless set), ticks, grid lines, annotation and value labels; a change of what is drawn of it draws the chart again.</summary>
    Public Class Axis
        Inherits ChartSetting
        Public Property Text As String = ""
        Private mVisible As Boolean = True
        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
                Changed()
            End Set
        End Property
        Private mCompass As CompassEnum
        Public Property Compass As CompassEnum
            Get
                Return mCompass
            End Get
            Set(value As CompassEnum)
                mCompass = value
                Changed()
            End Set
        End Property
        Private mReversed As Boolean
        Public Property Reversed As Boolean
            Get
                Return mReversed
            End Get
            Set(value As Boolean)
                mReversed = value
                Changed()
            End Set
        End Property
        Public Property Opposite As Boolean
        Public Property OnTop As Boolean
        Public Property Thickness As Integer = 1
        ''' <summary>
        ''' This is not read by Range or the annotation, so the axis stays linear in this stub,
        ''' where C1Chart lays a logarithmic axis out on a log scale.
        ''' </summary>
        Public Property IsLogarithmic As Boolean
        Private mAnnoFormat As FormatEnum
        Public Property AnnoFormat As FormatEnum
            Get
                Return mAnnoFormat
            End Get
            Set(value As FormatEnum)
                mAnnoFormat = value
                Changed()
            End Set
        End Property
        Private mAnnoFormatString As String = ""
        Public Property AnnoFormatString As String
            Get
                Return mAnnoFormatString
            End Get
            Set(value As String)
                mAnnoFormatString = value
                Changed()
            End Set
        End Property
        Public Property AnnoMethod As AnnotationMethodEnum
        Public Property AnnotationMethod As AnnotationMethodEnum
            Get
                Return AnnoMethod
            End Get
            Set(value As AnnotationMethodEnum)
                AnnoMethod = value
            End Set
        End Property
        Public Property AnnotationRotation As Integer
        Public Property NoAnnoOverlap As Boolean
        Private mTickLabels As TickLabelsEnum = TickLabelsEnum.NextToAxis
        Public Property TickLabels As TickLabelsEnum
            Get
                Return mTickLabels
            End Get
            Set(value As TickLabelsEnum)
                mTickLabels = value
                Changed()
            End Set
        End Property
        Public Property TickMajor As TickMarksEnum = TickMarksEnum.Outside
        Public Property TickMinor As TickMarksEnum
        Public Property TextVertical As Boolean
        Public Property Alignment As StringAlignment
        Public Property Position As Integer
        Public Property Rotation As RotationEnum
        Public Property ForeColor As Color = Color.Black
        Public Property Font As Font = SystemFonts.DefaultFont
        Public Property AutoMin As Boolean = True
        Public Property AutoMax As Boolean = True
        Public Property AutoMajor As Boolean = True
        Public Property AutoMinor As Boolean = True
        Public Property AutoOrigin As Boolean = True
        ''' <summary>
        ''' The drawing never reads this and always annotates the y axis in four equal steps; in
        ''' C1Chart, a set UnitMajor fixes the spacing of the major ticks and grid lines.
        ''' </summary>
        Public Property UnitMajor As Double
        Public Property FormatY As String
        Public ReadOnly Property GridMajor As New AxisGrid()
        Public ReadOnly Property GridMinor As New AxisGrid() With {.Pattern = LinePatternEnum.Dot}
        Public ReadOnly Property ScrollBar As New AxisScrollBar()
        Public ReadOnly Property ValueLabels As New ValueLabelsCollection()
        Public ReadOnly Property AlarmZones As New AlarmZonesCollection()
        Private mMin As Double, mMax As Double = 1, mOrigin As Double
        Public Property Min As Double
            Get
                Return mMin
            End Get
            Set(value As Double)
                mMin = value
                AutoMin = False
            End Set
        End Property
        Public Property Max As Double
            Get
                Return mMax
            End Get
            Set(value As Double)
                mMax = value
                AutoMax = False
            End Set
        End Property
        Public Property Origin As Double
            Get
                Return mOrigin
            End Get
            Set(value As Double)
                mOrigin = value
                AutoOrigin = False
            End Set
        End Property
        ''' <summary>The range drawn: the set bounds, else those of the data.</summary>
        Friend Function Range(dataMin As Double, dataMax As Double) As Tuple(Of Double, Double)
            Dim lo = If(AutoMin, dataMin, mMin), hi = If(AutoMax, dataMax, mMax)
            If Double.IsNaN(lo) OrElse Double.IsInfinity(lo) Then lo = 0
            If Double.IsNaN(hi) OrElse Double.IsInfinity(hi) Then hi = 1
            If hi <= lo Then hi = lo + 1
            Return Tuple.Create(lo, hi)
        End Function
        Friend Function Format(v As Double) As String
            If AnnoFormat = FormatEnum.NumericPercentage Then Return v.ToString("P0")
            Return v.ToString(If(AnnoFormatString <> "", AnnoFormatString, "#,##0.##"))
        End Function
    End Class

    Public Class View3D
        Public Property Depth As Integer
        Public Property Elevation As Integer
        Public Property Rotation As Integer
        Public Property Shading As ShadingEnum
    End Class

    Public Class Transparency
        Public Property Alpha As Integer = 255
    End Class

    Public Class PlotArea
        Inherits Style
        Public ReadOnly Property AlarmZones As New AlarmZonesCollection()
        Public ReadOnly Property View3D As New View3D()
        Public ReadOnly Property Style As Style
            Get
                Return Me
            End Get
        End Property
        Public ReadOnly Property Transparency As New Transparency()
        Public ReadOnly Property Bar As New BarProperties()
        Public ReadOnly Property Pie As New PieProperties()
        Public Property AlternateBackground As Boolean
        Public Property Boxed As Boolean
    End Class

    Public Class Area
        Public Property Inverted As Boolean
        Public Property Visible As Boolean = True
        Public ReadOnly Property AxisX As New Axis() With {.Compass = CompassEnum.South}
        Public ReadOnly Property AxisY As New Axis() With {.Compass = CompassEnum.West}
        Public ReadOnly Property AxisY2 As New Axis() With {.Compass = CompassEnum.East, .Visible = False}
        Public ReadOnly Property PlotArea As New PlotArea()
        Public ReadOnly Property Style As New Style()
        Public ReadOnly Property Margins As New Margins()
    End Class

    Public Class AttachMethodData
        Public Property GroupIndex As Integer
        Public Property SeriesIndex As Integer
        Public Property PointIndex As Integer
        Public Property X As Double
        Public Property Y As Double
    End Class

    ''' <summary>A text the program places on the chart (at a point of a series or at a position).</summary>
    Public Class Label
        Public Property Name As String
        Public Property Text As String = ""
        Public Property Visible As Boolean = True
        Public Property Compass As LabelCompassEnum
        Public Property Offset As Integer
        Public Property Connected As Boolean
        Public Property AttachMethod As AttachMethodEnum
        Public ReadOnly Property AttachMethodData As New AttachMethodData()
        Public Property Style As New Style()
        Public Property Tag As Object
    End Class

    Public Class LabelsCollection
        Inherits List(Of Label)
        Public Function AddNewLabel() As Label
            Dim l As New Label()
            Add(l)
            Return l
        End Function
    End Class

    Public Class ChartLabels
        Public ReadOnly Property LabelsCollection As New LabelsCollection()
        Public ReadOnly Property DefaultLabelStyle As New Style()
        Public ReadOnly Property Style As Style
            Get
                Return DefaultLabelStyle
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As Label
            Get
                Return LabelsCollection(index)
            End Get
        End Property
    End Class

    Public Class InteractionAction
        Public Property Enabled As Boolean = True
        Public Property MouseButton As MouseButtons
        Public Property Modifier As Keys
        Public Property Axis As AxisFlagEnum
    End Class

    ''' <summary>The actions by name (Rotate, Scale, Translate, Zoom) or by their position in that order.</summary>
    Public Class InteractionActions
        Inherits Dictionary(Of String, InteractionAction)
        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub
        Default Public Overloads ReadOnly Property Item(index As Integer) As InteractionAction
            Get
                Return Values(index)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The stub handles no mouse input, so Enabled and these actions change nothing, while C1Chart
    ''' lets the user rotate, scale, move and zoom the chart with them.
    ''' </summary>
    Public Class Interaction
        Public Property Enabled As Boolean
        Public ReadOnly Property Actions As New InteractionActions()
        Public Sub New()
            For Each n In {"Rotate", "Scale", "Translate", "Zoom"}
                Actions(n) = New InteractionAction()
            Next
        End Sub
    End Class

    Public Class VisualEffectsItem
        Public Property Enabled As Boolean
        Public Property Brightness As Single
        Public ReadOnly Property Shadow As New VisualEffectPart()
        Public ReadOnly Property Lighting As New VisualEffectPart()
        Public ReadOnly Property Gradient As New VisualEffectPart()
        Public ReadOnly Property Bevel As New VisualEffectPart()
    End Class

    Public Class VisualEffects
        Public ReadOnly Property Items As New List(Of VisualEffectsItem) From {New VisualEffectsItem(), New VisualEffectsItem(), New VisualEffectsItem(), New VisualEffectsItem()}
        Public ReadOnly Property Styles As New List(Of VisualEffectsStyle) From {New VisualEffectsStyle(), New VisualEffectsStyle(), New VisualEffectsStyle(), New VisualEffectsStyle()}
    End Class

    ''' <summary>The chart control. Draws title, legend, axes and the visible groups' series.</summary>
    Public Class C1Chart
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize
        Public ReadOnly Property ChartArea As New Area()
        Public ReadOnly Property ChartGroups As ChartGroups
        Public ReadOnly Property Header As New Title()
        Public ReadOnly Property Footer As New Title() With {.Compass = CompassEnum.South, .Visible = False}
        Public ReadOnly Property Legend As New Legend() With {.Compass = CompassEnum.East, .Visible = False}
        Public ReadOnly Property ChartLabels As New ChartLabels()
        Public ReadOnly Property Interaction As New Interaction()
        Public ReadOnly Property VisualEffects As New VisualEffects()
        Public ReadOnly Property VisualEffectsData As New ChartVisualEffectsData()
        Public ReadOnly Property Style As New Style()
        ''' <summary>The chart's saved layout, as the designer's resources hold it (kept, not read).</summary>
        Public Property PropBag As String
        Private mColorGeneration As ColorGeneration
        ''' <summary>The colour scheme of the series that set no colour of their own: a change draws the chart again.</summary>
        Public Property ColorGeneration As ColorGeneration
            Get
                Return mColorGeneration
            End Get
            Set(value As ColorGeneration)
                mColorGeneration = value
                Invalidate()
            End Set
        End Property
        Public Property ToolTip As ToolTip

        Friend Class PlottedPoint
            Public Group As ChartGroup
            Public Series As Integer
            Public Point As Integer
            Public At As Point
        End Class
        Friend ReadOnly PlottedPoints As New List(Of PlottedPoint)
        Friend ReadOnly LegendEntries As New List(Of Tuple(Of Rectangle, Integer, Integer))
        Private mPlotRect As Rectangle
        Private mLegendRect As Rectangle
        Private mHeaderRect As Rectangle
        ''' <summary>The room kept for the value labels (the widest drawn the last time, at least 46), and the widest drawn this time.</summary>
        Private mLabelWidth As Integer = 46, mWidestLabel As Integer

        Public Sub New()
            ChartGroups = New ChartGroups(Me)
            Legend.mChart = Me
            Header.mChart = Me
            Footer.mChart = Me
            For Each MyStyle As Style In {Header.Style, Footer.Style, Legend.Style, ChartArea.Style, Style}
                MyStyle.mChart = Me
            Next
            For Each MyAxis As Axis In {ChartArea.AxisX, ChartArea.AxisY, ChartArea.AxisY2}
                MyAxis.mChart = Me
                MyAxis.GridMajor.mChart = Me
                MyAxis.GridMinor.mChart = Me
            Next
            DoubleBuffered = True
            SetStyle(ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            Invalidate()
        End Sub

        ''' <summary>The part of the chart under (x, y).</summary>
        Public Function ChartRegionFromCoord(x As Integer, y As Integer) As ChartRegionEnum
            If mLegendRect.Contains(x, y) Then Return ChartRegionEnum.Legend
            If mHeaderRect.Contains(x, y) Then Return ChartRegionEnum.Header
            If mPlotRect.Contains(x, y) Then Return ChartRegionEnum.PlotArea
            If x < mPlotRect.Left AndAlso y >= mPlotRect.Top AndAlso y <= mPlotRect.Bottom Then Return ChartRegionEnum.AxisY
            If x > mPlotRect.Right AndAlso y >= mPlotRect.Top AndAlso y <= mPlotRect.Bottom Then Return ChartRegionEnum.AxisY2
            If y > mPlotRect.Bottom AndAlso x >= mPlotRect.Left AndAlso x <= mPlotRect.Right Then Return ChartRegionEnum.AxisX
            Return ChartRegionEnum.ChartArea
        End Function

        Public Function HitTest(x As Integer, y As Integer) As ChartRegionEnum
            Return ChartRegionFromCoord(x, y)
        End Function

        Public Sub SaveImage(fileName As String, format As Imaging.ImageFormat, size As Size)
            Using bmp = GetImage(size)
                bmp.Save(fileName, format)
            End Using
        End Sub

        Public Function GetImage() As Image
            Return GetImage(If(Size.IsEmpty, New Size(400, 300), Size))
        End Function

        Public Function GetImage(size As Size) As Image
            Dim bmp As New Bitmap(Math.Max(1, size.Width), Math.Max(1, size.Height))
            Using g = Graphics.FromImage(bmp)
                g.Clear(If(BackColor.A = 0, Color.White, BackColor))
                Render(g, New Rectangle(Point.Empty, size))
            End Using
            Return bmp
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Render(e.Graphics, ClientRectangle)
        End Sub

        Private Shared ReadOnly Palette As Color() = {Color.SteelBlue, Color.IndianRed, Color.SeaGreen, Color.Goldenrod, Color.MediumPurple, Color.DarkOrange, Color.Teal, Color.SlateGray, Color.OliveDrab, Color.Crimson}

        ''' <summary>
        ''' A series' own colour, else its colour in the chart's scheme: the palette from its start (Default), in grey
        ''' shades (Grayscale), or from the scheme's own place in the palette for the others.
        ''' </summary>
        Friend Function SeriesColor(s As ChartDataSeries, index As Integer) As Color
            If Not s.FillStyle.Color1.IsEmpty Then Return s.FillStyle.Color1
            If Not s.LineStyle.Color.IsEmpty Then Return s.LineStyle.Color
            If Not s.SymbolStyle.Color.IsEmpty Then Return s.SymbolStyle.Color
            If ColorGeneration = ColorGeneration.Grayscale Then
                Dim MyShade As Integer = 64 + (index * 40) Mod 160
                Return Color.FromArgb(MyShade, MyShade, MyShade)
            End If
            ' Every scheme other than Grayscale only shifts the starting colour within one
            ' ten-colour palette, where C1Chart gives each named scheme colours of its own.
            Return Palette((index + CInt(ColorGeneration)) Mod Palette.Length)
        End Function

        ''' <summary>Plain drawing: header and footer, legend, axes with their range and the series of each visible group.</summary>
        Private Sub Render(g As Graphics, bounds As Rectangle)
            ' Chart labels, alarm zones and the axes' Text titles are never drawn by this stub,
            ' though C1Chart draws each of them.
            PlottedPoints.Clear()
            mWidestLabel = 46
            LegendEntries.Clear()
            Dim area = Rectangle.Inflate(bounds, -6, -6)
            mHeaderRect = Rectangle.Empty
            ' The header and footer always sit at the top and bottom whatever their Compass, and
            ' their Style's back colour and border are not drawn, unlike C1Chart.
            If Header.Visible AndAlso Header.Text <> "" Then
                Dim h = CInt(g.MeasureString(Header.Text, Header.Style.Font).Height) + 4
                mHeaderRect = New Rectangle(area.Left, area.Top, area.Width, h)
                TextRenderer.DrawText(g, Header.Text, Header.Style.Font, mHeaderRect, Header.Style.ForeColor, Header.TextFlags)
                area = Rectangle.FromLTRB(area.Left, area.Top + h, area.Right, area.Bottom)
            End If
            If Footer.Visible AndAlso Footer.Text <> "" Then
                Dim h = CInt(g.MeasureString(Footer.Text, Footer.Style.Font).Height) + 4
                TextRenderer.DrawText(g, Footer.Text, Footer.Style.Font, New Rectangle(area.Left, area.Bottom - h, area.Width, h), Footer.Style.ForeColor, Footer.TextFlags)
                area = Rectangle.FromLTRB(area.Left, area.Top, area.Right, area.Bottom - h)
            End If
            Dim groups = ChartGroups.ChartGroupsCollection.Where(Function(gr) gr.Visible AndAlso gr.ChartData.SeriesList.Count > 0).ToList()
            mLegendRect = Rectangle.Empty
            ' The legend always stands at the right with black text, whatever its Compass,
            ' Orientation or Reversed say; C1Chart places and orders it by those settings.
            If Legend.Visible AndAlso groups.Count > 0 Then
                Dim w = Math.Min(120, area.Width \ 3)
                mLegendRect = New Rectangle(area.Right - w, area.Top, w, area.Height)
                Dim y = area.Top
                For Each gr In groups
                    Dim gi = ChartGroups.ChartGroupsCollection.IndexOf(gr)
                    For si = 0 To gr.ChartData.SeriesList.Count - 1
                        Dim s = gr.ChartData.SeriesList(si)
                        If s.Display = SeriesDisplayEnum.Exclude Then Continue For
                        Dim row As New Rectangle(mLegendRect.Left, y, w, 16)
                        Using b As New SolidBrush(SeriesColor(s, si))
                            g.FillRectangle(b, row.Left, row.Top + 3, 10, 10)
                        End Using
                        TextRenderer.DrawText(g, s.Label, Legend.Style.Font, New Rectangle(row.Left + 14, row.Top, w - 14, 16), Color.Black, TextFormatFlags.EndEllipsis)
                        LegendEntries.Add(Tuple.Create(row, gi, si))
                        y += 16
                    Next
                Next
                area = Rectangle.FromLTRB(area.Left, area.Top, mLegendRect.Left - 6, area.Bottom)
            End If
            mPlotRect = Rectangle.FromLTRB(area.Left + AxisRoom(CompassEnum.West, mLabelWidth + 4, 4), area.Top + AxisRoom(CompassEnum.North, 20, 4), area.Right - AxisRoom(CompassEnum.East, mLabelWidth + 4, 8), area.Bottom - AxisRoom(CompassEnum.South, 24, 4))
            If mPlotRect.Width <= 4 OrElse mPlotRect.Height <= 4 Then Return
            If ChartArea.PlotArea.BackColor.A > 0 Then
                Using b As New SolidBrush(ChartArea.PlotArea.BackColor)
                    g.FillRectangle(b, mPlotRect)
                End Using
            End If
            If groups.Count = 0 Then Return
            If groups(0).ChartType = Chart2DTypeEnum.Pie Then
                DrawPie(g, groups(0))
                Return
            End If
            For Each gr In groups
                DrawGroup(g, gr, If(gr Is ChartGroups.Group1, ChartArea.AxisY2, ChartArea.AxisY))
            Next
            g.DrawRectangle(Pens.Gray, mPlotRect)
            ' labels wider or narrower than the room kept: drawn again in the room they take
            If mWidestLabel <> mLabelWidth Then mLabelWidth = mWidestLabel : Invalidate()
        End Sub

        ''' <summary>The room on a side of the plot: room when a visible axis has its labels there, else others.</summary>
        Private Function AxisRoom(MySide As CompassEnum, room As Integer, others As Integer) As Integer
            Return If({ChartArea.AxisX, ChartArea.AxisY, ChartArea.AxisY2}.Any(Function(a) a.Visible AndAlso Side(a) = MySide AndAlso a.TickLabels <> TickLabelsEnum.None), room, others)
        End Function

        ''' <summary>The side an axis' labels stand on: its own (X south, Y west, Y2 east), or the other side of the plot when its compass names that.</summary>
        Private Function Side(a As Axis) As CompassEnum
            Dim MyOwn = If(a Is ChartArea.AxisX, CompassEnum.South, If(a Is ChartArea.AxisY, CompassEnum.West, CompassEnum.East))
            Dim MyOther = If(a Is ChartArea.AxisX, CompassEnum.North, If(a Is ChartArea.AxisY, CompassEnum.East, CompassEnum.West))
            Return If(a.Compass = MyOther, MyOther, MyOwn)
        End Function

        Private Sub DrawPie(g As Graphics, gr As ChartGroup)
            ' Only the first value of each series makes a slice, so one pie is drawn, where
            ' C1Chart draws a pie for each point index with a slice per series; InnerRadius,
            ' Clockwise and the offsets are not read here.
            Dim values = gr.ChartData.SeriesList.Where(Function(s) s.Display <> SeriesDisplayEnum.Exclude).Select(Function(s) Math.Abs(If(Double.IsNaN(s.Y.NumberAt(0)), 0, s.Y.NumberAt(0)))).ToList()
            Dim total = values.Sum()
            If total <= 0 Then Return
            Dim d = Math.Min(mPlotRect.Width, mPlotRect.Height)
            Dim pie As New Rectangle(mPlotRect.Left + (mPlotRect.Width - d) \ 2, mPlotRect.Top + (mPlotRect.Height - d) \ 2, d, d)
            Dim start As Single = gr.Pie.Start
            For i = 0 To values.Count - 1
                Dim sweep = CSng(360 * values(i) / total)
                Using b As New SolidBrush(SeriesColor(gr.ChartData.SeriesList(i), i))
                    g.FillPie(b, pie, start, sweep)
                End Using
                start += sweep
            Next
        End Sub

        ''' <summary>A line of a grid that is shown, in its colour and pattern (the minor grid's dotted; LinePatternEnum names DashStyle's patterns in its order, one on).</summary>
        Private Shared Sub DrawGrid(g As Graphics, grid As AxisGrid, x1 As Single, y1 As Single, x2 As Single, y2 As Single)
            If Not grid.Visible Then Return
            Using pen As New Pen(grid.Color) With {.DashStyle = CType(Math.Max(0, grid.Pattern - 1), Drawing2D.DashStyle)}
                g.DrawLine(pen, x1, y1, x2, y2)
            End Using
        End Sub

        Private Sub DrawGroup(g As Graphics, gr As ChartGroup, yAxis As Axis)
            Dim list = gr.ChartData.SeriesList.Where(Function(s) s.Display <> SeriesDisplayEnum.Exclude).ToList()
            If list.Count = 0 Then Return
            Dim n = list.Max(Function(s) s.Y.Length)
            If n = 0 Then Return
            ' Bar and Stacked_Bar are drawn as bars and Area fills under its line, but every other
            ' chart type (scatter, step, HiLo, candle, bubble, polar, radar, Gantt and the rest)
            ' is drawn as plain lines, unlike C1Chart, which draws each in its own form;
            ' ChartArea.Inverted, which swaps the axes in C1Chart, is not read either.
            Dim isBar = gr.ChartType = Chart2DTypeEnum.Bar OrElse gr.ChartType = Chart2DTypeEnum.Stacked_Bar
            Dim stacked = gr.Stacked OrElse gr.ChartType = Chart2DTypeEnum.Stacked_Bar
            Dim ys = list.SelectMany(Function(s) Enumerable.Range(0, s.Y.Length).Select(Function(i) s.Y.NumberAt(i))).Where(Function(v) Not Double.IsNaN(v)).ToList()
            If ys.Count = 0 Then Return
            Dim dataMin = Math.Min(0, ys.Min()), dataMax = ys.Max()
            If stacked Then dataMax = Enumerable.Range(0, n).Max(Function(i) list.Sum(Function(s) If(Double.IsNaN(s.Y.NumberAt(i)), 0, Math.Max(0, s.Y.NumberAt(i)))))
            Dim yr = yAxis.Range(dataMin, dataMax)
            Dim xr = ChartArea.AxisX.Range(0, n - 1 + If(isBar, 1, 0))
            Dim px = Function(v As Double) CSng(mPlotRect.Left + If(ChartArea.AxisX.Reversed, xr.Item2 - v, v - xr.Item1) / (xr.Item2 - xr.Item1) * mPlotRect.Width)
            Dim py = Function(v As Double) CSng(mPlotRect.Bottom - If(yAxis.Reversed, yr.Item2 - v, v - yr.Item1) / (yr.Item2 - yr.Item1) * mPlotRect.Height)
            ' y annotation: five steps, on the axis' side
            If yAxis.Visible Then
                ' No tick marks are drawn and labels use the control's font in black, so
                ' TickMajor, TickMinor and the axis' Font and ForeColor have no effect here as
                ' they would in C1Chart.
                For k = 0 To 4
                    Dim v = yr.Item1 + k * (yr.Item2 - yr.Item1) / 4
                    Dim y = py(v)
                    DrawGrid(g, yAxis.GridMajor, mPlotRect.Left, y, mPlotRect.Right, y)
                    If k < 4 Then
                        Dim yMinor = py(v + (yr.Item2 - yr.Item1) / 8)
                        DrawGrid(g, yAxis.GridMinor, mPlotRect.Left, yMinor, mPlotRect.Right, yMinor)
                    End If
                    Dim t = yAxis.Format(v), w = TextRenderer.MeasureText(t, Font).Width
                    If yAxis.TickLabels <> TickLabelsEnum.None Then mWidestLabel = Math.Max(mWidestLabel, w)
                    Dim x = If(Side(yAxis) = CompassEnum.East, mPlotRect.Right + 2, mPlotRect.Left - 2 - w)
                    If yAxis.TickLabels <> TickLabelsEnum.None Then TextRenderer.DrawText(g, t, Font, New Rectangle(x, CInt(y) - 7, w, 14), Color.Black)
                Next
            End If
            ' x grid: major lines at the categories, minor lines halfway between them
            If ChartArea.AxisX.Visible Then
                For i = 0 To n - 1
                    Dim xMajor = px(i + If(isBar, 0.5, 0)), xMinor = px(i + If(isBar, 1, 0.5))
                    DrawGrid(g, ChartArea.AxisX.GridMajor, xMajor, mPlotRect.Top, xMajor, mPlotRect.Bottom)
                    If i < n - 1 Then DrawGrid(g, ChartArea.AxisX.GridMinor, xMinor, mPlotRect.Top, xMinor, mPlotRect.Bottom)
                Next
            End If
            ' x annotation: value labels or point numbers, below the plot or above it
            If ChartArea.AxisX.Visible AndAlso ChartArea.AxisX.TickLabels <> TickLabelsEnum.None Then
                Dim step_ = Math.Max(1, n \ 10)
                For i = 0 To n - 1 Step step_
                    ' Value labels are matched to categories by list position, whatever AnnoMethod
                    ' is and ignoring each label's NumericValue, which is the axis value C1Chart
                    ' places the label at.
                    Dim t = If(i < ChartArea.AxisX.ValueLabels.Count, ChartArea.AxisX.ValueLabels(i).Text, If(list(0).X.Length > i, Convert.ToString(list(0).X(i)), (i + 1).ToString()))
                    TextRenderer.DrawText(g, t, Font, New Rectangle(CInt(px(i + If(isBar, 0.5, 0))) - 40, If(Side(ChartArea.AxisX) = CompassEnum.North, mPlotRect.Top - 18, mPlotRect.Bottom + 2), 80, 16), Color.Black, TextFormatFlags.HorizontalCenter Or TextFormatFlags.EndEllipsis)
                Next
            End If
            Dim baseline(n - 1) As Double
            Dim gi = ChartGroups.ChartGroupsCollection.IndexOf(gr)
            For si = 0 To list.Count - 1
                Dim s = list(si)
                Dim c = SeriesColor(s, si)
                Dim pts As New List(Of PointF)
                For i = 0 To s.Y.Length - 1
                    Dim v = s.Y.NumberAt(i)
                    If Double.IsNaN(v) Then Continue For
                    If isBar Then
                        Dim slot = Math.Abs(px(1) - px(0)) * gr.Bar.ClusterWidth / 100.0F
                        Dim w = If(stacked, slot, slot / list.Count)
                        Dim left = px(i + 0.5) - slot / 2 + If(stacked, 0, If(ChartArea.AxisX.Reversed, list.Count - 1 - si, si) * w)
                        Dim top = py(baseline(i) + v), bottom = py(baseline(i))
                        Using b As New SolidBrush(c)
                            g.FillRectangle(b, left, Math.Min(top, bottom), Math.Max(1, w - 1), Math.Abs(bottom - top))
                        End Using
                        PlottedPoints.Add(New PlottedPoint With {.Group = gr, .Series = gr.ChartData.SeriesList.IndexOf(s), .Point = i, .At = Point.Round(New PointF(left + w / 2, top))})
                    Else
                        Dim x = If(s.X.Length > i AndAlso IsNumeric(s.X(i)) AndAlso gr.ChartType = Chart2DTypeEnum.XYPlot, s.X.NumberAt(i), i)
                        Dim p As New PointF(px(x), py(baseline(i) + v))
                        pts.Add(p)
                        PlottedPoints.Add(New PlottedPoint With {.Group = gr, .Series = gr.ChartData.SeriesList.IndexOf(s), .Point = i, .At = Point.Round(p)})
                    End If
                    If stacked Then baseline(i) += v
                Next
                ' The line is always solid, since Pattern only turns it off at None; C1Chart draws
                ' the dashed and dotted patterns.
                If pts.Count > 1 AndAlso s.LineStyle.Pattern <> LinePatternEnum.None Then
                    Using pen As New Pen(c, Math.Max(1, s.LineStyle.Thickness))
                        If gr.ChartType = Chart2DTypeEnum.Area Then
                            Dim poly = New List(Of PointF)(pts) From {New PointF(pts.Last().X, py(yr.Item1)), New PointF(pts(0).X, py(yr.Item1))}
                            Using b As New SolidBrush(Color.FromArgb(128, c))
                                g.FillPolygon(b, poly.ToArray())
                            End Using
                        End If
                        g.DrawLines(pen, pts.ToArray())
                    End Using
                End If
                ' Every symbol is a 6-pixel square in the series colour whatever the SymbolStyle's
                ' Shape, Size or OutlineColor, unlike C1Chart, which draws the chosen shape at its
                ' size.
                If s.SymbolStyle.Shape <> SymbolShapeEnum.None OrElse pts.Count = 1 Then
                    Using b As New SolidBrush(c)
                        For Each p In pts
                            g.FillRectangle(b, p.X - 3, p.Y - 3, 6, 6)
                        Next
                    End Using
                End If
            Next
        End Sub
    End Class

End Namespace
