' Keeps a chart control in sync with its owning pivot table and with a saved graph setting object.
' The data source and command text are passed through from the owner, and the owner only counts
' when it is exactly an AdomdPivotTable. UpdatePivotGraphSetting reads the chart's current
' appearance (3D view, axes, plot area, bar and pie options, header, footer, labels, legend and
' visual effects) and writes it into PivotGraphSetting. Each enum-like value is stored as an
' Integer and reset to a default when it falls outside a fixed range. UpdateStyle does the shared
' copy for each style block. A setting object must be assigned before UpdatePivotGraphSetting is
' called, or that method does nothing.
Option Explicit On
Option Strict On

Imports System.Text

Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip
Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Graph
Imports Cydalio.Common.Graph.Constants
Imports Cydalio.Common.Windows.Forms

Imports Cydalio.Olap.Data

Imports Cydalio.Olap.Model
Imports Cydalio.Olap.Query

Imports Cydalio.Solutions


Partial Public Class AdomdPivotGraph
    Inherits Cydalio.Win.OLAP.PivotGraph





    ''' <summary>
    ''' Holds a reference to the setting object without validation; UpdatePivotGraphSetting later
    ''' writes the chart's state into the members of whatever object is assigned here.
    ''' </summary>
    Public Overrides Property PivotGraphSetting() As Cydalio.Common.Graph.PivotGraphSetting
        Get
            Return mvarPivotGraphSetting
        End Get
        Set(ByVal value As Cydalio.Common.Graph.PivotGraphSetting)
            mvarPivotGraphSetting = value
        End Set
    End Property

    Public Overrides Property Graph2dType() As Graph2dType
        Get
            Return mvarGraph2dType
        End Get
        Set(ByVal value As Graph2dType)
            ' Reconfigures only on a real change, so assigning the current type again does not
            ' rebuild the chart group or reapply styles. The group type is updated first and the
            ' styles applied afterwards, so styles are set for the new type.
            If mvarGraph2dType <> value Then
                mvarGraph2dType = value
                Me.UpdateChartGroup(Me.ChartGroups.Group0, value)
                Me.SetStylesForGraph()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses an exact type comparison instead of TypeOf, so an owner whose type derives from
    ''' AdomdPivotTable yields Nothing here, just like a missing owner.
    ''' </summary>
    Public ReadOnly Property AdomdPivotTable() As AdomdPivotTable
        Get
            If mvarOwner Is Nothing Then
                Return Nothing
            ElseIf mvarOwner.GetType Is GetType(AdomdPivotTable) Then
                Return CType(mvarOwner, AdomdPivotTable)
            Else
                Return Nothing
            End If 'TypeOf (mvarOwner)
        End Get
    End Property


    ''' <summary>
    ''' Forwards to the owning pivot table's data source cast to Cydalio.Solutions.DataSource;
    ''' without an AdomdPivotTable owner the result is Nothing.
    ''' </summary>
    Public Overrides ReadOnly Property QueryDataSource() As Cydalio.Solutions.DataSource
        Get
            If Me.AdomdPivotTable IsNot Nothing Then
                Return CType(Me.AdomdPivotTable.QueryDataSource, DataSource)
            Else
                Return Nothing
            End If

        End Get
    End Property


    ''' <summary>
    ''' Returns String.Empty rather than Nothing when there is no AdomdPivotTable owner, so callers
    ''' can work with the text without a null check.
    ''' </summary>
    Public Overrides ReadOnly Property CommandText() As String
        Get
            If Me.AdomdPivotTable IsNot Nothing Then
                Return CType(Me.AdomdPivotTable.CommandText, String)
            Else
                Return String.Empty
            End If
        End Get
    End Property
    ''' <summary>
    ''' Clears the chart before it checks the data, so a call with missing or empty data still
    ''' removes the previous graph.
    ''' </summary>
    Private Sub DisplayGraph(ByVal MyPivotGraphData As PivotGraphData)

        Me.ClearGraph()

        ' OrElse short-circuits in order: a null PivotGraphData, a null Data array, or an array of
        ' length 0 each stop the method before any later check is evaluated.
        If MyPivotGraphData Is Nothing OrElse MyPivotGraphData.Data Is Nothing OrElse MyPivotGraphData.Data.Length <= 0 Then
            Return
        End If

    End Sub 'DisplayGraph

