' Chart control that draws pivot results in 3D and forwards its data source, command text and
' usage mode from an owning AdomdPivotTable, falling back to Nothing, an empty string or Pivot
' when there is none. ExecuteQuery hands the control to the current graph data object to draw, or
' clears it when that object is absent. UpdatePivotGraphSetting copies the live chart's look into
' PivotGraph3DSetting, section by section. Both BuildString and PreparePivotGraphQuery call it
' before reading those settings, so the XML and the saved query carry what is on screen.
' BuildString wraps caption, unique name, panel ID and settings in one PivotGraph3D element;
' PreparePivotGraphQuery puts the same fields, with a supplied panel ID, into a fresh query
' object.
Imports System.ComponentModel
Imports System.Text
Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.OlapServer
Imports C1.Win
Imports C1.Win.C1Chart3D
Imports Cydalio.Olap.Data

''' <summary>
''' Chart control that takes its data, query text and popup menus from an owning AdomdPivotTable.
''' With any other owner, or none, the members below fall back to empty values.
''' </summary>
Partial Public Class AdomdPivotGraph3D
    Inherits PivotGraph3D

    ''' <summary>
    ''' The owner goes straight to the base constructor and nothing extra is kept here; which owner
    ''' type it is only matters later, when the properties below test it.
    ''' </summary>
    Public Sub New(ByVal MyOwner As Object)
        MyBase.New(MyOwner)
    End Sub

    ''' <summary>
    ''' With no data object the chart is cleared instead of showing the previous result.
    ''' </summary>
    Public Overrides Sub ExecuteQuery()
        ' The data object is handed this control and does the drawing itself, so the axes, values
        ' and chart type shown come from that object rather than from anything in this class.
        If mvarPivotGraph3DData IsNot Nothing Then
            mvarPivotGraph3DData.DisplayGraph(Me)
        Else
            ClearGraph()
        End If

    End Sub

    ''' <summary>
    ''' Overrides the base refresh with an empty body, so a refresh request changes nothing on this
    ''' chart; ExecuteQuery is the path that redraws.
    ''' </summary>
    Public Overrides Sub RefreshQuery()

    End Sub

    ''' <summary>
    ''' Exact type check: an owner whose type derives from AdomdPivotTable does not match and gives
    ''' Nothing, the same result as having no owner.
    ''' </summary>
    Public ReadOnly Property AdomdPivotTable() As AdomdPivotTable
        Get
            Dim bDone As Boolean
            ' bDone is True only when there is no owner at all, which sends control straight to
            ' the Nothing branch below.
            bDone = mvarOwner Is Nothing
            If bDone = False Then
                ' Compares the runtime type with Is, so an owner of exactly AdomdPivotTable passes
                ' and any other type, derived or not, falls through to Nothing.
                If mvarOwner.GetType Is GetType(AdomdPivotTable) Then
                    Return CType(mvarOwner, AdomdPivotTable)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Reads the owner's data source through the AdomdPivotTable property and casts it to
    ''' DataSource; without an exact AdomdPivotTable owner the result is Nothing.
    ''' </summary>
    Public Overrides ReadOnly Property QueryDataSource() As Cydalio.Solutions.DataSource
        Get
            Dim mvarDone As Boolean
            ' The AdomdPivotTable getter runs again here and on the next line, and each run
            ' repeats the owner type check.
            mvarDone = Not Me.AdomdPivotTable Is Nothing
            If mvarDone = True Then
                Return CType(Me.AdomdPivotTable.QueryDataSource, Cydalio.Solutions.DataSource)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' With no pivot table this reports Pivot. The setter ignores its value, because the mode
    ''' always comes from the table.
    ''' </summary>
    Public Overrides Property QueryUsageMode() As Cydalio.Solutions.QueryUsageMode
        Get
            Dim bDone As Boolean
            bDone = Not Me.AdomdPivotTable Is Nothing
            If bDone = True Then
                ' The mode is read fresh on every call, so a change made on the pivot table shows
                ' up here at once, with no copy held by the chart.
                Return Me.AdomdPivotTable.QueryUsageMode
            Else
                Return Cydalio.Solutions.QueryUsageMode.Pivot
            End If
        End Get
        Set(ByVal Value As Cydalio.Solutions.QueryUsageMode)
        End Set
    End Property
    ''' <summary>
    ''' Empty string when there is no pivot table, so callers never get Nothing from here.
    ''' </summary>
    Public Overrides ReadOnly Property CommandText() As String
        Get
            Dim bDone As Boolean
            bDone = Me.AdomdPivotTable IsNot Nothing
            If bDone = True Then
                ' The table's command text goes through CStr before it is returned to the caller.
                Return CStr(Me.AdomdPivotTable.CommandText)
            Else
                Return String.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' Writes the chart as a PivotGraph3D XML element. Caption, UniqueName and PanelID go into
    ''' CDATA sections, in that order, and the settings element follows last.
    ''' </summary>
    Public Overrides Function BuildString() As String
        Dim mvarStringBuilder As StringBuilder
        Dim mvarDone As Boolean

        ' The builder grows as elements are appended in order: root open, Caption, UniqueName,
        ' PanelID, the optional settings, then root close.
        mvarStringBuilder = New StringBuilder(String.Empty)

        mvarStringBuilder.Append("<PivotGraph3D>")

        ' Replace swaps the XXX marker in the fixed template for the value, so a caption of Sales
        ' gives <Caption><![CDATA[Sales]]></Caption>; the inserted text is not scanned again, so a
        ' value that itself contains XXX is kept as it is.
        mvarStringBuilder.Append(Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", Caption))
        mvarStringBuilder.Append(Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", UniqueName))
        mvarStringBuilder.Append(Replace("<PanelID><![CDATA[XXX]]></PanelID>", "XXX", PanelID))

        ' PivotGraph3DSetting is tested once here; a settings object that is present produces the
        ' refreshed XML on the next lines.
        mvarDone = PivotGraph3DSetting IsNot Nothing
        If mvarDone = True Then
            ' The settings are refreshed from the live chart first, so the XML shows what is on
            ' screen rather than the last loaded settings. With no settings object, the settings
            ' element is left out entirely.
            UpdatePivotGraphSetting()
            ' The settings object writes its own XML, which is placed inside the root element
            ' after PanelID.
            mvarStringBuilder.Append(PivotGraph3DSetting.BuildString)
        End If

        ' The closing tag is always appended, so the result is one well-formed root element even
        ' when the settings are left out.
        mvarStringBuilder.Append("</PivotGraph3D>")

        Return mvarStringBuilder.ToString
    End Function

    ''' <summary>
    ''' Copies the chart's current look (area style, view, the three axes, titles, Group0 and
    ''' legend) back into PivotGraph3DSetting. With no settings object, nothing happens.
    ''' </summary>
    Public Overrides Sub UpdatePivotGraphSetting()
        Dim bDone As Boolean
        Dim mvarStyle As PivotGraph3DStyle
        Dim mvarView As PivotGraph3DView
        Dim mvarAxisProperty As PivotGraph3DAxisProperty
        Dim mvarTitle As PivotGraph3DTitle
        Dim mvarMajorGrid As PivotGraph3DMajorGrid
        Dim mvarChartGroup As PivotGraph3DChartGroup
        Dim mvarLegend As PivotGraph3DLegend
        Dim mvarAreaStyle As C1.Win.C1Chart3D.Style
        Dim mvarChartView As C1.Win.C1Chart3D.Chart3DView
        Dim mvarAxisX, mvarAxisY, mvarAxisZ As C1.Win.C1Chart3D.Chart3DAxis
        Dim mvarChartStyle As C1.Win.C1Chart3D.Style
        Dim mvarFooter As C1.Win.C1Chart3D.Title
        Dim mvarFooterStyle As C1.Win.C1Chart3D.Style
        Dim mvarGroup As C1.Win.C1Chart3D.Chart3DGroup
        Dim mvarHeader As C1.Win.C1Chart3D.Title
        Dim mvarHeaderStyle As C1.Win.C1Chart3D.Style
        Dim mvarChartLegend As C1.Win.C1Chart3D.Chart3DLegend
        Dim mvarLegendStyle As C1.Win.C1Chart3D.Style

        ' With no settings object there is nothing to copy into, so the method returns before the
        ' Try block and the chart is not read at all.
        bDone = PivotGraph3DSetting Is Nothing
        If bDone Then Exit Sub

        ' Any exception ends the copy at that point and is dropped. Sections copied before it keep
        ' their new values and later sections keep their old ones.
        Try

            'chart area style
            mvarStyle = PivotGraph3DSetting.AreaStyle
            ' The chart area's style is read here; the chart's own Style further down is a
            ' separate object and fills ChartStyle, not AreaStyle.
            mvarAreaStyle = ChartArea.Style
            ' Setting names differ from the chart's in places: BackColor1 takes BackColor,
            ' Gradient takes GradientStyle, Hatch takes HatchStyle, Horizontal and Vertical take
            ' the alignments, and BorderWidth takes Border.Thickness; the other style blocks below
            ' use the same mapping.
            mvarStyle.Autowrap = mvarAreaStyle.Autowrap
            mvarStyle.BackColor1 = mvarAreaStyle.BackColor
            mvarStyle.BackColor2 = mvarAreaStyle.BackColor2
            mvarStyle.BorderStyle = mvarAreaStyle.Border.BorderStyle
            mvarStyle.BorderColor = mvarAreaStyle.Border.Color
            mvarStyle.BorderWidth = mvarAreaStyle.Border.Thickness
            mvarStyle.ForeColor = mvarAreaStyle.ForeColor
            mvarStyle.Gradient = mvarAreaStyle.GradientStyle
            mvarStyle.Hatch = mvarAreaStyle.HatchStyle
            mvarStyle.Horizontal = mvarAreaStyle.HorizontalAlignment
            mvarStyle.ImageAlignment = mvarAreaStyle.ImageAlignment
            mvarStyle.Opaque = mvarAreaStyle.Opaque
            mvarStyle.Rotation = mvarAreaStyle.Rotation
            mvarStyle.Vertical = mvarAreaStyle.VerticalAlignment
            mvarStyle.VerticalText = mvarAreaStyle.VerticalText
            ' Clearing the local drops only this method's reference; the chart's style object is
            ' not changed.
            mvarAreaStyle = Nothing

            'view
            mvarView = PivotGraph3DSetting.AreaView
            ' Each view field comes from the property of the same name on the chart's view, except
            ' the ceiling and floor flags just below.
            mvarChartView = ChartArea.View
            mvarView.AutoFit = mvarChartView.AutoFit
            mvarView.BackColor = mvarChartView.BackColor
            mvarView.Boxed = mvarChartView.Boxed
            ' CeilingC and FloorC take the IsContoured flags and CeilingZ and FloorZ take the
            ' IsZoned flags of the chart view's ceiling and floor.
            mvarView.CeilingC = mvarChartView.Ceiling.IsContoured
            mvarView.CeilingZ = mvarChartView.Ceiling.IsZoned
            mvarView.FloorC = mvarChartView.Floor.IsContoured
            mvarView.FloorZ = mvarChartView.Floor.IsZoned
            mvarView.ForeColor = mvarChartView.ForeColor
            mvarView.IsInteractive = mvarChartView.IsInteractive
            mvarView.Perspective = mvarChartView.Perspective
            mvarView.RotationX = mvarChartView.RotationX
            mvarView.RotationY = mvarChartView.RotationY
            mvarView.RotationZ = mvarChartView.RotationZ
            mvarView.TextRotation = mvarChartView.TextRotation
            mvarView.View3D = mvarChartView.View3D
            mvarView.XScale = mvarChartView.XScale
            mvarView.YScale = mvarChartView.YScale
            mvarChartView = Nothing

            'axis x
            mvarAxisProperty = PivotGraph3DSetting.AxisX.PivotGraph3DAxisProperty
            ' Each axis fills two objects in the settings, one for axis properties and one for its
            ' major grid; if PivotGraph3DSetting.AxisX is Nothing the first of these reads throws,
            ' and the catch leaves AxisX and every later section unchanged.
            mvarMajorGrid = PivotGraph3DSetting.AxisX.PivotGraph3DMajorGrid
            mvarAxisX = ChartArea.AxisX
            mvarAxisProperty.AnnoFormat = mvarAxisX.AnnoFormat
            mvarAxisProperty.AnnoFormatString = mvarAxisX.AnnoFormatString
            mvarAxisProperty.AnnoMethod = mvarAxisX.AnnoMethod
            mvarAxisProperty.AnnoPosition = mvarAxisX.AnnoPosition
            mvarAxisProperty.AnnoRotated = mvarAxisX.AnnoRotated
            mvarAxisProperty.AutoMajor = mvarAxisX.AutoMajor
            mvarAxisProperty.AutoMinor = mvarAxisX.AutoMinor
            mvarAxisProperty.AutoMax = mvarAxisX.AutoMax
            mvarAxisProperty.AutoMin = mvarAxisX.AutoMin
            mvarAxisProperty.Title = mvarAxisX.Title
            mvarAxisProperty.Visible = mvarAxisX.Visible
            ' The three plane flags say on which planes the major grid lines are drawn; line
            ' color, pattern and thickness come from the grid's Style.
            mvarMajorGrid.IsOnXYPlane = mvarAxisX.MajorGrid.IsOnXYPlane
            mvarMajorGrid.IsOnXZPlane = mvarAxisX.MajorGrid.IsOnXZPlane
            mvarMajorGrid.IsOnYZPlane = mvarAxisX.MajorGrid.IsOnYZPlane
            mvarMajorGrid.LineColor = mvarAxisX.MajorGrid.Style.Color
            mvarMajorGrid.LinePattern = mvarAxisX.MajorGrid.Style.Pattern
            mvarMajorGrid.LineThickness = mvarAxisX.MajorGrid.Style.Thickness
            mvarAxisX = Nothing

            'axis y
            mvarAxisProperty = PivotGraph3DSetting.AxisY.PivotGraph3DAxisProperty
            ' Same mapping as the X axis, read from ChartArea.AxisY; if AxisY fails, the area
            ' style, view and X axis are already updated while Y, Z and everything after keep
            ' their old values.
            mvarMajorGrid = PivotGraph3DSetting.AxisY.PivotGraph3DMajorGrid
            mvarAxisY = ChartArea.AxisY
            mvarAxisProperty.AnnoFormat = mvarAxisY.AnnoFormat
            mvarAxisProperty.AnnoFormatString = mvarAxisY.AnnoFormatString
            mvarAxisProperty.AnnoMethod = mvarAxisY.AnnoMethod
            mvarAxisProperty.AnnoPosition = mvarAxisY.AnnoPosition
            mvarAxisProperty.AnnoRotated = mvarAxisY.AnnoRotated
            mvarAxisProperty.AutoMajor = mvarAxisY.AutoMajor
            mvarAxisProperty.AutoMinor = mvarAxisY.AutoMinor
            mvarAxisProperty.AutoMax = mvarAxisY.AutoMax
            mvarAxisProperty.AutoMin = mvarAxisY.AutoMin
            mvarAxisProperty.Title = mvarAxisY.Title
            mvarAxisProperty.Visible = mvarAxisY.Visible
            mvarMajorGrid.IsOnXYPlane = mvarAxisY.MajorGrid.IsOnXYPlane
            mvarMajorGrid.IsOnXZPlane = mvarAxisY.MajorGrid.IsOnXZPlane
            mvarMajorGrid.IsOnYZPlane = mvarAxisY.MajorGrid.IsOnYZPlane
            mvarMajorGrid.LineColor = mvarAxisY.MajorGrid.Style.Color
            mvarMajorGrid.LinePattern = mvarAxisY.MajorGrid.Style.Pattern
            mvarMajorGrid.LineThickness = mvarAxisY.MajorGrid.Style.Thickness
            mvarAxisY = Nothing

            'axis z
            mvarAxisProperty = PivotGraph3DSetting.AxisZ.PivotGraph3DAxisProperty
            mvarMajorGrid = PivotGraph3DSetting.AxisZ.PivotGraph3DMajorGrid
            ' The Z axis follows the same mapping from ChartArea.AxisZ, completing the three axes
            ' before the chart style block.
            mvarAxisZ = ChartArea.AxisZ
            mvarAxisProperty.AnnoFormat = mvarAxisZ.AnnoFormat
            mvarAxisProperty.AnnoFormatString = mvarAxisZ.AnnoFormatString
            mvarAxisProperty.AnnoMethod = mvarAxisZ.AnnoMethod
            mvarAxisProperty.AnnoPosition = mvarAxisZ.AnnoPosition
            mvarAxisProperty.AnnoRotated = mvarAxisZ.AnnoRotated
            mvarAxisProperty.AutoMajor = mvarAxisZ.AutoMajor
            mvarAxisProperty.AutoMinor = mvarAxisZ.AutoMinor
            mvarAxisProperty.AutoMax = mvarAxisZ.AutoMax
            mvarAxisProperty.AutoMin = mvarAxisZ.AutoMin
            mvarAxisProperty.Title = mvarAxisZ.Title
            mvarAxisProperty.Visible = mvarAxisZ.Visible
            mvarMajorGrid.IsOnXYPlane = mvarAxisZ.MajorGrid.IsOnXYPlane
            mvarMajorGrid.IsOnXZPlane = mvarAxisZ.MajorGrid.IsOnXZPlane
            mvarMajorGrid.IsOnYZPlane = mvarAxisZ.MajorGrid.IsOnYZPlane
            mvarMajorGrid.LineColor = mvarAxisZ.MajorGrid.Style.Color
            mvarMajorGrid.LinePattern = mvarAxisZ.MajorGrid.Style.Pattern
            mvarMajorGrid.LineThickness = mvarAxisZ.MajorGrid.Style.Thickness
            mvarAxisZ = Nothing

            'chart style
            mvarStyle = PivotGraph3DSetting.ChartStyle
            ' Style here is the chart control's own style, as opposed to ChartArea.Style, which
            ' was copied into AreaStyle above.
            mvarChartStyle = Style
            mvarStyle.Autowrap = mvarChartStyle.Autowrap
            mvarStyle.BackColor1 = mvarChartStyle.BackColor
            mvarStyle.BackColor2 = mvarChartStyle.BackColor2
            mvarStyle.BorderStyle = mvarChartStyle.Border.BorderStyle
            mvarStyle.BorderColor = mvarChartStyle.Border.Color
            mvarStyle.BorderWidth = mvarChartStyle.Border.Thickness
            mvarStyle.ForeColor = mvarChartStyle.ForeColor
            mvarStyle.Gradient = mvarChartStyle.GradientStyle
            mvarStyle.Hatch = mvarChartStyle.HatchStyle
            mvarStyle.Horizontal = mvarChartStyle.HorizontalAlignment
            mvarStyle.ImageAlignment = mvarChartStyle.ImageAlignment
            mvarStyle.Opaque = mvarChartStyle.Opaque
            mvarStyle.Rotation = mvarChartStyle.Rotation
            mvarStyle.Vertical = mvarChartStyle.VerticalAlignment
            mvarStyle.VerticalText = mvarChartStyle.VerticalText
            mvarChartStyle = Nothing

            'footer
            mvarTitle = PivotGraph3DSetting.Footer
            ' Only the footer's Text and Visible are kept in the title settings; its look is
            ' copied separately into FooterStyle just below.
            mvarFooter = Footer
            mvarTitle.Text = mvarFooter.Text
            mvarTitle.Visible = mvarFooter.Visible
            mvarFooter = Nothing

            'footer style
            mvarStyle = PivotGraph3DSetting.FooterStyle
            ' Footer style uses the same field mapping as the area style block above.
            mvarFooterStyle = Footer.Style
            mvarStyle.Autowrap = mvarFooterStyle.Autowrap
            mvarStyle.BackColor1 = mvarFooterStyle.BackColor
            mvarStyle.BackColor2 = mvarFooterStyle.BackColor2
            mvarStyle.BorderStyle = mvarFooterStyle.Border.BorderStyle
            mvarStyle.BorderColor = mvarFooterStyle.Border.Color
            mvarStyle.BorderWidth = mvarFooterStyle.Border.Thickness
            mvarStyle.ForeColor = mvarFooterStyle.ForeColor
            mvarStyle.Gradient = mvarFooterStyle.GradientStyle
            mvarStyle.Hatch = mvarFooterStyle.HatchStyle
            mvarStyle.Horizontal = mvarFooterStyle.HorizontalAlignment
            mvarStyle.ImageAlignment = mvarFooterStyle.ImageAlignment
            mvarStyle.Opaque = mvarFooterStyle.Opaque
            mvarStyle.Rotation = mvarFooterStyle.Rotation
            mvarStyle.Vertical = mvarFooterStyle.VerticalAlignment
            mvarStyle.VerticalText = mvarFooterStyle.VerticalText
            mvarFooterStyle = Nothing

            'chart group
            mvarChartGroup = PivotGraph3DSetting.Group0
            ' Only ChartGroups.Group0 is stored, so settings of any other chart group are not
            ' saved.
            mvarGroup = ChartGroups.Group0
            ' The group settings are one flat object filled from four chart sub-objects in turn:
            ' Bar for row and column format and width, Contour for levels and zoning, Elevation
            ' for mesh, shading, drop lines and transparency, and Surface for the mesh showing
            ' flags.
            mvarChartGroup.ChartType = mvarGroup.ChartType
            mvarChartGroup.ColumnFormat = mvarGroup.Bar.ColumnFormat
            mvarChartGroup.ColumnWidth = mvarGroup.Bar.ColumnWidth
            mvarChartGroup.RowFormat = mvarGroup.Bar.RowFormat
            mvarChartGroup.RowWidth = mvarGroup.Bar.RowWidth
            mvarChartGroup.AutoDistribution = mvarGroup.Contour.AutoDistribution
            mvarChartGroup.IsContoured = mvarGroup.Contour.IsContoured
            mvarChartGroup.IsZoned = mvarGroup.Contour.IsZoned
            mvarChartGroup.NumLevels = mvarGroup.Contour.NumLevels
            mvarChartGroup.ZoneMethod = mvarGroup.Contour.ZoneMethod
            mvarChartGroup.DepthCue = mvarGroup.Elevation.DepthCue
            mvarChartGroup.DropLines = mvarGroup.Elevation.DropLines
            mvarChartGroup.IsMeshed = mvarGroup.Elevation.IsMeshed
            mvarChartGroup.IsShaded = mvarGroup.Elevation.IsShaded
            mvarChartGroup.MeshBottomColor = mvarGroup.Elevation.MeshBottomColor
            mvarChartGroup.MeshTopColor = mvarGroup.Elevation.MeshTopColor
            mvarChartGroup.ShadedBottomColor = mvarGroup.Elevation.ShadedBottomColor
            mvarChartGroup.ShadedTopColor = mvarGroup.Elevation.ShadedTopColor
            mvarChartGroup.Transparency = mvarGroup.Elevation.Transparency
            mvarChartGroup.IsColumnMeshShowing = mvarGroup.Surface.IsColumnMeshShowing
            mvarChartGroup.IsRowMeshShowing = mvarGroup.Surface.IsRowMeshShowing
            mvarGroup = Nothing

            'header
            mvarTitle = PivotGraph3DSetting.Header
            ' The header is handled like the footer: Text and Visible go to the title settings and
            ' its style is copied next.
            mvarHeader = Header
            mvarTitle.Text = mvarHeader.Text
            mvarTitle.Visible = mvarHeader.Visible
            mvarHeader = Nothing

            'header style
            mvarStyle = PivotGraph3DSetting.HeaderStyle
            ' Header style uses the same field mapping as the other style blocks.
            mvarHeaderStyle = Header.Style
            mvarStyle.Autowrap = mvarHeaderStyle.Autowrap
            mvarStyle.BackColor1 = mvarHeaderStyle.BackColor
            mvarStyle.BackColor2 = mvarHeaderStyle.BackColor2
            mvarStyle.BorderStyle = mvarHeaderStyle.Border.BorderStyle
            mvarStyle.BorderColor = mvarHeaderStyle.Border.Color
            mvarStyle.BorderWidth = mvarHeaderStyle.Border.Thickness
            mvarStyle.ForeColor = mvarHeaderStyle.ForeColor
            mvarStyle.Gradient = mvarHeaderStyle.GradientStyle
            mvarStyle.Hatch = mvarHeaderStyle.HatchStyle
            mvarStyle.Horizontal = mvarHeaderStyle.HorizontalAlignment
            mvarStyle.ImageAlignment = mvarHeaderStyle.ImageAlignment
            mvarStyle.Opaque = mvarHeaderStyle.Opaque
            mvarStyle.Rotation = mvarHeaderStyle.Rotation
            mvarStyle.Vertical = mvarHeaderStyle.VerticalAlignment
            mvarStyle.VerticalText = mvarHeaderStyle.VerticalText
            mvarHeaderStyle = Nothing

            'legend
            mvarLegend = PivotGraph3DSetting.Legend
            ' Compass, Orientation, Text, Type and Visible are the only legend fields kept; its
            ' colors and borders go into LegendStyle below.
            mvarChartLegend = Legend
            mvarLegend.Compass = mvarChartLegend.Compass
            mvarLegend.Orientation = mvarChartLegend.Orientation
            mvarLegend.Text = mvarChartLegend.Text
            mvarLegend.Type = mvarChartLegend.Type
            mvarLegend.Visible = mvarChartLegend.Visible
            mvarChartLegend = Nothing

            'legend style
            mvarStyle = PivotGraph3DSetting.LegendStyle
            ' Legend style is the last section, so it is the first part left stale when any
            ' earlier section throws.
            mvarLegendStyle = Legend.Style
            mvarStyle.Autowrap = mvarLegendStyle.Autowrap
            mvarStyle.BackColor1 = mvarLegendStyle.BackColor
            mvarStyle.BackColor2 = mvarLegendStyle.BackColor2
            mvarStyle.BorderStyle = mvarLegendStyle.Border.BorderStyle
            mvarStyle.BorderColor = mvarLegendStyle.Border.Color
            mvarStyle.BorderWidth = mvarLegendStyle.Border.Thickness
            mvarStyle.ForeColor = mvarLegendStyle.ForeColor
            mvarStyle.Gradient = mvarLegendStyle.GradientStyle
            mvarStyle.Hatch = mvarLegendStyle.HatchStyle
            mvarStyle.Horizontal = mvarLegendStyle.HorizontalAlignment
            mvarStyle.ImageAlignment = mvarLegendStyle.ImageAlignment
            mvarStyle.Opaque = mvarLegendStyle.Opaque
            mvarStyle.Rotation = mvarLegendStyle.Rotation
            mvarStyle.Vertical = mvarLegendStyle.VerticalAlignment
            mvarStyle.VerticalText = mvarLegendStyle.VerticalText
            mvarLegendStyle = Nothing

        Catch ex As Exception
            ' The caught exception is only assigned to a local here; it is neither rethrown nor
            ' reported, so callers cannot tell that the copy stopped early.
            Dim mvarException As Exception
            mvarException = ex

        End Try
    End Sub

    ''' <summary>
    ''' Builds the query object saved for a panel. MyPanelID is used in place of this control's own
    ''' PanelID.
    ''' </summary>
    Public Overrides Sub PreparePivotGraphQuery(ByVal MyPanelID As String)
        ' A new query object is created on each call and replaces any query built by an earlier
        ' call.
        mvarPivotGraph3DQuery = New Cydalio.Solutions.PivotGraph3DQuery
        mvarPivotGraph3DQuery.Caption = Caption
        mvarPivotGraph3DQuery.UniqueName = UniqueName
        ' The supplied panel ID is stored here, so the query can name a different panel than
        ' BuildString writes for the same control.
        mvarPivotGraph3DQuery.PanelID = MyPanelID

        ' Pulls the chart's live state into the settings before the clone. This relies on
        ' PivotGraph3DSetting being set, because the Clone call on the next line has no Nothing
        ' check.
        UpdatePivotGraphSetting()
        ' The query holds the object returned by Clone rather than the PivotGraph3DSetting
        ' instance itself, so it takes the settings as they stand right after
        ' UpdatePivotGraphSetting.
        mvarPivotGraph3DQuery.PivotGraph3DSetting = CType(PivotGraph3DSetting.Clone, Cydalio.Common.Graph.PivotGraph3DSetting)
    End Sub


End Class
