' Stand-in for the ComponentOne C1Chart3D (C1.Win.C1Chart3D), a 3D chart renderer: a plain Control that keeps the data
' grid, axes, groups and styles the program sets and draws the grid plainly (a shaded map of the values, seen from above).

Namespace C1.Win.C1Chart3D

    ''' <summary>
    ''' Models a 3D chart control as plain data holders that the control reads when it paints.
    ''' C1Chart3D owns the groups, the chart area, the titles and the styles. Its constructor links
    ''' five Style objects back to the control, so that setting their colours or font repaints it.
    ''' It also gives ChartArea.DataSeries a handle that reads and writes Group0's grid. OnPaint
    ''' scales each value that is not a hole between the grid's lowest and highest values, and
    ''' records the rectangle it drew in. CoordToDataIndex later maps a mouse point back to a row
    ''' and column through that rectangle.
    ''' </summary>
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

    Public Enum AlignImageEnum
        TopLeft
        TopCenter
        TopRight
        MiddleLeft
        MiddleCenter
        MiddleRight
        BottomLeft
        BottomCenter
        BottomRight
        Stretch
        Tile
    End Enum

    Public Enum AnnoPositionEnum
        Auto
        Left
        Right
        Top
        Bottom
    End Enum

    Public Enum BarFormatEnum
        Rectangle
        Cylinder
        Diamond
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

    Public Enum Chart3DTypeEnum
        Surface
        Bar
        Scatter
        Points
        Stacked_Bar
    End Enum

    Public Enum ColorSetEnum
        RevRainbow
        Rainbow
        Grayscale
        Blues
        Reds
        Greens
        Custom
    End Enum

    Public Enum DataLayoutEnum
        Grid
        IrGrid
        Point
    End Enum

    Public Enum LegendTypeEnum
        Contour
        Series
    End Enum

    Public Enum TextRotationEnum
        None
        Rotate90
        Rotate180
        Rotate270
    End Enum

    Public Enum RotationEnum
        Rotate0
        Rotate90
        Rotate180
        Rotate270
    End Enum

    Public Enum View3DEnum
        [Default]
        XY_2D_Pos
        XY_2D_Neg
        XZ_2D_Pos
        XZ_2D_Neg
        YZ_2D_Pos
        YZ_2D_Neg
        XY_2D_ToPositiveZ
        XY_2D_ToNegativeZ
        XZ_2D_ToPositiveY
        XZ_2D_ToNegativeY
        YZ_2D_ToPositiveX
        YZ_2D_ToNegativeX
        XYL2D
        XYR2D
        XZL2D
        XZR2D
        YZL2D
        YZR2D
    End Enum

    Public Enum ZoneMethodEnum
        Contours
        Cells
    End Enum

    Public Class Border
        Public Property BorderStyle As BorderStyleEnum
        Public Property Color As Color = Color.Black
        Public Property Thickness As Integer = 1
    End Class

    ''' <summary>Colors, font, alignment and border of a chart element: a change of its colours or font draws the chart again.</summary>
    Public Class Style
        Friend mChart As Control
        Private mBackColor As Color = Color.Transparent
        Public Property BackColor As Color
            Get
                Return mBackColor
            End Get
            Set(value As Color)
                mBackColor = value
                If mChart IsNot Nothing Then mChart.Invalidate()
            End Set
        End Property
        Private mBackColor2 As Color = Color.Transparent
        Public Property BackColor2 As Color
            Get
                Return mBackColor2
            End Get
            Set(value As Color)
                mBackColor2 = value
                If mChart IsNot Nothing Then mChart.Invalidate()
            End Set
        End Property
        Private mForeColor As Color = Color.Black
        Public Property ForeColor As Color
            Get
                Return mForeColor
            End Get
            Set(value As Color)
                mForeColor = value
                If mChart IsNot Nothing Then mChart.Invalidate()
            End Set
        End Property
        Private mFont As Font = SystemFonts.DefaultFont
        Public Property Font As Font
            Get
                Return mFont
            End Get
            Set(value As Font)
                mFont = value
                If mChart IsNot Nothing Then mChart.Invalidate()
            End Set
        End Property
        Public Property GradientStyle As Integer
        Public Property Gradient As Integer
            Get
                Return GradientStyle
            End Get
            Set(value As Integer)
                GradientStyle = value
            End Set
        End Property
        Public Property AlignHorz As AlignHorzEnum
            Get
                Return HorizontalAlignment
            End Get
            Set(value As AlignHorzEnum)
                HorizontalAlignment = value
            End Set
        End Property
        Public Property AlignVert As AlignVertEnum
            Get
                Return VerticalAlignment
            End Get
            Set(value As AlignVertEnum)
                VerticalAlignment = value
            End Set
        End Property
        Public Property Opacity As Double = 1
        Public Property HatchStyle As Integer = -1
        Public Property HorizontalAlignment As AlignHorzEnum = AlignHorzEnum.Center
        Public Property VerticalAlignment As AlignVertEnum = AlignVertEnum.Center
        Public Property ImageAlignment As AlignImageEnum
        Public Property BackgroundImage As Image
        Public Property Rotation As RotationEnum
        Public Property Autowrap As Boolean = True
        Public Property Opaque As Boolean
        Public Property VerticalText As Boolean
        Public ReadOnly Property Border As New Border()
    End Class

    ''' <summary>A line/fill style of the chart's series (color, pattern, thickness).</summary>
    Public Class Chart3DLineStyle
        Public Property Color As Color = Color.Black
        Public Property Pattern As Integer
        Public Property Thickness As Integer = 1
    End Class

    Public Class Chart3DSymbolStyle
        Public Property Color As Color = Color.SteelBlue
        Public Property OutlineColor As Color = Color.Black
        Public Property OutlineWidth As Integer = 1
        Public Property Shape As Integer
        Public Property Size As Integer = 5
    End Class

    Public Class Chart3DStyle
        Public ReadOnly Property LineStyle As New Chart3DLineStyle()
        Public ReadOnly Property SymbolStyle As New Chart3DSymbolStyle()
        Public Property Color As Color = Color.SteelBlue
        Public Property Gradient As Integer
        Public Property HatchStyle As Integer = -1
        Public Property Pattern As Integer
        Public Property Thickness As Integer = 1
        Public Property Symbol As Integer
    End Class

    Public Class Chart3DStyleCollection
        Inherits List(Of Chart3DStyle)
    End Class

    Public Class Title
        Public Property Text As String = ""
        Public Property Visible As Boolean = True
        Public Property Compass As C1Chart.CompassEnum = C1Chart.CompassEnum.North
        Public ReadOnly Property Style As New Style()
    End Class

    Public Class Chart3DLegend
        Inherits Title
        Public Property Orientation As C1Chart.LegendOrientationEnum
        Public Property Type As LegendTypeEnum
    End Class

    Public Class Chart3DAxisLabel
        Public Property Text As String = ""
        Public Property NumericValue As Double
    End Class

    Public Class Chart3DAxisLabelsCollection
        Inherits List(Of Chart3DAxisLabel)
        Public Function AddNewLabel() As Chart3DAxisLabel
            Dim l As New Chart3DAxisLabel()
            Add(l)
            Return l
        End Function
    End Class

    Public Class Chart3DGrid
        Public Property IsOnXYPlane As Boolean
        Public Property IsOnXZPlane As Boolean
        Public Property IsOnYZPlane As Boolean
        Public Property Visible As Boolean
        Public Property Style As New Chart3DStyle()
    End Class

    Public Class Chart3DAxis
        Public Property Text As String = ""
        Public Property Visible As Boolean = True
        Public Property Reversed As Boolean
        Public Property Compass As C1Chart.CompassEnum
        Public Property AnnoFormat As C1Chart.FormatEnum
        Public Property AnnoFormatString As String = ""
        Public Property AnnoMethod As C1Chart.AnnotationMethodEnum
        Public Property AnnotationMethod As C1Chart.AnnotationMethodEnum
        Public Property AnnoPosition As AnnoPositionEnum
        Public Property AnnoRotated As Boolean
        Public Property AutoMin As Boolean = True
        Public Property AutoMax As Boolean = True
        Public Property AutoMajor As Boolean = True
        Public Property AutoMinor As Boolean = True
        Public Property Min As Double
        Public Property Max As Double
        Public Property TickLabels As C1Chart.TickLabelsEnum
        Public Property TickMajor As C1Chart.TickMarksEnum
        Public Property TickMinor As C1Chart.TickMarksEnum
        Public ReadOnly Property MajorGrid As New Chart3DGrid()
        Public ReadOnly Property ValueLabels As New Chart3DAxisLabelsCollection()
        Public Property Title As String = ""
    End Class

    Public Class Chart3DPlane
        Public Property IsZoned As Boolean
        Public Property IsContoured As Boolean
        Public Property Zones As Boolean
        Public Property Contours As Boolean
        Public Property Visible As Boolean = True
    End Class

    Public Class Chart3DView
        Public Property ViewType As View3DEnum
        Public Property View3D As View3DEnum
        Public Property IsInteractive As Boolean
        Public Property Interactive As Boolean
        Public Property Boxed As Boolean
        Public Property IsBoxed As Boolean
        Public Property Translation As PointF
        Public Property Scaling As Single = 1
        Public Property Perspective As Single
        Public Property Depth As Double
        Public Property Elevation As Double
        Public Property Rotation As Double
        Public Property RotationX As Double
        Public Property RotationY As Double
        Public Property RotationZ As Double
        Public Property ViewportScale As Double = 1
        Public Property RasterOnly As Boolean
        Public Property DropShadow As Boolean
        Public Property ShowHiddenLines As Boolean
        Public Property Lighting As Boolean
        Public Property AutoFit As Boolean = True
        Public Property BackColor As Color
        Public Property ForeColor As Color
        Public Property TextRotation As TextRotationEnum
        Public Property AxisTitleRotation As TextRotationEnum
        Public Property XScale As Double = 1
        Public Property YScale As Double = 1
        Public ReadOnly Property Wall As New Chart3DPlane()
        Public ReadOnly Property Floor As New Chart3DPlane()
        Public ReadOnly Property Ceiling As New Chart3DPlane()
    End Class

    ''' <summary>Values on a regular grid: RowCount x ColumnCount, from (MinX, MinY) by (RowDelta, ColumnDelta).</summary>
    Public Class Chart3DDataSetGrid
        Private mValues As Double(,)
        Public Property MinX As Double
        Public Property MinY As Double
        Public Property RowDelta As Double
        Public Property ColumnDelta As Double
        Public Property Hole As Double = Double.MaxValue
        Public Sub New(minX As Double, minY As Double, rowDelta As Double, columnDelta As Double, values As Double(,))
            Me.MinX = minX
            Me.MinY = minY
            Me.RowDelta = rowDelta
            Me.ColumnDelta = columnDelta
            mValues = CType(values.Clone(), Double(,))
        End Sub
        Public Sub New(minX As Double, minY As Double, rowDelta As Double, columnDelta As Double, values As Object)
            Me.New(minX, minY, rowDelta, columnDelta, ToGrid(values))
        End Sub
        Private Shared Function ToGrid(values As Object) As Double(,)
            Dim a = DirectCast(values, Array)
            Dim g(a.GetLength(0) - 1, a.GetLength(1) - 1) As Double
            For i = 0 To a.GetLength(0) - 1
                For j = 0 To a.GetLength(1) - 1
                    g(i, j) = Convert.ToDouble(a.GetValue(i, j))
                Next
            Next
            Return g
        End Function
        Public Property RowCount As Integer
            Get
                Return mValues.GetLength(0)
            End Get
            Set(value As Integer)
                Resize(value, ColumnCount)
            End Set
        End Property
        Public Property ColumnCount As Integer
            Get
                Return mValues.GetLength(1)
            End Get
            Set(value As Integer)
                Resize(RowCount, value)
            End Set
        End Property
        Public Property RowOrigin As Double
            Get
                Return MinX
            End Get
            Set(value As Double)
                MinX = value
            End Set
        End Property
        Public Property ColumnOrigin As Double
            Get
                Return MinY
            End Get
            Set(value As Double)
                MinY = value
            End Set
        End Property
        Private Sub Resize(rows As Integer, cols As Integer)
            Dim g(Math.Max(0, rows) - 1, Math.Max(0, cols) - 1) As Double
            For i = 0 To Math.Min(rows, mValues.GetLength(0)) - 1
                For j = 0 To Math.Min(cols, mValues.GetLength(1)) - 1
                    g(i, j) = mValues(i, j)
                Next
            Next
            mValues = g
        End Sub
        Public Function GetValue(row As Integer, col As Integer) As Double
            Return mValues(row, col)
        End Function
        Public Sub SetValue(row As Integer, col As Integer, value As Double)
            mValues(row, col) = value
        End Sub
    End Class

    Public Class Chart3DData
        Public Property SetGrid As Chart3DDataSetGrid
        Public Property [Set] As Chart3DDataSetGrid
            Get
                Return SetGrid
            End Get
            Set(value As Chart3DDataSetGrid)
                SetGrid = value
            End Set
        End Property
        Public Property Layout As DataLayoutEnum
        Public ReadOnly Property SeriesList As New List(Of Chart3DStyle)

        ''' <summary>The rectangle the grid was last drawn in (see C1Chart3D.OnPaint).</summary>
        Friend Property DrawnArea As Rectangle

        ''' <summary>The column and row of the grid cell drawn under the point (x, y), or -1 and -1 (and
        ''' False) when the point is outside the drawn grid.</summary>
        Public Function CoordToDataIndex(x As Integer, y As Integer, ByRef column As Integer, ByRef row As Integer) As Boolean
            column = -1 : row = -1
            If SetGrid Is Nothing OrElse SetGrid.RowCount = 0 OrElse SetGrid.ColumnCount = 0 OrElse Not DrawnArea.Contains(x, y) Then Return False
            column = Math.Min(SetGrid.ColumnCount - 1, CInt(Math.Floor((x - DrawnArea.Left) * SetGrid.ColumnCount / DrawnArea.Width)))
            row = Math.Min(SetGrid.RowCount - 1, CInt(Math.Floor((DrawnArea.Bottom - 1 - y) * SetGrid.RowCount / DrawnArea.Height)))
            Return True
        End Function
    End Class

    Public Class BarColor
        Public Property Color As Color
        Public Property Row As Integer
        Public Property Column As Integer
    End Class

    Public Class Chart3DBar
        Public ReadOnly Property BarColors As New List(Of BarColor)
        Public Property TopFormat As BarFormatEnum
        Public Property BottomFormat As BarFormatEnum
        Public Property RowFormat As BarFormatEnum
        Public Property ColumnFormat As BarFormatEnum
        Public Property Offset As Double
        Public Property ColumnWidth As Double = 80
        Public Property RowWidth As Double = 80
    End Class

    Public Class Chart3DContour
        Public Property ZoneMethod As ZoneMethodEnum
        Public Property IsZoned As Boolean
        Public Property IsContoured As Boolean
        Public Property NumLevels As Integer = 10
        Public Property NumZones As Integer = 10
        Public Property AutoDistribution As Boolean = True
    End Class

    Public Class Chart3DElevation
        Public Property IsShaded As Boolean = True
        Public Property IsMeshed As Boolean = True
        Public Property IsZoned As Boolean
        Public Property IsTransparent As Boolean
        Public Property Transparency As Integer
        Public Property TransparentColor As Color
        Public Property DropLines As Boolean
        Public Property DepthCue As Boolean
        Public Property IsRowMeshShowing As Boolean = True
        Public Property IsColumnMeshShowing As Boolean = True
        Public Property ShadedTopColor As Color = Color.SteelBlue
        Public Property ShadedBottomColor As Color = Color.LightSteelBlue
        Public Property MeshTopColor As Color = Color.Black
        Public Property MeshBottomColor As Color = Color.Gray
    End Class

    Public Class Chart3DSurface
        Public Property ShowXMesh As Boolean = True
        Public Property ShowZMesh As Boolean = True
        Public Property IsRowMeshShowing As Boolean = True
        Public Property IsColumnMeshShowing As Boolean = True
        Public Property IsVisible As Boolean = True
        Public Property Color As Color = Color.Black
    End Class

    Public Class Chart3DContourStyles
        Public Property ColorSet As ColorSetEnum
    End Class

    Public Class Chart3DGroup
        Public Property ChartType As Chart3DTypeEnum
        Public ReadOnly Property ChartData As New Chart3DData()
        Public ReadOnly Property Bar As New Chart3DBar()
        Public ReadOnly Property Contour As New Chart3DContour()
        Public ReadOnly Property Elevation As New Chart3DElevation()
        Public ReadOnly Property Surface As New Chart3DSurface()
    End Class

    ''' <summary>The chart's groups; the chart draws the first (Group0, also reached as the groups themselves).</summary>
    Public Class Chart3DGroups
        Private ReadOnly mGroups As Chart3DGroup() = {New Chart3DGroup(), New Chart3DGroup()}
        Public ReadOnly Property ContourStyles As New Chart3DContourStyles()
        Public ReadOnly Property ChartStyles As New Chart3DStyleCollection()
        Public ReadOnly Property Group0 As Chart3DGroup
            Get
                Return mGroups(0)
            End Get
        End Property
        Public ReadOnly Property Group1 As Chart3DGroup
            Get
                Return mGroups(1)
            End Get
        End Property
        Public ReadOnly Property Group As Chart3DGroup
            Get
                Return mGroups(0)
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As Chart3DGroup
            Get
                Return mGroups(index)
            End Get
        End Property
        Public Property ChartType As Chart3DTypeEnum
            Get
                Return Group0.ChartType
            End Get
            Set(value As Chart3DTypeEnum)
                Group0.ChartType = value
            End Set
        End Property
        Public ReadOnly Property Contour As Chart3DContour
            Get
                Return Group0.Contour
            End Get
        End Property
        Public ReadOnly Property Elevation As Chart3DElevation
            Get
                Return Group0.Elevation
            End Get
        End Property
        Public ReadOnly Property Surface As Chart3DSurface
            Get
                Return Group0.Surface
            End Get
        End Property
        Public ReadOnly Property Bar As Chart3DBar
            Get
                Return Group0.Bar
            End Get
        End Property
    End Class

    Public Class Chart3DDataSeries
        Private ReadOnly mGroups As Chart3DGroups
        Friend Sub New(groups As Chart3DGroups)
            mGroups = groups
        End Sub
        Public Function GetDataSet() As Chart3DDataSetGrid
            Return mGroups.Group0.ChartData.SetGrid
        End Function
        Public Sub SetDataSet(data As Chart3DDataSetGrid)
            mGroups.Group0.ChartData.SetGrid = data
        End Sub
    End Class

    Public Class Chart3DArea
        Public Property Visible As Boolean = True
        Public Property BackColor As Color
        Public Property ForeColor As Color
        Public ReadOnly Property View As New Chart3DView()
        Public ReadOnly Property AxisX As New Chart3DAxis()
        Public ReadOnly Property AxisY As New Chart3DAxis()
        Public ReadOnly Property AxisZ As New Chart3DAxis()
        Public ReadOnly Property Style As New Style()
        Public Property DataSeries As Chart3DDataSeries
    End Class

    Public Class Chart3DLabels
        Public ReadOnly Property LabelsStyle As New Style()
    End Class

    ''' <summary>The 3D chart control.</summary>
    Public Class C1Chart3D
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize
        Public ReadOnly Property ChartGroups As New Chart3DGroups()
        Public ReadOnly Property ChartArea As New Chart3DArea()
        Public ReadOnly Property Header As New Title()
        Public ReadOnly Property Footer As New Title() With {.Visible = False}
        Public ReadOnly Property Legend As New Chart3DLegend() With {.Visible = False}
        Public ReadOnly Property ChartLabels As New Chart3DLabels()
        Public ReadOnly Property Interaction As New C1Chart.Interaction()
        Public ReadOnly Property Style As New Style()
        Public ReadOnly Property AreaStyle As Style
            Get
                Return ChartArea.Style
            End Get
        End Property
        Public ReadOnly Property HeaderStyle As Style
            Get
                Return Header.Style
            End Get
        End Property
        Public ReadOnly Property FooterStyle As Style
            Get
                Return Footer.Style
            End Get
        End Property
        Public ReadOnly Property LegendStyle As Style
            Get
                Return Legend.Style
            End Get
        End Property

        Public Sub New()
            ChartArea.DataSeries = New Chart3DDataSeries(ChartGroups)
            For Each MyStyle As Style In {Header.Style, Footer.Style, Legend.Style, ChartArea.Style, Style}
                MyStyle.mChart = Me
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

        ''' <summary>Draws the chart's background colour, the header and the data grid as cells shaded from the bottom to the top color.</summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics
            If Style.BackColor.A > 0 Then g.Clear(Style.BackColor)
            Dim area = Rectangle.Inflate(ClientRectangle, -8, -8)
            If Header.Visible AndAlso Header.Text <> "" Then
                TextRenderer.DrawText(g, Header.Text, Header.Style.Font, New Rectangle(area.Left, area.Top, area.Width, 20), Header.Style.ForeColor, TextFormatFlags.HorizontalCenter)
                area = Rectangle.FromLTRB(area.Left, area.Top + 22, area.Right, area.Bottom)
            End If
            ' The real control renders the data in 3D according to ChartType and ChartArea.View,
            ' with axes, legend and contours. This stub ignores all of these and paints only the
            ' background, the header and a flat grid from Group0.
            Dim data = ChartGroups.Group0.ChartData.SetGrid
            If data Is Nothing OrElse data.RowCount = 0 OrElse data.ColumnCount = 0 OrElse area.Width <= 0 OrElse area.Height <= 0 Then Return
            Dim lo = Double.MaxValue, hi = Double.MinValue
            For i = 0 To data.RowCount - 1
                For j = 0 To data.ColumnCount - 1
                    Dim v = data.GetValue(i, j)
                    If v = data.Hole Then Continue For
                    lo = Math.Min(lo, v) : hi = Math.Max(hi, v)
                Next
            Next
            If hi <= lo Then hi = lo + 1
            ChartGroups.Group0.ChartData.DrawnArea = area
            Dim el = ChartGroups.Group0.Elevation
            Dim cw = area.Width / data.ColumnCount, rh = area.Height / data.RowCount
            For i = 0 To data.RowCount - 1
                For j = 0 To data.ColumnCount - 1
                    Dim v = data.GetValue(i, j)
                    If v = data.Hole Then Continue For
                    Dim t = (v - lo) / (hi - lo)
                    Dim c = Color.FromArgb(CInt(el.ShadedBottomColor.R + t * (CInt(el.ShadedTopColor.R) - el.ShadedBottomColor.R)), CInt(el.ShadedBottomColor.G + t * (CInt(el.ShadedTopColor.G) - el.ShadedBottomColor.G)), CInt(el.ShadedBottomColor.B + t * (CInt(el.ShadedTopColor.B) - el.ShadedBottomColor.B)))
                    Dim r As New RectangleF(CSng(area.Left + j * cw), CSng(area.Bottom - (i + 1) * rh), CSng(cw), CSng(rh))
                    Using b As New SolidBrush(c)
                        g.FillRectangle(b, r)
                    End Using
                    If el.IsMeshed Then g.DrawRectangle(Pens.Gray, r.X, r.Y, r.Width, r.Height)
                Next
            Next
        End Sub
    End Class

End Namespace
