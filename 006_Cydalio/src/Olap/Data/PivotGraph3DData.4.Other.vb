' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common.Graph
Imports Cydalio.OlapServer
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Chart3D

Namespace Olap.Data
    Partial Public Class PivotGraph3DData

' Moved out of PivotGraph3DData.4.vb: SetGraphProperties (private; nothing calls it) applies 3D graph settings of another shape
' (alignments, major grids, axis text modes, view scaling) that exist nowhere in this program.

        ''' <summary>
        ''' Set the properties of this graph.
        ''' </summary>
        ''' <param name="MyPivotGraph3D">The PivotChart to which the properties are applied</param>
        Private Sub SetGraphProperties(ByVal MyPivotGraph3D As PivotGraph3D)
            ' The settings are applied in turn inside one Try: chart-area style, view, the three
            ' axes, header style and text, footer style, chart group, footer text, graph style,
            ' legend and legend style. An exception at any step ends the method through the empty
            ' Catch, which keeps what was already applied and skips everything after it.
            Try
                ' The settings are read from the graph itself. When there are none (Nothing), the
                ' method returns before touching the chart.
                Dim pgs As PivotGraph3DSetting = MyPivotGraph3D.GetGraphSetting()
                Dim pgv As PivotGraph3DView
                Dim pgp As PivotGraph3DAxisProperty
                Dim pgt As PivotGraph3DTitle
                Dim pgl As PivotGraph3DMajorGrid
                Dim pgg As PivotGraph3DChartGroup
                Dim pgld As PivotGraph3DLegend
                Dim pgd As PivotGraph3DStyle
                ' ib and ie count and walk the X axis labels; ialb and iale do the same for the Y
                ' axis labels.
                Dim ib, ie As Integer
                Dim cal3d As Chart3DAxisLabel
                Dim ialb, iale As Integer
                Dim cal3d1 As Chart3DAxisLabel
                Dim sstyle As Style
                Dim v3d As Chart3DView
                Dim caxis As Chart3DAxis
                Dim caxis1 As Chart3DAxis
                Dim caxis2 As Chart3DAxis
                Dim slast As Style
                Dim tltlast As Title
                Dim stlast As Style
                Dim clast3d As Chart3DGroup
                Dim tltfoot As Title
                Dim sgraph As Style
                Dim lgdlast As Chart3DLegend
                Dim slglast As Style

                If pgs Is Nothing Then
                    Return
                End If

                ' Each style block copies one stored style onto the matching chart style, and only
                ' when that stored style exists. Colours, border colour and thickness, font,
                ' background image and wrapping are copied as they are. Enum-typed values are
                ' stored as integers and are cast only when they fall inside the checked range, so
                ' an out-of-range value leaves the chart's current setting in place.
                pgd = pgs.ChartAreaStyle
                If pgd IsNot Nothing Then
                    sstyle = MyPivotGraph3D.ChartArea.Style
                    sstyle.BackColor = pgd.BackColor
                    sstyle.BackColor2 = pgd.BackColor2
                    sstyle.ForeColor = pgd.ForeColor
                    ' For example, a stored border style of 13 fails the 0 to 12 check, so the
                    ' border style is left as it was. The border colour and thickness on the next
                    ' lines are still copied.
                    If pgd.BorderStyle >= 0 AndAlso pgd.BorderStyle <= 12 Then
                        sstyle.Border.BorderStyle = CType(pgd.BorderStyle, BorderStyleEnum)
                    End If
                    sstyle.Border.Color = pgd.BorderColor
                    sstyle.Border.Thickness = pgd.BorderThickness
                    sstyle.Font = pgd.Font
                    If pgd.GradientStyle >= 0 AndAlso pgd.GradientStyle <= 10 Then
                        sstyle.GradientStyle = CType(pgd.GradientStyle, GradientStyleEnum)
                    End If
                    ' Unlike the other checks, this range starts at -1, so a stored hatch style of
                    ' -1 is cast and applied.
                    If pgd.HatchStyle >= -1 AndAlso pgd.HatchStyle <= 52 Then
                        sstyle.HatchStyle = CType(pgd.HatchStyle, HatchStyleEnum)
                    End If
                    If pgd.HorizontalAlignment >= 0 AndAlso pgd.HorizontalAlignment <= 4 Then
                        sstyle.HorizontalAlignment = CType(pgd.HorizontalAlignment, AlignHorzEnum)
                    End If
                    If pgd.ImageAlignment >= 0 AndAlso pgd.ImageAlignment <= 8 Then
                        sstyle.ImageAlignment = CType(pgd.ImageAlignment, AlignImageEnum)
                    End If
                    sstyle.BackgroundImage = pgd.BackgroundImage
                    If pgd.Rotation >= 0 AndAlso pgd.Rotation <= 3 Then
                        sstyle.Rotation = CType(pgd.Rotation, RotationEnum)
                    End If
                    If pgd.VerticalAlignment >= 0 AndAlso pgd.VerticalAlignment <= 2 Then
                        sstyle.VerticalAlignment = CType(pgd.VerticalAlignment, AlignVertEnum)
                    End If
                    sstyle.Autowrap = pgd.Autowrap
                    ' Setting the local variable to Nothing drops only this reference; the chart
                    ' keeps the values assigned through it.
                    sstyle = Nothing
                End If

                ' The view block is skipped when no view is stored. Depth, elevation, rotation,
                ' translation, scaling, perspective and the flags are copied without checks. Only
                ' the axis title rotation (0 to 2) and the view type (0 to 7) are range-checked.
                pgv = pgs.GraphView
                If pgv IsNot Nothing Then
                    v3d = MyPivotGraph3D.ChartArea.View
                    v3d.Depth = pgv.Depth
                    v3d.Elevation = pgv.Elevation
                    v3d.Rotation = pgv.Rotation
                    v3d.Translation.X = pgv.TranslationX
                    v3d.Translation.Y = pgv.TranslationY
                    v3d.Scaling.X = pgv.ScalingX
                    v3d.Scaling.Y = pgv.ScalingY
                    v3d.Perspective = pgv.Perspective
                    v3d.ViewportScale = pgv.ViewportScale
                    v3d.IsInteractive = pgv.IsInteractive
                    v3d.RasterOnly = pgv.RasterOnly
                    v3d.DropShadow = pgv.DropShadow
                    v3d.Wall = pgv.Wall
                    If pgv.AxisTitleRotation >= 0 AndAlso pgv.AxisTitleRotation <= 2 Then
                        v3d.AxisTitleRotation = CType(pgv.AxisTitleRotation, TextRotationEnum)
                    End If
                    If pgv.ViewType >= 0 AndAlso pgv.ViewType <= 7 Then
                        v3d.View3D = CType(pgv.ViewType, View3DEnum)
                    End If
                    v3d.ShowHiddenLines = pgv.ShowHiddenLines
                    v3d.Lighting = pgv.Lighting
                    v3d = Nothing
                End If

                ' An axis is set only when both its axis property and its major grid are stored.
                ' If either one is Nothing, the whole axis, including its value labels, keeps its
                ' current state.
                pgp = pgs.AxisX.AxisProperty
                pgl = pgs.AxisX.MajorGrid
                If pgp IsNot Nothing AndAlso pgl IsNot Nothing Then
                    caxis = MyPivotGraph3D.ChartArea.AxisX
                    ' The annotation format is cast only for stored values 0 to 21, and the
                    ' annotation position only for 0 to 3. The stored format string is copied as
                    ' it is.
                    If pgp.AnnoFormat >= 0 AndAlso pgp.AnnoFormat <= 21 Then
                        caxis.AnnoFormat = CType(pgp.AnnoFormat, FormatEnum)
                    End If
                    caxis.AnnoFormatString = pgp.AnnoFormatString
                    If pgp.AxisTextMode >= 0 AndAlso pgp.AxisTextMode <= 2 Then
                        ' AxisTextMode decides the annotation method. When it is out of range, the
                        ' axis keeps its earlier method, and that method then decides whether the
                        ' value labels are rebuilt below.
                        caxis.AnnoMethod = CType(pgp.AxisTextMode, AnnotationMethodEnum)
                    End If
                    If pgp.AnnoPosition >= 0 AndAlso pgp.AnnoPosition <= 3 Then
                        caxis.AnnoPosition = CType(pgp.AnnoPosition, AnnoPositionEnum)
                    End If
                    ' The auto-scaling flags and the visibility are copied as stored.
                    caxis.AutoMajor = pgp.AutoMajor
                    caxis.AutoMinor = pgp.AutoMinor
                    caxis.AutoMax = pgp.AutoMax
                    caxis.AutoMin = pgp.AutoMin
                    caxis.Visible = pgp.AxisVisible
                    ' The X axis title comes from RowTitle, not from the stored axis settings; the
                    ' Z axis below takes its title from the settings.
                    caxis.Title = RowTitle
                    caxis.AnnoRotated = pgp.AnnoRotated
                    ' The major grid's planes, colour and thickness come from the stored grid. Its
                    ' line pattern is cast only for stored values 0 to 4.
                    caxis.MajorGrid.IsOnXYPlane = pgl.IsOnXYPlane
                    caxis.MajorGrid.IsOnXZPlane = pgl.IsOnXZPlane
                    caxis.MajorGrid.IsOnYZPlane = pgl.IsOnYZPlane
                    caxis.MajorGrid.Style.Color = pgl.GridColor
                    If pgl.GridLinePattern >= 0 AndAlso pgl.GridLinePattern <= 4 Then
                        caxis.MajorGrid.Style.Pattern = CType(pgl.GridLinePattern, LinePatternEnum)
                    End If
                    caxis.MajorGrid.Style.Thickness = pgl.GridThickness
                    ' Value labels are rebuilt only when the axis annotates with value labels.
                    ' They are cleared first, so repeated calls replace the labels instead of
                    ' adding to them.
                    If caxis.AnnoMethod = AnnotationMethodEnum.ValueLabels Then
                        caxis.ValueLabels.Clear()
                        ' ib is the row count of GraphData, whatever its lower bound, so rows 0 to
                        ' 3 give 4. With six RowLabels, only labels 0 to 3 are added; with two,
                        ' only 0 and 1. With none, the axis ends with no value labels, since they
                        ' were already cleared.
                        ib = GraphData.GetUpperBound(0) - GraphData.GetLowerBound(0) + 1
                        If RowLabels IsNot Nothing AndAlso RowLabels.Count > 0 Then
                            For ie = 0 To ib - 1
                                If ie < RowLabels.Count Then
                                    cal3d = caxis.ValueLabels.AddNewLabel()
                                    ' Each label is placed at its zero-based row index as its
                                    ' numeric value.
                                    cal3d.NumericValue = ie
                                    cal3d.Text = RowLabels(ie).Text
                                End If
                            Next
                        End If
                    End If
                    caxis = Nothing
                End If

                ' The Y axis follows the same steps as the X axis, but uses dimension 1 of
                ' GraphData, ColumnTitle as its title and ColumnLabels as its labels.
                pgp = pgs.AxisY.AxisProperty
                pgl = pgs.AxisY.MajorGrid
                If pgp IsNot Nothing AndAlso pgl IsNot Nothing Then
                    caxis1 = MyPivotGraph3D.ChartArea.AxisY
                    If pgp.AnnoFormat >= 0 AndAlso pgp.AnnoFormat <= 21 Then
                        caxis1.AnnoFormat = CType(pgp.AnnoFormat, FormatEnum)
                    End If
                    caxis1.AnnoFormatString = pgp.AnnoFormatString
                    If pgp.AxisTextMode >= 0 AndAlso pgp.AxisTextMode <= 2 Then
                        caxis1.AnnoMethod = CType(pgp.AxisTextMode, AnnotationMethodEnum)
                    End If
                    If pgp.AnnoPosition >= 0 AndAlso pgp.AnnoPosition <= 3 Then
                        caxis1.AnnoPosition = CType(pgp.AnnoPosition, AnnoPositionEnum)
                    End If
                    caxis1.AutoMajor = pgp.AutoMajor
                    caxis1.AutoMinor = pgp.AutoMinor
                    caxis1.AutoMax = pgp.AutoMax
                    caxis1.AutoMin = pgp.AutoMin
                    caxis1.Visible = pgp.AxisVisible
                    ' ColumnTitle, like RowTitle for X, overrides any stored title for Y.
                    caxis1.Title = ColumnTitle
                    caxis1.AnnoRotated = pgp.AnnoRotated
                    caxis1.MajorGrid.IsOnXYPlane = pgl.IsOnXYPlane
                    caxis1.MajorGrid.IsOnXZPlane = pgl.IsOnXZPlane
                    caxis1.MajorGrid.IsOnYZPlane = pgl.IsOnYZPlane
                    caxis1.MajorGrid.Style.Color = pgl.GridColor
                    If pgl.GridLinePattern >= 0 AndAlso pgl.GridLinePattern <= 4 Then
                        caxis1.MajorGrid.Style.Pattern = CType(pgl.GridLinePattern, LinePatternEnum)
                    End If
                    caxis1.MajorGrid.Style.Thickness = pgl.GridThickness
                    If caxis1.AnnoMethod = AnnotationMethodEnum.ValueLabels Then
                        caxis1.ValueLabels.Clear()
                        ' ialb counts the columns of GraphData the same way ib counts its rows, so
                        ' columns 1 to 3 give 3.
                        ialb = GraphData.GetUpperBound(1) - GraphData.GetLowerBound(1) + 1
                        If ColumnLabels IsNot Nothing AndAlso ColumnLabels.Count > 0 Then
                            For iale = 0 To ialb - 1
                                If iale < ColumnLabels.Count Then
                                    cal3d1 = caxis1.ValueLabels.AddNewLabel()
                                    cal3d1.NumericValue = iale
                                    cal3d1.Text = ColumnLabels(iale).Text
                                End If
                            Next
                        End If
                    End If
                    caxis1 = Nothing
                End If

                ' The Z axis takes its title from the stored settings and gets no value labels.
                ' Its maximum and format string are then overridden from MaxValue.
                pgp = pgs.AxisZ.AxisProperty
                pgl = pgs.AxisZ.MajorGrid
                If pgp IsNot Nothing AndAlso pgl IsNot Nothing Then
                    caxis2 = MyPivotGraph3D.ChartArea.AxisZ
                    If pgp.AnnoFormat >= 0 AndAlso pgp.AnnoFormat <= 21 Then
                        caxis2.AnnoFormat = CType(pgp.AnnoFormat, FormatEnum)
                    End If
                    ' Once Max is set, this stored format string is replaced below by the one
                    ' chosen from the maximum.
                    caxis2.AnnoFormatString = pgp.AnnoFormatString
                    If pgp.AxisTextMode >= 0 AndAlso pgp.AxisTextMode <= 2 Then
                        caxis2.AnnoMethod = CType(pgp.AxisTextMode, AnnotationMethodEnum)
                    End If
                    If pgp.AnnoPosition >= 0 AndAlso pgp.AnnoPosition <= 3 Then
                        caxis2.AnnoPosition = CType(pgp.AnnoPosition, AnnoPositionEnum)
                    End If
                    caxis2.AutoMajor = pgp.AutoMajor
                    caxis2.AutoMinor = pgp.AutoMinor
                    caxis2.AutoMax = pgp.AutoMax
                    caxis2.AutoMin = pgp.AutoMin
                    caxis2.Visible = pgp.AxisVisible
                    caxis2.Title = pgp.Title
                    caxis2.AnnoRotated = pgp.AnnoRotated
                    caxis2.MajorGrid.IsOnXYPlane = pgl.IsOnXYPlane
                    caxis2.MajorGrid.IsOnXZPlane = pgl.IsOnXZPlane
                    caxis2.MajorGrid.IsOnYZPlane = pgl.IsOnYZPlane
                    caxis2.MajorGrid.Style.Color = pgl.GridColor
                    If pgl.GridLinePattern >= 0 AndAlso pgl.GridLinePattern <= 4 Then
                        caxis2.MajorGrid.Style.Pattern = CType(pgl.GridLinePattern, LinePatternEnum)
                    End If
                    caxis2.MajorGrid.Style.Thickness = pgl.GridThickness
                    ' Max is set from MaxValue after AutoMax has already been copied from the
                    ' settings.
                    caxis2.Max = MaxValue
                    ' Select Case True picks the first case that is true. A maximum of 250 gives
                    ' "#,#0.00", shown as 250.00. A maximum of 45,000 gives the K format, where
                    ' the comma before the point divides by 1000, so it shows 45.00 K. A maximum
                    ' of 3,000,000 uses two commas and divides by a million, so it shows 3.00 M. A
                    ' maximum of exactly 1000, of 0, or below 0 falls to "n".
                    Select Case True
                        Case caxis2.Max > 0 AndAlso caxis2.Max < 1000
                            caxis2.AnnoFormatString = "#,#0.00"
                        Case caxis2.Max > 1000 AndAlso caxis2.Max < 1000000
                            caxis2.AnnoFormatString = "#,#0,.00 K"
                        Case caxis2.Max >= 1000000
                            caxis2.AnnoFormatString = "#,#0,,.00 M"
                        Case Else
                            caxis2.AnnoFormatString = "n"
                    End Select
                    caxis2 = Nothing
                End If

                ' The header style, footer style, graph style and legend style below repeat the
                ' chart-area style block field for field. Each one sets its own chart style, and
                ' each is skipped when its stored style is Nothing.
                pgd = pgs.HeaderStyle
                If pgd IsNot Nothing Then
                    slast = MyPivotGraph3D.HeaderStyle
                    slast.BackColor = pgd.BackColor
                    slast.BackColor2 = pgd.BackColor2
                    slast.ForeColor = pgd.ForeColor
                    If pgd.BorderStyle >= 0 AndAlso pgd.BorderStyle <= 12 Then
                        slast.Border.BorderStyle = CType(pgd.BorderStyle, BorderStyleEnum)
                    End If
                    slast.Border.Color = pgd.BorderColor
                    slast.Border.Thickness = pgd.BorderThickness
                    slast.Font = pgd.Font
                    If pgd.GradientStyle >= 0 AndAlso pgd.GradientStyle <= 10 Then
                        slast.GradientStyle = CType(pgd.GradientStyle, GradientStyleEnum)
                    End If
                    If pgd.HatchStyle >= -1 AndAlso pgd.HatchStyle <= 52 Then
                        slast.HatchStyle = CType(pgd.HatchStyle, HatchStyleEnum)
                    End If
                    If pgd.HorizontalAlignment >= 0 AndAlso pgd.HorizontalAlignment <= 4 Then
                        slast.HorizontalAlignment = CType(pgd.HorizontalAlignment, AlignHorzEnum)
                    End If
                    If pgd.ImageAlignment >= 0 AndAlso pgd.ImageAlignment <= 8 Then
                        slast.ImageAlignment = CType(pgd.ImageAlignment, AlignImageEnum)
                    End If
                    slast.BackgroundImage = pgd.BackgroundImage
                    If pgd.Rotation >= 0 AndAlso pgd.Rotation <= 3 Then
                        slast.Rotation = CType(pgd.Rotation, RotationEnum)
                    End If
                    If pgd.VerticalAlignment >= 0 AndAlso pgd.VerticalAlignment <= 2 Then
                        slast.VerticalAlignment = CType(pgd.VerticalAlignment, AlignVertEnum)
                    End If
                    slast.Autowrap = pgd.Autowrap
                    slast = Nothing
                End If

                ' The header text and visibility are read without a Nothing check. With no stored
                ' header, the member access throws, and the Catch skips every later setting.
                pgt = pgs.Header
                tltlast = MyPivotGraph3D.Header
                tltlast.Text = pgt.CustomText
                tltlast.Visible = pgt.Visible
                tltlast = Nothing

                ' The footer style is applied before the chart group, so a failure in the group
                ' block below does not undo it.
                pgd = pgs.FooterStyle
                If pgd IsNot Nothing Then
                    stlast = MyPivotGraph3D.FooterStyle
                    stlast.BackColor = pgd.BackColor
                    stlast.BackColor2 = pgd.BackColor2
                    stlast.ForeColor = pgd.ForeColor
                    If pgd.BorderStyle >= 0 AndAlso pgd.BorderStyle <= 12 Then
                        stlast.Border.BorderStyle = CType(pgd.BorderStyle, BorderStyleEnum)
                    End If
                    stlast.Border.Color = pgd.BorderColor
                    stlast.Border.Thickness = pgd.BorderThickness
                    stlast.Font = pgd.Font
                    If pgd.GradientStyle >= 0 AndAlso pgd.GradientStyle <= 10 Then
                        stlast.GradientStyle = CType(pgd.GradientStyle, GradientStyleEnum)
                    End If
                    If pgd.HatchStyle >= -1 AndAlso pgd.HatchStyle <= 52 Then
                        stlast.HatchStyle = CType(pgd.HatchStyle, HatchStyleEnum)
                    End If
                    If pgd.HorizontalAlignment >= 0 AndAlso pgd.HorizontalAlignment <= 4 Then
                        stlast.HorizontalAlignment = CType(pgd.HorizontalAlignment, AlignHorzEnum)
                    End If
                    If pgd.ImageAlignment >= 0 AndAlso pgd.ImageAlignment <= 8 Then
                        stlast.ImageAlignment = CType(pgd.ImageAlignment, AlignImageEnum)
                    End If
                    stlast.BackgroundImage = pgd.BackgroundImage
                    If pgd.Rotation >= 0 AndAlso pgd.Rotation <= 3 Then
                        stlast.Rotation = CType(pgd.Rotation, RotationEnum)
                    End If
                    If pgd.VerticalAlignment >= 0 AndAlso pgd.VerticalAlignment <= 2 Then
                        stlast.VerticalAlignment = CType(pgd.VerticalAlignment, AlignVertEnum)
                    End If
                    stlast.Autowrap = pgd.Autowrap
                    stlast = Nothing
                End If

                ' The chart group settings go to Group0 and, like the header, are read without a
                ' Nothing check. Chart type (0 to 2), row and column formats (0 to 1) and zone
                ' method (0 to 1) are range-checked. Bar widths, contour levels and zones, and the
                ' elevation and surface colours are copied as they are.
                pgg = pgs.ChartGroup
                clast3d = MyPivotGraph3D.ChartGroups.Group0
                If pgg.ChartType >= 0 AndAlso pgg.ChartType <= 2 Then
                    clast3d.ChartType = CType(pgg.ChartType, Chart3DTypeEnum)
                End If
                If pgg.ColumnFormat >= 0 AndAlso pgg.ColumnFormat <= 1 Then
                    clast3d.Bar.ColumnFormat = CType(pgg.ColumnFormat, BarFormatEnum)
                End If
                clast3d.Bar.ColumnWidth = pgg.ColumnWidth
                If pgg.RowFormat >= 0 AndAlso pgg.RowFormat <= 1 Then
                    clast3d.Bar.RowFormat = CType(pgg.RowFormat, BarFormatEnum)
                End If
                clast3d.Bar.RowWidth = pgg.RowWidth
                clast3d.Contour.IsContoured = pgg.IsContoured
                clast3d.Contour.IsZoned = pgg.IsZoned
                clast3d.Contour.NumLevels = pgg.NumLevels
                clast3d.Contour.NumZones = pgg.NumZones
                If pgg.ZoneMethod >= 0 AndAlso pgg.ZoneMethod <= 1 Then
                    clast3d.Contour.ZoneMethod = CType(pgg.ZoneMethod, ZoneMethodEnum)
                End If
                clast3d.Elevation.IsMeshed = pgg.IsMeshed
                clast3d.Elevation.IsShaded = pgg.IsShaded
                clast3d.Elevation.IsTransparent = pgg.IsTransparent
                clast3d.Elevation.MeshTopColor = pgg.MeshTopColor
                clast3d.Elevation.MeshBottomColor = pgg.MeshBottomColor
                clast3d.Elevation.ShadedTopColor = pgg.ShadedTopColor
                clast3d.Elevation.ShadedBottomColor = pgg.ShadedBottomColor
                clast3d.Elevation.TransparentColor = pgg.TransparentColor
                ' CByte rounds the stored transparency and throws for values outside 0 to 255.
                ' That ends the method before the footer, graph style and legend are set.
                clast3d.Elevation.Transparency = CByte(pgg.Transparency)
                clast3d.Surface.IsVisible = pgg.SurfaceVisible
                clast3d.Surface.Color = pgg.SurfaceColor
                clast3d = Nothing

                ' The footer text and visibility are copied like the header's, also without a
                ' Nothing check.
                pgt = pgs.Footer
                tltfoot = MyPivotGraph3D.Footer
                tltfoot.Text = pgt.CustomText
                tltfoot.Visible = pgt.Visible
                tltfoot = Nothing

                ' The graph style is applied to the chart control's own Style, not to its chart
                ' area.
                pgd = pgs.GraphStyle
                If pgd IsNot Nothing Then
                    sgraph = MyPivotGraph3D.Style
                    sgraph.BackColor = pgd.BackColor
                    sgraph.BackColor2 = pgd.BackColor2
                    sgraph.ForeColor = pgd.ForeColor
                    If pgd.BorderStyle >= 0 AndAlso pgd.BorderStyle <= 12 Then
                        sgraph.Border.BorderStyle = CType(pgd.BorderStyle, BorderStyleEnum)
                    End If
                    sgraph.Border.Color = pgd.BorderColor
                    sgraph.Border.Thickness = pgd.BorderThickness
                    sgraph.Font = pgd.Font
                    If pgd.GradientStyle >= 0 AndAlso pgd.GradientStyle <= 10 Then
                        sgraph.GradientStyle = CType(pgd.GradientStyle, GradientStyleEnum)
                    End If
                    If pgd.HatchStyle >= -1 AndAlso pgd.HatchStyle <= 52 Then
                        sgraph.HatchStyle = CType(pgd.HatchStyle, HatchStyleEnum)
                    End If
                    If pgd.HorizontalAlignment >= 0 AndAlso pgd.HorizontalAlignment <= 4 Then
                        sgraph.HorizontalAlignment = CType(pgd.HorizontalAlignment, AlignHorzEnum)
                    End If
                    If pgd.ImageAlignment >= 0 AndAlso pgd.ImageAlignment <= 8 Then
                        sgraph.ImageAlignment = CType(pgd.ImageAlignment, AlignImageEnum)
                    End If
                    sgraph.BackgroundImage = pgd.BackgroundImage
                    If pgd.Rotation >= 0 AndAlso pgd.Rotation <= 3 Then
                        sgraph.Rotation = CType(pgd.Rotation, RotationEnum)
                    End If
                    If pgd.VerticalAlignment >= 0 AndAlso pgd.VerticalAlignment <= 2 Then
                        sgraph.VerticalAlignment = CType(pgd.VerticalAlignment, AlignVertEnum)
                    End If
                    sgraph.Autowrap = pgd.Autowrap
                    sgraph = Nothing
                End If

                'legend
                pgld = pgs.Legend
                ' The legend is read without a Nothing check. Compass (0 to 3), orientation (0 to
                ' 2) and legend type (0 to 1) are range-checked before the cast; visibility and
                ' text are copied directly.
                lgdlast = MyPivotGraph3D.Legend
                If pgld.Compass >= 0 AndAlso pgld.Compass <= 3 Then
                    lgdlast.Compass = CType(pgld.Compass, CompassEnum)
                End If
                If pgld.Orientation >= 0 AndAlso pgld.Orientation <= 2 Then
                    lgdlast.Orientation = CType(pgld.Orientation, LegendOrientationEnum)
                End If
                lgdlast.Visible = pgld.Visible
                If pgld.LegendType >= 0 AndAlso pgld.LegendType <= 1 Then
                    lgdlast.Type = CType(pgld.LegendType, LegendTypeEnum)
                End If
                lgdlast.Text = pgld.Text
                lgdlast = Nothing

                ' The legend style is the last setting applied, so any exception in an earlier
                ' step leaves it unchanged.
                pgd = pgs.LegendStyle
                If pgd IsNot Nothing Then
                    slglast = MyPivotGraph3D.LegendStyle
                    slglast.BackColor = pgd.BackColor
                    slglast.BackColor2 = pgd.BackColor2
                    slglast.ForeColor = pgd.ForeColor
                    If pgd.BorderStyle >= 0 AndAlso pgd.BorderStyle <= 12 Then
                        slglast.Border.BorderStyle = CType(pgd.BorderStyle, BorderStyleEnum)
                    End If
                    slglast.Border.Color = pgd.BorderColor
                    slglast.Border.Thickness = pgd.BorderThickness
                    slglast.Font = pgd.Font
                    If pgd.GradientStyle >= 0 AndAlso pgd.GradientStyle <= 10 Then
                        slglast.GradientStyle = CType(pgd.GradientStyle, GradientStyleEnum)
                    End If
                    If pgd.HatchStyle >= -1 AndAlso pgd.HatchStyle <= 52 Then
                        slglast.HatchStyle = CType(pgd.HatchStyle, HatchStyleEnum)
                    End If
                    If pgd.HorizontalAlignment >= 0 AndAlso pgd.HorizontalAlignment <= 4 Then
                        slglast.HorizontalAlignment = CType(pgd.HorizontalAlignment, AlignHorzEnum)
                    End If
                    If pgd.ImageAlignment >= 0 AndAlso pgd.ImageAlignment <= 8 Then
                        slglast.ImageAlignment = CType(pgd.ImageAlignment, AlignImageEnum)
                    End If
                    slglast.BackgroundImage = pgd.BackgroundImage
                    If pgd.Rotation >= 0 AndAlso pgd.Rotation <= 3 Then
                        slglast.Rotation = CType(pgd.Rotation, RotationEnum)
                    End If
                    If pgd.VerticalAlignment >= 0 AndAlso pgd.VerticalAlignment <= 2 Then
                        slglast.VerticalAlignment = CType(pgd.VerticalAlignment, AlignVertEnum)
                    End If
                    slglast.Autowrap = pgd.Autowrap
                    slglast = Nothing
                End If

            Catch ex As Exception
            End Try

        End Sub

End Class
End Namespace