#Region "Events"


    'Caption: Using AxisX & AxisY in selecting the right element of chart (otherwise it can not set tooltip for bar chart)



#End Region 'Events

#Region "Functions"

    ''' <summary>
    ''' Copies from the chart into the setting, the reverse of applying a setting. Each section is
    ''' written only when its part of the setting object exists, so a partly built setting receives
    ''' only the parts it has.
    ''' </summary>
    Public Overrides Sub UpdatePivotGraphSetting()
        Dim mvarC1ChartDataSeries As C1.Win.C1Chart.ChartDataSeries

        ' Without a setting object there is nowhere to write, so the method leaves before the Try.
        If Me.PivotGraphSetting Is Nothing Then Return

        ' An exception anywhere below is caught and dropped, so sections already copied stay
        ' written and the sections after the failing line are left with their previous values.
        Try

            ' The chart type is saved as the numeric value of the Graph2dType enum, not as its
            ' name.
            Me.PivotGraphSetting.PivotGraphChart.PivotGraphChartGroup0.Type = CType(Me.Graph2dType, Integer)

            ' The 3D flag is read from the first chart group. Depth, elevation and rotation are
            ' converted to the Integer fields of the setting.
            Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaView3D.Enabled = Me.ChartGroups(0).Use3D
            Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaView3D.Depth = CType(Me.ChartArea.PlotArea.View3D.Depth, Integer)
            Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaView3D.Elevation = CType(Me.ChartArea.PlotArea.View3D.Elevation, Integer)
            Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaView3D.Rotation = CType(Me.ChartArea.PlotArea.View3D.Rotation, Integer)

            If Me.PivotGraphSetting.PivotGraphChart IsNot Nothing Then
                If Me.PivotGraphSetting.PivotGraphChart.PivotGraphStyle IsNot Nothing Then
                    UpdateStyle(Me.Style, Me.PivotGraphSetting.PivotGraphChart.PivotGraphStyle)
                End If 'Me.Setting.PivotGraphChart.PivotGraphStyle IsNot Nothing

            End If 'Me.Setting.PivotGraphChart IsNot Nothing

            If Me.PivotGraphSetting.PivotGraphChartArea IsNot Nothing Then
                If Me.PivotGraphSetting.PivotGraphChartArea.PivotGraphStyle IsNot Nothing Then
                    UpdateStyle(Me.ChartArea.Style, Me.PivotGraphSetting.PivotGraphChartArea.PivotGraphStyle)
                End If 'Me.Setting.PivotGraphChartArea.PivotGraphStyle

                If Me.PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisX IsNot Nothing Then

                    With Me.PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisX
                        ' Defaults to 0 and then keeps the chart's rotation only inside -45..45;
                        ' for example a rotation of 90 is saved as 0.
                        .AnnotationRotation = 0
                        If Me.ChartArea.AxisX.AnnotationRotation >= -45 AndAlso Me.ChartArea.AxisX.AnnotationRotation <= 45 Then
                            .AnnotationRotation = CType(Me.ChartArea.AxisX.AnnotationRotation, Integer)
                        End If 'Me.ChartArea.AxisX.AnnotationRotation
                        ' Only compass values 0 and 1 are copied for the X axis; any other value
                        ' leaves the default 1.
                        .Compass = 1
                        Select Case CType(Me.ChartArea.AxisX.Compass, Integer)
                            Case 0
                                .Compass = 0
                            Case 1
                                .Compass = 1
                        End Select 'Me.ChartArea.AxisX.Compass
                        ' Grid visibility, direction, visibility and scroll bar state are copied
                        ' as booleans without range checks.
                        .GridMajor = CType(Me.ChartArea.AxisX.GridMajor.Visible, Boolean)
                        .GridMinor = CType(Me.ChartArea.AxisX.GridMinor.Visible, Boolean)
                        .Reversed = Me.ChartArea.AxisX.Reversed
                        .Visible = Me.ChartArea.AxisX.Visible
                        .Scrollbar = Me.ChartArea.AxisX.ScrollBar.Visible
                    End With 'Me.PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisX
                End If 'Me.PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisX IsNot Nothing

                If Me.PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisY IsNot Nothing Then

                    With Me.PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisY
                        .AnnotationRotation = 0
                        ' The Y axis accepts a wider range than the X axis: -140..140. A rotation
                        ' of -90 is kept, while 180 is saved as 0.
                        If Me.ChartArea.AxisY.AnnotationRotation >= -140 AndAlso Me.ChartArea.AxisY.AnnotationRotation <= 140 Then
                            .AnnotationRotation = CType(Me.ChartArea.AxisY.AnnotationRotation, Integer)
                        End If
                        ' Only compass values 2 and 3 are copied for the Y axis; any other value
                        ' leaves the default 2.
                        .Compass = 2
                        Select Case CType(Me.ChartArea.AxisY.Compass, Integer)
                            Case 2
                                .Compass = 2
                            Case 3
                                .Compass = 3
                        End Select
                        .GridMajor = CType(Me.ChartArea.AxisY.GridMajor.Visible, Boolean)
                        .GridMinor = CType(Me.ChartArea.AxisY.GridMinor.Visible, Boolean)
                        .Reversed = Me.ChartArea.AxisY.Reversed
                        .Visible = Me.ChartArea.AxisY.Visible
                        .Scrollbar = Me.ChartArea.AxisY.ScrollBar.Visible
                    End With 'Me.PivotGraphSetting.PivotGraphChartArea.PivotGraphChartAreaAxisY
                End If
            End If 'Me.Setting.PivotGraphChartArea IsNot Nothing

            If Me.PivotGraphSetting.PivotGraphPlotArea IsNot Nothing Then
                If Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphStyle IsNot Nothing Then
                    With Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphStyle
                        ' The plot area's colors are copied directly here, unlike the other style
                        ' blocks, which use UpdateStyle.
                        .BackColor1 = Me.ChartArea.PlotArea.BackColor
                        .BackColor2 = Me.ChartArea.PlotArea.BackColor2
                        .ForeColor = Me.ChartArea.PlotArea.ForeColor
                        ' Gradient values 0..10 are copied and anything else becomes 0. Hatch
                        ' values -1..52 are copied and anything else becomes -1; these are the
                        ' same limits UpdateStyle uses.
                        .Gradient = 0
                        If CType(Me.ChartArea.PlotArea.GradientStyle, Integer) >= 0 AndAlso CType(Me.ChartArea.PlotArea.GradientStyle, Integer) <= 10 Then
                            .Gradient = CType(Me.ChartArea.PlotArea.GradientStyle, Integer)
                        End If 'CType(PlotArea.GradientStyle, Integer) 
                        .Hatch = -1
                        If CType(Me.ChartArea.PlotArea.HatchStyle, Integer) >= -1 AndAlso CType(Me.ChartArea.PlotArea.HatchStyle, Integer) <= 52 Then
                            .Hatch = CType(Me.ChartArea.PlotArea.HatchStyle, Integer)
                        End If 'CType(PlotArea.HatchStyle, Integer)
                    End With 'Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphStyle
                End If 'Me.Setting.PivotGraphPlotArea.PivotGraphStyle IsNot Nothing

                If Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaBar IsNot Nothing Then
                    With Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaBar
                        ' Bar appearance values 0..3 are copied; anything else is stored as 0.
                        .Appearance = 0
                        If CType(Me.ChartGroups.Group0.Bar.Appearance, Integer) >= 0 AndAlso CType(Me.ChartGroups.Group0.Bar.Appearance, Integer) <= 3 Then
                            .Appearance = CType(Me.ChartGroups.Group0.Bar.Appearance, Integer)
                        End If 'CType(Me.ChartGroups.Group0.Bar.Appearance, Integer)
                        ' Defaults are set before the range checks: overlap 0 and width 50. A
                        ' cluster width of 120 therefore becomes 50, while a width of 80 is kept.
                        .ClusterOverlap = 0
                        .ClusterWidth = 50
                        If CType(Me.ChartGroups.Group0.Bar.ClusterOverlap, Integer) >= 0 AndAlso CType(Me.ChartGroups.Group0.Bar.ClusterOverlap, Integer) <= 100 Then
                            .ClusterOverlap = CType(Me.ChartGroups.Group0.Bar.ClusterOverlap, Integer)
                        End If 'CType(Me.ChartGroups.Group0.Bar.ClusterOverlap, Integer)
                        If CType(Me.ChartGroups.Group0.Bar.ClusterWidth, Integer) >= 0 AndAlso CType(Me.ChartGroups.Group0.Bar.ClusterWidth, Integer) <= 100 Then
                            .ClusterWidth = CType(Me.ChartGroups.Group0.Bar.ClusterWidth, Integer)
                        End If 'CType(Me.ChartGroups.Group0.Bar.ClusterWidth, Integer)

                        ' Bar and pie options are read from the first chart group only, even
                        ' though the group type may not be bar or pie at the time.
                        .Multirow = CType(Me.ChartGroups.Group0.Bar.MultiRow, Boolean)
                    End With 'Me.Setting.PivotGraphPlotArea.PivotGraphPlotAreaBar 
                End If 'Me.Setting.PivotGraphPlotArea.PivotGraphPlotAreaBar IsNot Nothing

                If Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaPie IsNot Nothing Then
                    With Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaPie
                        ' All three pie values default to 0. Inner radius and offset are kept
                        ' inside 0..100 and start inside 0..66, so a start of 90 is saved as 0.
                        .InnerRadius = 0
                        .Offset = 0
                        .Start = 0
                        If CType(Me.ChartGroups.Group0.Pie.InnerRadius, Integer) >= 0 AndAlso CType(Me.ChartGroups.Group0.Pie.InnerRadius, Integer) <= 100 Then
                            .InnerRadius = CType(Me.ChartGroups.Group0.Pie.InnerRadius, Integer)
                        End If 'CType(Me.ChartGroups.Group0.Pie.InnerRadius, Integer)
                        If CType(Me.ChartGroups.Group0.Pie.OtherOffset, Integer) >= 0 AndAlso CType(Me.ChartGroups.Group0.Pie.OtherOffset, Integer) <= 100 Then
                            .Offset = CType(Me.ChartGroups.Group0.Pie.OtherOffset, Integer)
                        End If 'CType(Me.ChartGroups.Group0.Pie.OtherOffset, Integer)
                        If CType(Me.ChartGroups.Group0.Pie.Start, Integer) >= 0 AndAlso CType(Me.ChartGroups.Group0.Pie.Start, Integer) <= 66 Then
                            .Start = CType(Me.ChartGroups.Group0.Pie.Start, Integer)
                        End If 'CType(Me.ChartGroups.Group0.Pie.Start, Integer)
                    End With 'Me.Setting.PivotGraphPlotArea.PivotGraphPlotAreaPie
                End If 'Me.Setting.PivotGraphPlotArea.PivotGraphPlotAreaPie IsNot Nothing

                If Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaFillStyle IsNot Nothing Then
                    If Me.ChartGroups.Group0.ChartData IsNot Nothing AndAlso Me.ChartGroups.Group0.ChartData.SeriesList IsNot Nothing Then
                        ' Only the first series is read: Exit For stops after one pass, so its
                        ' fill alpha stands for all series. With no series the alpha keeps its
                        ' previous value.
                        For Each mvarC1ChartDataSeries In Me.ChartGroups.Group0.ChartData.SeriesList
                            Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaFillStyle.Alpha = mvarC1ChartDataSeries.FillStyle.Alpha
                            Exit For
                        Next 'mvarC1ChartDataSeries
                    End If 'Me.ChartGroups.Group0.ChartData.SeriesList

                    ' Boxed is copied even when there is no chart data.
                    Me.PivotGraphSetting.PivotGraphPlotArea.PivotGraphPlotAreaFillStyle.Boxed = Me.ChartArea.PlotArea.Boxed
                End If 'Me.Setting.PivotGraphPlotArea.PivotGraphPlotAreaFillStyle IsNot Nothing
            End If 'Me.Setting.PivotGraphPlotArea IsNot Nothing

            If Me.PivotGraphSetting.PivotGraphHeader IsNot Nothing Then
                If Me.PivotGraphSetting.PivotGraphHeader.PivotGraphStyle IsNot Nothing Then
                    UpdateStyle(Me.Header.Style, Me.PivotGraphSetting.PivotGraphHeader.PivotGraphStyle)
                End If 'Me.Setting.PivotGraphHeader.PivotGraphStyle IsNot Nothing

                If Me.PivotGraphSetting.PivotGraphHeader.PivotGraphTitle IsNot Nothing Then

                    With Me.PivotGraphSetting.PivotGraphHeader.PivotGraphTitle
                        ' The title is marked enabled exactly when the chart header is visible,
                        ' and its text is copied as it stands.
                        .Enabled = Me.Header.Visible
                        ' Compass values 0..3 are copied one for one; anything else is saved as 2.
                        .Compass = 2
                        Select Case CType(Me.Header.Compass, Integer)
                            Case 0
                                .Compass = 0
                            Case 1
                                .Compass = 1
                            Case 2
                                .Compass = 2
                            Case 3
                                .Compass = 3
                        End Select 'Me.Header.Compass
                        .Title = Me.Header.Text
                    End With 'Me.PivotGraphSetting.PivotGraphHeader.PivotGraphTitle
                End If 'PivotGraphTitle 
            End If 'Me.Setting.PivotGraphHeader IsNot Nothing 

            If Me.PivotGraphSetting.PivotGraphFooter IsNot Nothing Then
                If Me.PivotGraphSetting.PivotGraphFooter.PivotGraphStyle IsNot Nothing Then
                    UpdateStyle(Me.Footer.Style, Me.PivotGraphSetting.PivotGraphFooter.PivotGraphStyle)
                End If 'Me.Setting.PivotGraphFooter.PivotGraphStyle IsNot Nothing

                If Me.PivotGraphSetting.PivotGraphFooter.PivotGraphTitle IsNot Nothing Then

                    With Me.PivotGraphSetting.PivotGraphFooter.PivotGraphTitle
                        ' The footer follows the same rules as the header: enabled mirrors
                        ' visibility, and compass 0..3 is kept with 2 as the fallback.
                        .Enabled = Me.Footer.Visible
                        .Compass = 2
                        Select Case CType(Me.Footer.Compass, Integer)
                            Case 0
                                .Compass = 0
                            Case 1
                                .Compass = 1
                            Case 2
                                .Compass = 2
                            Case 3
                                .Compass = 3
                        End Select 'Me.Footer.Compass
                        .Title = Me.Footer.Text
                    End With 'Me.PivotGraphSetting.PivotGraphFooter.PivotGraphTitle
                End If 'Me.PivotGraphSetting.PivotGraphFooter.PivotGraphTitle IsNot Nothing 
            End If 'Me.Setting.PivotGraphFooter IsNot Nothing 

            If Me.PivotGraphSetting.PivotGraphChartLabel IsNot Nothing Then
                If Me.PivotGraphSetting.PivotGraphChartLabel.PivotGraphStyle IsNot Nothing Then
                    ' The default label style stands for all chart labels.
                    UpdateStyle(Me.ChartLabels.DefaultLabelStyle, Me.PivotGraphSetting.PivotGraphChartLabel.PivotGraphStyle)
                End If 'Me.Setting.PivotGraphChartLabel.PivotGraphStyle IsNot Nothing
                If Me.PivotGraphSetting.PivotGraphChartLabel.PivotGraphLabelProperty IsNot Nothing Then
                    ' Labels count as enabled whenever at least one label exists; an empty
                    ' collection saves False.
                    Me.PivotGraphSetting.PivotGraphChartLabel.PivotGraphLabelProperty.Enabled = CType(Me.ChartLabels.LabelsCollection.Count > 0, Boolean)
                End If 'Me.Setting.PivotGraphChartLabel.PivotGraphLabelProperty IsNot Nothing
                ' Only the first label's compass, connection and offset are recorded, as
                ' representative values for all labels.
                If CType(Me.ChartLabels.LabelsCollection.Count, Integer) > 0 Then
                    Me.PivotGraphSetting.PivotGraphChartLabel.PivotGraphLabelProperty.Compass = CType(Me.ChartLabels.LabelsCollection(0).Compass, Integer)
                    Me.PivotGraphSetting.PivotGraphChartLabel.PivotGraphLabelProperty.Connected = Me.ChartLabels.LabelsCollection(0).Connected
                    Me.PivotGraphSetting.PivotGraphChartLabel.PivotGraphLabelProperty.Offset = Me.ChartLabels.LabelsCollection(0).Offset
                End If

            End If 'Me.Setting.PivotGraphChartLabel IsNot Nothing

            If Me.PivotGraphSetting.PivotGraphLegend IsNot Nothing Then
                If Me.PivotGraphSetting.PivotGraphLegend.PivotGraphStyle IsNot Nothing Then
                    UpdateStyle(Me.Legend.Style, Me.PivotGraphSetting.PivotGraphLegend.PivotGraphStyle)
                End If 'Me.Setting.PivotGraphLegend.PivotGraphStyle IsNot Nothing

                If Me.PivotGraphSetting.PivotGraphLegend.PivotGraphLegendProperty IsNot Nothing Then
                    With Me.PivotGraphSetting.PivotGraphLegend.PivotGraphLegendProperty

                        .Enabled = Me.Legend.Visible

                        ' Legend compass and orientation are stored as raw enum integers, with no
                        ' range check or default, unlike the axis and title compass values above.
                        .Compass = CType(Me.Legend.Compass, Integer)

                        .Orientation = CType(Me.Legend.Orientation, Integer)
                        .Reversed = Me.Legend.Reversed
                    End With 'Me.Setting.PivotGraphLegend.PivotGraphLegendProperty
                End If 'Me.Setting.PivotGraphLegend.PivotGraphLegendProperty IsNot Nothing

            End If 'Me.Setting.PivotGraphLegend IsNot Nothing


            If Me.PivotGraphSetting.PivotGraphVisualEffects IsNot Nothing Then
                ' Only the first visual effects style is read. Its color, edge, light, shadow and
                ' shape values are copied member by member.
                Me.PivotGraphSetting.PivotGraphVisualEffects.Enabled = Me.VisualEffects.Styles(0).Enabled
                Me.PivotGraphSetting.PivotGraphVisualEffects.Brightness = Me.VisualEffects.Styles(0).Colors.Brightness
                Me.PivotGraphSetting.PivotGraphVisualEffects.Saturation = Me.VisualEffects.Styles(0).Colors.Saturation
                Me.PivotGraphSetting.PivotGraphVisualEffects.HueShift = Me.VisualEffects.Styles(0).Colors.HueShift

                ' CInt rounds fractional values to the nearest integer instead of truncating them
                ' before they are stored in the integer fields.
                Me.PivotGraphSetting.PivotGraphVisualEffects.Angle = CInt(Me.VisualEffects.Styles(0).Angle)
                Me.PivotGraphSetting.PivotGraphVisualEffects.Rounding = CInt(Me.VisualEffects.Styles(0).Edge.Rounding)
                Me.PivotGraphSetting.PivotGraphVisualEffects.Width = Me.VisualEffects.Styles(0).Edge.Width

                Me.PivotGraphSetting.PivotGraphVisualEffects.Focus = Me.VisualEffects.Styles(0).Light.Focus
                Me.PivotGraphSetting.PivotGraphVisualEffects.Intensity = Me.VisualEffects.Styles(0).Light.Intensity
                Me.PivotGraphSetting.PivotGraphVisualEffects.Scale = Me.VisualEffects.Styles(0).Light.Scale
                Me.PivotGraphSetting.PivotGraphVisualEffects.Shift = Me.VisualEffects.Styles(0).Light.Shift
                Me.PivotGraphSetting.PivotGraphVisualEffects.Size = Me.VisualEffects.Styles(0).Light.Size

                Me.PivotGraphSetting.PivotGraphVisualEffects.Offset = Me.VisualEffects.Styles(0).Shadow.Offset
                Me.PivotGraphSetting.PivotGraphVisualEffects.Transparency = Me.VisualEffects.Styles(0).Shadow.Transparency
                Me.PivotGraphSetting.PivotGraphVisualEffects.Soft = Me.VisualEffects.Styles(0).Shadow.Soft

                ' The light gradient and shape enums are saved as their numeric values.
                Me.PivotGraphSetting.PivotGraphVisualEffects.Gradient = CType(Me.VisualEffects.Styles(0).Light.Gradient, Integer)
                Me.PivotGraphSetting.PivotGraphVisualEffects.Shape = CType(Me.VisualEffects.Styles(0).Light.Shape, Integer)
            End If 'Me.Setting.PivotGraphVisualEffects IsNot Nothing

        Catch mvarException As Exception
        End Try


    End Sub 'UpdatePivotGraphSetting


    ''' <summary>
    ''' Both parameters are ByRef, but only members are read from the source and written to the
    ''' destination; neither reference is replaced. Each enum-like value follows the same rule as
    ''' the rest of this class: a default is written first and is replaced only when the source
    ''' value is inside the accepted range.
    ''' </summary>
    Private Sub UpdateStyle(ByRef MySource As C1.Win.C1Chart.Style, ByRef MyDestination As Cydalio.Common.Graph.PivotGraphStyle)

        MyDestination.BackColor1 = MySource.BackColor
        MyDestination.BackColor2 = MySource.BackColor2
        ' The font reference is assigned directly, so the destination refers to the same Font
        ' object the chart style uses.
        MyDestination.Font = MySource.Font
        MyDestination.ForeColor = MySource.ForeColor

        ' Border styles 0..11 are copied and anything else becomes 0. Border color and thickness
        ' are copied without checks.
        MyDestination.BorderStyle = 0
        If CType(MySource.Border.BorderStyle, Integer) >= 0 AndAlso CType(MySource.Border.BorderStyle, Integer) <= 11 Then
            MyDestination.BorderStyle = CType(MySource.Border.BorderStyle, Integer)
        End If 'CType(MySource.Border.BorderStyle, Integer)
        MyDestination.BorderColor = MySource.Border.Color
        MyDestination.BorderWidth = MySource.Border.Thickness

        MyDestination.Gradient = 0
        If CType(MySource.GradientStyle, Integer) >= 0 AndAlso CType(MySource.GradientStyle, Integer) <= 10 Then
            MyDestination.Gradient = CType(MySource.GradientStyle, Integer)
        End If 'CType(MySource.GradientStyle, Integer) 
        MyDestination.Hatch = -1
        If CType(MySource.HatchStyle, Integer) >= -1 AndAlso CType(MySource.HatchStyle, Integer) <= 52 Then
            MyDestination.Hatch = CType(MySource.HatchStyle, Integer)
        End If 'CType(MySource.HatchStyle, Integer)

        ' Horizontal alignment 0..4 is kept with 0 as the fallback.
        MyDestination.Horizontal = 0
        If CType(MySource.HorizontalAlignment, Integer) >= 0 AndAlso CType(MySource.HorizontalAlignment, Integer) <= 4 Then
            MyDestination.Horizontal = CType(MySource.HorizontalAlignment, Integer)
        End If 'CType(MySource.HorizontalAlignment, Integer)

        ' Vertical alignment falls back to 1, not 0; for example a source value of 5 is saved as
        ' 1, while 2 is kept.
        MyDestination.Vertical = 1
        If CType(MySource.VerticalAlignment, Integer) >= 0 AndAlso CType(MySource.VerticalAlignment, Integer) <= 2 Then
            MyDestination.Vertical = CType(MySource.VerticalAlignment, Integer)
        End If 'CType(MySource.VerticalAlignment, Integer)

        ' Rotation values 0..3 are copied; anything else is saved as 0.
        MyDestination.Rotation = 0
        If CType(MySource.Rotation, Integer) >= 0 AndAlso CType(MySource.Rotation, Integer) <= 3 Then
            MyDestination.Rotation = CType(MySource.Rotation, Integer)
        End If 'CType(MySource.Rotation, Integer)

    End Sub 'UpdateStyle


    ''' <summary>
    ''' Takes this graph out of the owning pivot table's graph collection. Nothing happens when the
    ''' owner is not exactly an AdomdPivotTable or when its collection is empty.
    ''' </summary>
    Public Overrides Sub Remove()
        Dim mvarBoolean As Boolean
        mvarBoolean = True
        ' Comparing with mvarBoolean, which is always True here, gives the same result as testing
        ' the owner for IsNot Nothing directly.
        If (Me.AdomdPivotTable IsNot Nothing) = mvarBoolean Then
            If Me.AdomdPivotTable.PivotGraphs.Count > 0 Then
                'dont change it
                Me.AdomdPivotTable.PivotGraphs.Remove(Me)
            End If
        End If 'Me.AdomdPivotTable IsNot Nothing
    End Sub




#End Region 'Functions


End Class 'AdomdPivotGraph
