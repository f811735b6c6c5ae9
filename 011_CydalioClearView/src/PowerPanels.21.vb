' Brings the ribbon's chart-formatting controls into line with the current pivot graph by reading
' its axis, chart-group, 3D, data-label, legend and number-scale settings. It sets each matching
' toggle's Pressed, Checked, Enabled or Value. The flow runs one way only, from graph settings to
' ribbon controls, and finishes by calling EnableGraphMenus. The mvarFirstPass field is held True
' only while the numeric 3D and line-width editors are being written.
Imports Cydalio.Common
Imports Cydalio.Common.Data
Imports Cydalio.Common.Math

Imports System.Drawing
Imports System.DirectoryServices

Imports C1.Win.C1Command

Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.Editors
Imports Lormetro.Client.Security

Imports C1.Win.C1Chart
Imports C1.Win.C1Report

Imports C1.Win.C1Input
Imports Cydalio.Win.Controls.CSharp

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
#Region " -------------------------------- Pivot Table ---------------------------------- "

    ''' <summary>
    ''' Returns without touching any control when the graph, its PivotTableData or its ChartSettings
    ''' is Nothing, so every later read can assume those three exist.
    ''' </summary>
    Private Sub SetGraph2DMenus()
        Dim oPivotGraph As PivotGraph = CType(Me.PivotGraph, PivotGraph)

        If oPivotGraph Is Nothing Then Return
        If oPivotGraph.PivotTableData Is Nothing Then Return
        If oPivotGraph.ChartSettings Is Nothing Then Return

        With oPivotGraph

            'Axis X position and gridlines
            If .HasAxisX Then
                ' The three position buttons are cleared first, and then each gets one of three
                ' mutually exclusive expressions, so exactly one ends up pressed; for example
                ' Visible True with Opposite False presses only Bottom.
                RTBAxisXPositionTop.Pressed = False
                RTBAxisXPositionBottom.Pressed = False
                RTBAxisXPositionNone.Pressed = False

                RTBAxisXPositionTop.Pressed = .Settings.AxisX.Visible AndAlso .Settings.AxisX.Opposite
                RTBAxisXPositionBottom.Pressed = .Settings.AxisX.Visible AndAlso Not .Settings.AxisX.Opposite
                RTBAxisXPositionNone.Pressed = Not .Settings.AxisX.Visible

                ' Partial is the inverse of Both, while Major and Minor follow their own
                ' gridlines, so showing only major gridlines presses Partial and Major together
                ' and leaves Both and Minor clear.
                RTBAxisXGridPartial.Pressed = Not (.Settings.AxisX.GridMajor.Visible AndAlso .Settings.AxisX.GridMinor.Visible)
                RTBAxisXGridMajor.Pressed = .Settings.AxisX.GridMajor.Visible
                RTBAxisXGridMinor.Pressed = .Settings.AxisX.GridMinor.Visible
                RTBAxisXGridBoth.Pressed = .Settings.AxisX.GridMajor.Visible AndAlso .Settings.AxisX.GridMinor.Visible
            End If

            'Axis Y position and gridlines
            If .HasAxisY Then
                ' Same scheme as axis X, with Opposite meaning Right; a hidden axis presses only
                ' None whatever Opposite holds.
                RTBAxisYPositionRight.Pressed = False
                RTBAxisYPositionLeft.Pressed = False
                RTBAxisYPositionNone.Pressed = False

                RTBAxisYPositionRight.Pressed = .Settings.AxisY.Visible AndAlso .Settings.AxisY.Opposite
                RTBAxisYPositionLeft.Pressed = .Settings.AxisY.Visible AndAlso Not .Settings.AxisY.Opposite
                RTBAxisYPositionNone.Pressed = Not .Settings.AxisY.Visible

                RTBAxisYGridPartial.Pressed = Not (.Settings.AxisY.GridMajor.Visible AndAlso .Settings.AxisY.GridMinor.Visible)
                RTBAxisYGridMajor.Pressed = .Settings.AxisY.GridMajor.Visible
                RTBAxisYGridMinor.Pressed = .Settings.AxisY.GridMinor.Visible
                RTBAxisYGridBoth.Pressed = .Settings.AxisY.GridMajor.Visible AndAlso .Settings.AxisY.GridMinor.Visible
            End If

            'Secondary axis Y and chart groups
            RTBShowAxisY2.Checked = .HasAxisY AndAlso .ShowAxisY2
            ' The chart-group buttons are refreshed only while the secondary Y axis is shown;
            ' otherwise they keep whatever state they had before. Group0 is pressed exactly when
            ' IsChartGroup1 is False.
            If RTBShowAxisY2.Checked Then
                RTBChartGroup0.Pressed = False
                RTBChartGroup0.Pressed = Not .IsChartGroup1
                RTBChartGroup1.Pressed = .IsChartGroup1
            End If

            '3D view and line width
            RTBGraph3DDepth.Enabled = False
            ' All four editors start disabled, so when Group0 is Nothing they stay disabled and
            ' their values are left unchanged.
            RTBGraph3DElevation.Enabled = False
            RTBGraph3DRotation.Enabled = False
            RTBGraphLineWidth.Enabled = False

            If .ChartGroups.Group0 IsNot Nothing Then
                RTBGraph3DDepth.Enabled = .ChartGroups.Group0.Use3D
                RTBGraph3DElevation.Enabled = .ChartGroups.Group0.Use3D
                RTBGraph3DRotation.Enabled = .ChartGroups.Group0.Use3D

                ' Set True just before the editor Values below are written and back to False once
                ' they are done, so it is True only during these assignments.
                mvarFirstPass = True
                If .ChartGroups.Group0.Use3D Then
                    ' A 3D pie forces depth and elevation to 0 and leaves rotation as it was; when
                    ' Use3D is False none of the three values is written.
                    If .ChartGroups.Group0.ChartType = Chart2DTypeEnum.Pie Then
                        RTBGraph3DDepth.Value = 0
                        RTBGraph3DElevation.Value = 0
                    Else
                        RTBGraph3DDepth.Value = CDec(.Settings.PlotArea.View3D.Depth)
                        RTBGraph3DElevation.Value = CDec(.Settings.PlotArea.View3D.Elevation)
                        RTBGraph3DRotation.Value = CDec(.Settings.PlotArea.View3D.Rotation)
                    End If
                End If

                If .ChartGroups.Group0.ChartData.SeriesList.Count > 0 Then
                    RTBGraphLineWidth.Enabled = True
                    ' Only the first series is read, and the thickness passes through CInt, so the
                    ' editor always receives a whole number; the editor stays disabled when the
                    ' series list is empty.
                    RTBGraphLineWidth.Value = CDec(CInt(.ChartGroups.Group0.ChartData.SeriesList(0).LineStyle.Thickness))
                End If
                mvarFirstPass = False
            End If

            'Data labels
            RTBGraphDataLabelsNone.Pressed = True
            ' None starts pressed with every position cleared, so None stays the only pressed
            ' button when there are no data-label settings items.
            RTBGraphDataLabelsAuto.Pressed = False
            RTBGraphDataLabelsEast.Pressed = False
            RTBGraphDataLabelsNorth.Pressed = False
            RTBGraphDataLabelsNorthEast.Pressed = False
            RTBGraphDataLabelsNorthWest.Pressed = False
            RTBGraphDataLabelsOrthogonal.Pressed = False
            RTBGraphDataLabelsRadial.Pressed = False
            RTBGraphDataLabelsSouth.Pressed = False
            RTBGraphDataLabelsSouthEast.Pressed = False
            RTBGraphDataLabelsSouthWest.Pressed = False
            RTBGraphDataLabelsWest.Pressed = False

            If .DataLabelSettings.Items.Count > 0 Then
                If Not .ChartSettings.Labels.DataLabel.Visible Then
                    RTBGraphDataLabelsNone.Pressed = True
                Else
                    RTBGraphDataLabelsNone.Pressed = False
                    ' The position codes run 0 North through 7 NorthWest clockwise, then 8 Radial,
                    ' 9 Orthogonal and 10 Auto; any other code leaves every position button clear,
                    ' including None, which was just unpressed.
                    Select Case .ChartSettings.Labels.DataLabel.Position
                        Case 0
                            RTBGraphDataLabelsNorth.Pressed = True
                        Case 1
                            RTBGraphDataLabelsNorthEast.Pressed = True
                        Case 2
                            RTBGraphDataLabelsEast.Pressed = True
                        Case 3
                            RTBGraphDataLabelsSouthEast.Pressed = True
                        Case 4
                            RTBGraphDataLabelsSouth.Pressed = True
                        Case 5
                            RTBGraphDataLabelsSouthWest.Pressed = True
                        Case 6
                            RTBGraphDataLabelsWest.Pressed = True
                        Case 7
                            RTBGraphDataLabelsNorthWest.Pressed = True
                        Case 8
                            RTBGraphDataLabelsRadial.Pressed = True
                        Case 9
                            RTBGraphDataLabelsOrthogonal.Pressed = True
                        Case 10
                            RTBGraphDataLabelsAuto.Pressed = True
                    End Select
                End If
            End If

            'Legend
            RTBLegendShow.Pressed = .LegendSettings.Visible
            ' Visibility and reversal are independent toggles and are copied straight from the
            ' legend settings.
            RTBLegendReversed.Pressed = .LegendSettings.Reversed

            RTBLegendTop.Pressed = False
            RTBLegendRight.Pressed = False
            RTBLegendBottom.Pressed = False
            RTBLegendLeft.Pressed = False
            ' A position outside the four listed leaves all four position buttons unpressed.
            Select Case .LegendSettings.Position
                Case LegendPositionEnum.Top
                    RTBLegendTop.Pressed = True
                Case LegendPositionEnum.Right
                    RTBLegendRight.Pressed = True
                Case LegendPositionEnum.Bottom
                    RTBLegendBottom.Pressed = True
                Case LegendPositionEnum.Left
                    RTBLegendLeft.Pressed = True
            End Select

            RTBLegendAlignNear.Pressed = False
            RTBLegendAlignFar.Pressed = False
            RTBLegendAlignJustify.Pressed = False
            RTBLegendAlignCenter.Pressed = False
            RTBLegendAlignAuto.Pressed = False
            ' As with position, an alignment value not matched here leaves every alignment button
            ' clear.
            Select Case .LegendSettings.Alignment
                Case LegendAlignmentEnum.Near
                    RTBLegendAlignNear.Pressed = True
                Case LegendAlignmentEnum.Center
                    RTBLegendAlignCenter.Pressed = True
                Case LegendAlignmentEnum.Far
                    RTBLegendAlignFar.Pressed = True
                Case LegendAlignmentEnum.Justify
                    RTBLegendAlignJustify.Pressed = True
                Case LegendAlignmentEnum.Auto
                    RTBLegendAlignAuto.Pressed = True
            End Select

            'Axis X position and title
            RTBAxisXPositionTop.Pressed = False
            ' Position and title buttons are cleared first, so a graph without an X axis ends with
            ' none of them pressed.
            RTBAxisXPositionBottom.Pressed = False
            RTBAxisXPositionNone.Pressed = False
            RTBAxisXTitleNone.Pressed = False
            RTBAxisXTitleShow.Pressed = False
            If oPivotGraph.HasAxisX Then
                RTBAxisXPositionTop.Pressed = oPivotGraph.Settings.AxisX.Visible AndAlso oPivotGraph.Settings.AxisX.Opposite
                RTBAxisXPositionBottom.Pressed = oPivotGraph.Settings.AxisX.Visible AndAlso Not oPivotGraph.Settings.AxisX.Opposite
                RTBAxisXPositionNone.Pressed = Not oPivotGraph.Settings.AxisX.Visible
                ' The title counts as absent only when its text equals String.Empty; a Nothing
                ' text is not equal to it under String.Equals, so it presses Show rather than
                ' None.
                RTBAxisXTitleNone.Pressed = String.Equals(Me.PivotGraph.Settings.AxisX.Text, String.Empty)
                RTBAxisXTitleShow.Pressed = Not String.Equals(Me.PivotGraph.Settings.AxisX.Text, String.Empty)
            End If

            'Axis Y position
            RTBAxisYPositionRight.Pressed = False
            ' Recomputed from Me.PivotGraph with the same rules as the earlier axis-Y block, and
            ' cleared when the graph has no Y axis.
            RTBAxisYPositionLeft.Pressed = False
            RTBAxisYPositionNone.Pressed = False
            If oPivotGraph.HasAxisY Then
                RTBAxisYPositionRight.Pressed = Me.PivotGraph.Settings.AxisY.Visible AndAlso Me.PivotGraph.Settings.AxisY.Opposite
                RTBAxisYPositionLeft.Pressed = Me.PivotGraph.Settings.AxisY.Visible AndAlso Not Me.PivotGraph.Settings.AxisY.Opposite
                RTBAxisYPositionNone.Pressed = Not Me.PivotGraph.Settings.AxisY.Visible
            End If

            'Axis Y number format
            RTBAxisYFormatDefault.Pressed = False
            RTBAxisYFormatThousands.Pressed = False
            RTBAxisYFormatMillions.Pressed = False
            RTBAxisYFormatBillions.Pressed = False
            ' The scale is shifted down by one before matching, so a scale of 1 presses Thousands,
            ' 2 Millions and 3 Billions, while 0, negatives or 4 and above fall through to
            ' Default.
            Select Case oPivotGraph.AxisYNumberScale - 1
                Case 0
                    RTBAxisYFormatThousands.Pressed = True
                Case 1
                    RTBAxisYFormatMillions.Pressed = True
                Case 2
                    RTBAxisYFormatBillions.Pressed = True
                Case Else
                    RTBAxisYFormatDefault.Pressed = True
            End Select

            ' The picker shows the color of the first entry in the graph style's series list, read
            ' by index 0 without a count check.
            RTBGraphSeriesColor.Color = .GraphStyle.Series(0).Color

            ' Runs last, only after every toggle and value above has been set from the graph.
            EnableGraphMenus()
        End With

    End Sub

#End Region
End Class
