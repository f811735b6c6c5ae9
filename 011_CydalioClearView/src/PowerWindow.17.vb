' Brings the graph part of the ribbon into line with the pivot graph now shown, so that the
' buttons reflect its current state. SetGraph2DMenus stops early when the graph, its pivot table
' or its settings are missing. Otherwise it reads each area in turn: axes, grids, chart groups, 3D
' view, series symbol, data labels, legend, axis titles, Y format and colour. It only writes to
' the ribbon controls, and ends by calling SetGraphSeriesMenus for the series menus. mvarFirstPass
' is raised only while the numeric boxes are filled.
Imports System.Runtime.InteropServices

Imports C1.Win.C1InputPanel

Imports Cydalio.Win.Controls
Imports Cydalio.Common

Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP

Partial Public Class PowerWindow

    Private Sub SetGraph2DMenus()

        Dim objPivotGraph, lobjPivotGraph As Cydalio.Win.OLAP.PivotGraph

        ' CType on a null control yields Nothing, so the next check also covers a graph that was
        ' never created.
        objPivotGraph = CType(Me.PivotGraphControl, Cydalio.Win.OLAP.PivotGraph)

        If objPivotGraph Is Nothing Then Exit Sub
        If objPivotGraph.PivotTableControl Is Nothing Then Exit Sub
        If objPivotGraph.GraphSettings Is Nothing Then Exit Sub

        ' Both variables refer to the same graph object, so the two names used below read the same
        ' chart state.
        lobjPivotGraph = objPivotGraph

        ' X axis
        If lobjPivotGraph.HasAxisX Then

            ' The three position buttons act as one exclusive group, so all are cleared before the
            ' one matching the axis is set.
            Me.RTBAxisXReversed.Pressed = False
            Me.RTBAxisXNormal.Pressed = False
            Me.RTBAxisXHidden.Pressed = False

            Me.RTBAxisXReversed.Pressed = lobjPivotGraph.ChartArea.AxisX.Visible AndAlso _
                lobjPivotGraph.ChartArea.AxisX.Reversed
            Me.RTBAxisXNormal.Pressed = lobjPivotGraph.ChartArea.AxisX.Visible AndAlso _
                Not lobjPivotGraph.ChartArea.AxisX.Reversed
            Me.RTBAxisXHidden.Pressed = Not lobjPivotGraph.ChartArea.AxisX.Visible

            ' NotAll is pressed unless both grids show; with only the major grid visible, NotAll
            ' and Major are pressed while Minor and All are not.
            Me.RTBAxisXGridNotAll.Pressed = Not (lobjPivotGraph.ChartArea.AxisX.GridMajor.Visible AndAlso _
                lobjPivotGraph.ChartArea.AxisX.GridMinor.Visible)
            Me.RTBAxisXGridMajor.Pressed = lobjPivotGraph.ChartArea.AxisX.GridMajor.Visible
            Me.RTBAxisXGridMinor.Pressed = lobjPivotGraph.ChartArea.AxisX.GridMinor.Visible
            Me.RTBAxisXGridAll.Pressed = lobjPivotGraph.ChartArea.AxisX.GridMajor.Visible AndAlso _
                lobjPivotGraph.ChartArea.AxisX.GridMinor.Visible

        End If

        ' Y axis
        If lobjPivotGraph.HasAxisY Then

            Me.RTBAxisYReversed.Pressed = False
            Me.RTBAxisYNormal.Pressed = False
            Me.RTBAxisYHidden.Pressed = False

            Me.RTBAxisYReversed.Pressed = lobjPivotGraph.ChartArea.AxisY.Visible AndAlso _
                lobjPivotGraph.ChartArea.AxisY.Reversed
            Me.RTBAxisYNormal.Pressed = lobjPivotGraph.ChartArea.AxisY.Visible AndAlso _
                Not lobjPivotGraph.ChartArea.AxisY.Reversed
            Me.RTBAxisYHidden.Pressed = Not lobjPivotGraph.ChartArea.AxisY.Visible

            Me.RTBAxisYGridNotAll.Pressed = Not (lobjPivotGraph.ChartArea.AxisY.GridMajor.Visible AndAlso _
                lobjPivotGraph.ChartArea.AxisY.GridMinor.Visible)
            Me.RTBAxisYGridMajor.Pressed = lobjPivotGraph.ChartArea.AxisY.GridMajor.Visible
            Me.RTBAxisYGridMinor.Pressed = lobjPivotGraph.ChartArea.AxisY.GridMinor.Visible
            Me.RTBAxisYGridAll.Pressed = lobjPivotGraph.ChartArea.AxisY.GridMajor.Visible AndAlso _
                lobjPivotGraph.ChartArea.AxisY.GridMinor.Visible

        End If

        ' Chart groups
        Me.RibbonChartGroups.Visible = lobjPivotGraph.HasAxisY AndAlso lobjPivotGraph.HasAxisY2

        ' The group buttons are handled only when both Y and Y2 axes exist, which is when a second
        ' chart group can hold series.
        If Me.RibbonChartGroups.Visible Then
            ' The two buttons are exclusive: UseChartGroup1 True presses Group1 and releases
            ' Group0, and False does the reverse.
            Me.RTBChartGroup0.Pressed = False
            Me.RTBChartGroup0.Pressed = Not lobjPivotGraph.UseChartGroup1
            Me.RTBChartGroup1.Pressed = lobjPivotGraph.UseChartGroup1
        End If

        ' 3D view and series
        Me.RNBGraphDepth.Enabled = False
        ' All four boxes start disabled, so a graph without a first chart group leaves them all
        ' greyed out.
        Me.RNBGraphElevation.Enabled = False
        Me.RNBGraphRotation.Enabled = False
        Me.RNBSeriesStyle.Enabled = False

        If lobjPivotGraph.ChartGroups.Group0 IsNot Nothing Then

            Me.RNBGraphDepth.Enabled = lobjPivotGraph.ChartGroups.Group0.Use3D
            Me.RNBGraphElevation.Enabled = lobjPivotGraph.ChartGroups.Group0.Use3D
            Me.RNBGraphRotation.Enabled = lobjPivotGraph.ChartGroups.Group0.Use3D

            ' The flag stays True only while the numeric boxes receive graph values below and is
            ' cleared once they are filled.
            mvarFirstPass = True

            If lobjPivotGraph.ChartGroups.Group0.Use3D Then

                ' A 3D pie shows depth and elevation as 0, and the rotation box keeps whatever
                ' value it already had in this branch.
                If lobjPivotGraph.ChartGroups.Group0.ChartType = C1.Win.C1Chart.Chart2DTypeEnum.Pie Then
                    Me.RNBGraphDepth.Value = 0
                    Me.RNBGraphElevation.Value = 0
                Else
                    Me.RNBGraphDepth.Value = lobjPivotGraph.ChartArea.PlotArea.View3D.Depth
                    Me.RNBGraphElevation.Value = lobjPivotGraph.ChartArea.PlotArea.View3D.Elevation
                    Me.RNBGraphRotation.Value = lobjPivotGraph.ChartArea.PlotArea.View3D.Rotation
                End If

            End If

            ' Series style can only be set when a series exists; the first series' symbol shape is
            ' shown as its integer value.
            If lobjPivotGraph.ChartGroups.Group0.ChartData.SeriesList.Count > 0 Then
                Me.RNBSeriesStyle.Enabled = True
                Me.RNBSeriesStyle.Value = _
                    CInt(lobjPivotGraph.ChartGroups.Group0.ChartData.SeriesList(0).SymbolStyle.Shape)
            End If

            mvarFirstPass = False

        End If

        ' Data labels
        Me.RTBGraphDataLabelsNone.Pressed = True
        ' None starts pressed so that a graph with no label collection shows no labels.
        Me.RTBGraphDataLabelsAuto.Pressed = False
        Me.RTBGraphDataLabelsEast.Pressed = False
        Me.RTBGraphDataLabelsNorth.Pressed = False
        Me.RTBGraphDataLabelsNorthEast.Pressed = False
        Me.RTBGraphDataLabelsNorthWest.Pressed = False
        Me.RTBGraphDataLabelsOrthogonal.Pressed = False
        Me.RTBGraphDataLabelsRadial.Pressed = False
        Me.RTBGraphDataLabelsSouth.Pressed = False
        Me.RTBGraphDataLabelsSouthEast.Pressed = False
        Me.RTBGraphDataLabelsSouthWest.Pressed = False
        Me.RTBGraphDataLabelsWest.Pressed = False

        If lobjPivotGraph.ChartLabels.LabelsCollection.Count > 0 Then

            If Not lobjPivotGraph.GraphSettings.DataLabels.Style.Visible Then

                Me.RTBGraphDataLabelsNone.Pressed = True

            Else

                Me.RTBGraphDataLabelsNone.Pressed = False

                ' Positions 0 to 10 map to one compass button each, e.g. 3 presses SouthEast; any
                ' other value leaves every position button, None included, unpressed.
                Select Case lobjPivotGraph.GraphSettings.DataLabels.Style.Position
                    Case 0
                        Me.RTBGraphDataLabelsNorth.Pressed = True
                    Case 1
                        Me.RTBGraphDataLabelsNorthEast.Pressed = True
                    Case 2
                        Me.RTBGraphDataLabelsEast.Pressed = True
                    Case 3
                        Me.RTBGraphDataLabelsSouthEast.Pressed = True
                    Case 4
                        Me.RTBGraphDataLabelsSouth.Pressed = True
                    Case 5
                        Me.RTBGraphDataLabelsSouthWest.Pressed = True
                    Case 6
                        Me.RTBGraphDataLabelsWest.Pressed = True
                    Case 7
                        Me.RTBGraphDataLabelsNorthWest.Pressed = True
                    Case 8
                        Me.RTBGraphDataLabelsRadial.Pressed = True
                    Case 9
                        Me.RTBGraphDataLabelsOrthogonal.Pressed = True
                    Case 10
                        Me.RTBGraphDataLabelsAuto.Pressed = True
                End Select

            End If

        End If

        ' Legend
        Me.RTBGraphLegend.Pressed = lobjPivotGraph.Legend.Visible
        ' Visibility and reversed order are separate toggles, while the compass and orientation
        ' buttons below each form an exclusive group.
        Me.RTBGraphLegendReversed.Pressed = lobjPivotGraph.Legend.Reversed

        Me.RTBGraphLegendNorth.Pressed = False
        Me.RTBGraphLegendSouth.Pressed = False
        Me.RTBGraphLegendEast.Pressed = False
        Me.RTBGraphLegendWest.Pressed = False

        ' Compass values 0 to 3 select North, South, East or West; any other value leaves all four
        ' released.
        Select Case CInt(lobjPivotGraph.Legend.Compass)
            Case 0
                Me.RTBGraphLegendNorth.Pressed = True
            Case 1
                Me.RTBGraphLegendSouth.Pressed = True
            Case 2
                Me.RTBGraphLegendEast.Pressed = True
            Case 3
                Me.RTBGraphLegendWest.Pressed = True
        End Select

        Me.RTBGraphLegendOrientationAuto.Pressed = False
        Me.RTBGraphLegendOrientationVertical.Pressed = False
        Me.RTBGraphLegendOrientationRows.Pressed = False
        Me.RTBGraphLegendOrientationHorizontal.Pressed = False
        Me.RTBGraphLegendOrientationColumns.Pressed = False

        ' The button order differs from the enum order: 1 is Horizontal and 2 is Vertical, while
        ' Rows and Columns come after.
        Select Case CInt(lobjPivotGraph.Legend.Orientation)
            Case 0
                Me.RTBGraphLegendOrientationAuto.Pressed = True
            Case 1
                Me.RTBGraphLegendOrientationHorizontal.Pressed = True
            Case 2
                Me.RTBGraphLegendOrientationVertical.Pressed = True
            Case 3
                Me.RTBGraphLegendOrientationRows.Pressed = True
            Case 4
                Me.RTBGraphLegendOrientationColumns.Pressed = True
        End Select

        ' X axis and title
        Me.RTBAxisXReversed.Pressed = False
        Me.RTBAxisXNormal.Pressed = False
        Me.RTBAxisXHidden.Pressed = False
        ' The position and title buttons are cleared first, so a graph without an X axis shows
        ' none of them pressed.
        Me.RTBAxisXTitleHidden.Pressed = False
        Me.RTBAxisXTitleShown.Pressed = False

        If objPivotGraph.HasAxisX Then

            Me.RTBAxisXReversed.Pressed = objPivotGraph.ChartArea.AxisX.Visible AndAlso _
                objPivotGraph.ChartArea.AxisX.Reversed
            Me.RTBAxisXNormal.Pressed = objPivotGraph.ChartArea.AxisX.Visible AndAlso _
                Not objPivotGraph.ChartArea.AxisX.Reversed
            Me.RTBAxisXHidden.Pressed = Not objPivotGraph.ChartArea.AxisX.Visible

            ' Only exact equality with the empty string counts as hidden; a text of Nothing does
            ' not equal String.Empty, so it presses Shown.
            Me.RTBAxisXTitleHidden.Pressed = _
                String.Equals(Me.PivotGraphControl.ChartArea.AxisX.Text, String.Empty)
            Me.RTBAxisXTitleShown.Pressed = _
                Not String.Equals(Me.PivotGraphControl.ChartArea.AxisX.Text, String.Empty)

        End If

        ' Y axis
        Me.RTBAxisYReversed.Pressed = False
        Me.RTBAxisYNormal.Pressed = False
        Me.RTBAxisYHidden.Pressed = False

        If objPivotGraph.HasAxisY Then

            Me.RTBAxisYReversed.Pressed = Me.PivotGraphControl.ChartArea.AxisY.Visible AndAlso _
                Me.PivotGraphControl.ChartArea.AxisY.Reversed
            Me.RTBAxisYNormal.Pressed = Me.PivotGraphControl.ChartArea.AxisY.Visible AndAlso _
                Not Me.PivotGraphControl.ChartArea.AxisY.Reversed
            Me.RTBAxisYHidden.Pressed = Not Me.PivotGraphControl.ChartArea.AxisY.Visible

        End If

        ' Y axis format
        Me.RTBAxisYFormatDefault.Pressed = False
        Me.RTBAxisYFormatThousands.Pressed = False
        Me.RTBAxisYFormatMillions.Pressed = False
        Me.RTBAxisYFormatBillions.Pressed = False

        ' AxisYFormat 1, 2 and 3 select thousands, millions and billions; 0 or any other value
        ' falls back to Default, e.g. 2 presses Millions.
        Select Case objPivotGraph.AxisYFormat
            Case 1
                Me.RTBAxisYFormatThousands.Pressed = True
            Case 2
                Me.RTBAxisYFormatMillions.Pressed = True
            Case 3
                Me.RTBAxisYFormatBillions.Pressed = True
            Case Else
                Me.RTBAxisYFormatDefault.Pressed = True
        End Select

        ' The picker shows the first colour of the schema, so the schema is assumed to hold at
        ' least one colour.
        Me.RCPGraphColor.Color = lobjPivotGraph.ColorSchema.Colors.Item(0).Color

        ' The series menus are refreshed last, after all the graph-wide buttons have been set.
        Me.SetGraphSeriesMenus()

        lobjPivotGraph = Nothing

    End Sub

End Class
