' Turns mouse actions on the pivot graph into a context menu on right-click and a tool tip on
' mouse move, both drawn from the AdomdPivotTable behind the chart. Both handlers take the same
' path: find the chart region under the pointer, then either map a legend series to a
' PivotGraphData legend label, or hit-test the first chart group in the plot area and map series
' and point to a legend label (pivot row) and a data label (pivot column). Labels without a Tag
' stand for pivot cells and are handed to the pivot table, while tagged labels carry range data
' that only the tool tip reads. The shared PopupMenu is cleared on each release, and the
' C1SuperTooltip is hidden whenever no text is built.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Common.Graph

Partial Public Class AdomdPivotGraph

    ''' <summary>
    ''' Only passes the press on to the base class; the menu is built on release.
    ''' </summary>
    Protected Overrides Sub OnPivotGraphMouseDown(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnPivotGraphMouseDown(MySender, e)
    End Sub
    ''' <summary>
    ''' Builds the menu in PopupMenu from the member or cell under the pointer and shows it only
    ''' when the pivot table added items to it.
    ''' </summary>
    Protected Overrides Sub OnPivotGraphMouseUp(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'If you right click on the graph, then show menu of going down in that direction
        Dim _AdomdPivotTable As AdomdPivotTable
        Dim GPivotGraphChartGroup As C1.Win.C1Chart.ChartGroup
        Dim Distance As Integer
        Dim GroupIndex As Integer
        Dim PointIndex As Integer
        Dim ChartRegion As C1.Win.C1Chart.ChartRegionEnum
        Dim SeriesNumber As Integer
        Dim LegendLabel As PivotGraphLabel
        Dim Col As Integer
        Dim DataLabel As PivotGraphLabel
        Dim FocusMode As C1.Win.C1Chart.CoordinateFocusEnum
        Dim PivotGraphLegendLabel As PivotGraphLabel
        Dim MaxDistance As Integer
        Dim Row As Integer
        Dim IsStacked As Boolean
        Dim UserData As Object
        Dim OLAPPivotTable As AdomdPivotTable

        ' Cleared before any check, so a release with another button or away from any target shows
        ' no items from an earlier click.
        PopupMenu.Items.Clear()

        ' Only the right button goes on; the left button and every other button return here.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Return
        End If

        If Not (e.Button = System.Windows.Forms.MouseButtons.Right) Then
            Return
        End If

        ' Without a pivot table no series or point can be mapped to a member or cell, so no menu
        ' is built.
        _AdomdPivotTable = Me.AdomdPivotTable
        If _AdomdPivotTable Is Nothing Then
            Return
        End If

        ' Only the first chart group is hit-tested; -1 marks series, point and distance as not yet
        ' found.
        GroupIndex = 0
        SeriesNumber = -1
        PointIndex = -1
        Distance = -1

        GPivotGraphChartGroup = Me.ChartGroups(GroupIndex)
        ChartRegion = Me.ChartRegionFromCoord(e.X, e.Y)

        Select Case ChartRegion
            Case C1.Win.C1Chart.ChartRegionEnum.Legend
                ' SeriesFromCoord fills SeriesNumber, which indexes PivotGraphData.Legends
                ' directly; a number outside that list opens no menu.
                If Me.Legend.SeriesFromCoord(e.X, e.Y, GroupIndex, SeriesNumber) Then
                    If SeriesNumber < 0 Then
                        Return
                    ElseIf Me.PivotGraphData.Legends.Count > 0 AndAlso SeriesNumber < Me.PivotGraphData.Legends.Count Then
                        LegendLabel = Nothing
                        LegendLabel = Me.PivotGraphData.Legends(SeriesNumber)
                        If LegendLabel Is Nothing Then
                            Return
                        ElseIf LegendLabel.Index >= 0 AndAlso LegendLabel.Tag Is Nothing Then
                            _AdomdPivotTable.OnShowPopupMenuForMembers(LegendLabel.Index, PopupMenu, False)
                        End If
                    End If
                End If

            Case C1.Win.C1Chart.ChartRegionEnum.PlotArea
                ' Hit tolerance depends on the chart type. By default the Y coordinate decides,
                ' and a point up to Distance 5 away counts, so 4 hits and 6 misses. Pies and bars,
                ' stacked or not, need Distance 0, and unstacked bars are matched on both X and Y.
                FocusMode = C1.Win.C1Chart.CoordinateFocusEnum.YCoord
                IsStacked = GPivotGraphChartGroup.Stacked
                MaxDistance = 5

                Select Case GPivotGraphChartGroup.ChartType
                    Case C1.Win.C1Chart.Chart2DTypeEnum.Pie
                        MaxDistance = 0
                    Case C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        If Not IsStacked Then
                            FocusMode = C1.Win.C1Chart.CoordinateFocusEnum.XandYCoord
                            MaxDistance = 0
                        Else
                            MaxDistance = 0
                        End If
                End Select

                ' CoordToDataIndex fills SeriesNumber, PointIndex and Distance; a failed or too
                ' distant hit opens no menu.
                If Not GPivotGraphChartGroup.CoordToDataIndex(e.X, e.Y, FocusMode, SeriesNumber, PointIndex, Distance) Then
                    Exit Select
                End If

                If SeriesNumber < 0 OrElse PointIndex < 0 OrElse Distance > MaxDistance Then
                    Exit Select
                End If

                Row = -1
                Col = -1
                DataLabel = Nothing
                PivotGraphLegendLabel = Nothing
                OLAPPivotTable = _AdomdPivotTable

                ' Both axis cases map alike: the series number picks the legend label whose Index
                ' is the pivot row, and the point index picks the data label whose Index is the
                ' pivot column. For example, series 2 and point 3 give Row = Legends(2).Index and
                ' Col = DataLabels(3).Index. Any other MeasureAxis leaves both at -1.
                Select Case OLAPPivotTable.MeasureAxis
                    Case PivotAxisIndex.NONE, PivotAxisIndex.COLUMNS
                        If Me.PivotGraphData.Legends.Count > 0 AndAlso Me.PivotGraphData.Legends.Count - 1 >= SeriesNumber Then
                            Row = Me.PivotGraphData.Legends(SeriesNumber).Index
                            PivotGraphLegendLabel = Me.PivotGraphData.Legends(SeriesNumber)
                        End If
                        If Me.PivotGraphData.DataLabels.Count > 0 AndAlso Me.PivotGraphData.DataLabels.Count - 1 >= PointIndex Then
                            Col = Me.PivotGraphData.DataLabels(PointIndex).Index
                            DataLabel = Me.PivotGraphData.DataLabels(PointIndex)
                        End If
                    Case PivotAxisIndex.ROWS
                        If Me.PivotGraphData.Legends.Count > 0 AndAlso Me.PivotGraphData.Legends.Count - 1 >= SeriesNumber Then
                            Row = Me.PivotGraphData.Legends(SeriesNumber).Index
                            PivotGraphLegendLabel = Me.PivotGraphData.Legends(SeriesNumber)
                        End If
                        If Me.PivotGraphData.DataLabels.Count > 0 AndAlso Me.PivotGraphData.DataLabels.Count - 1 >= PointIndex Then
                            Col = Me.PivotGraphData.DataLabels(PointIndex).Index
                            DataLabel = Me.PivotGraphData.DataLabels(PointIndex)
                        End If
                End Select

                ' A cell menu needs both indices and two untagged labels; GetUserData then decides
                ' by exact type, and only an ADOMD Cell gets the menu.
                If Row > -1 AndAlso Col > -1 Then
                    If PivotGraphLegendLabel Is Nothing Then
                        Exit Select
                    ElseIf DataLabel Is Nothing Then
                        Exit Select
                    ElseIf PivotGraphLegendLabel.Tag Is Nothing AndAlso DataLabel.Tag Is Nothing Then
                        UserData = OLAPPivotTable.GetUserData(Row, Col)
                        If UserData Is Nothing Then
                            Exit Select
                        ElseIf UserData.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then
                            OLAPPivotTable.OnShowPopupMenuForCell(Row, Col, Nothing, PopupMenu, False)
                        ElseIf UserData.GetType Is GetType(StaticCell) Then
                            'No menu for static cells
                        End If
                    End If
                End If

                OLAPPivotTable = Nothing
        End Select

        ' The click point is in control coordinates, so it is turned into screen coordinates for
        ' the menu.
        If PopupMenu.Items.Count > 0 Then
            PopupMenu.Show(Me.PointToScreen(New Point(e.X, e.Y)))
        End If

    End Sub

    ''' <summary>
    ''' Shows a tool tip for the legend entry or chart point under the pointer, mapped to the pivot
    ''' table as in OnPivotGraphMouseUp, or hides it when nothing matches.
    ''' </summary>
    Protected Overrides Sub OnPivotGrapMouseMove(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim _AdomdPivotTable As AdomdPivotTable
        Dim GPivotGraphChartGroup As C1.Win.C1Chart.ChartGroup
        Dim Distance As Integer
        Dim GroupIndex As Integer
        Dim PointIndex As Integer
        Dim ChartRegion As C1.Win.C1Chart.ChartRegionEnum
        Dim SeriesNumber As Integer
        Dim ToolTipString As String
        Dim P As Point
        Dim LegendLabel As PivotGraphLabel
        Dim Col As Integer
        Dim DataLabel As PivotGraphLabel
        Dim FocusMode As C1.Win.C1Chart.CoordinateFocusEnum
        Dim PivotGraphLegendLabel As PivotGraphLabel
        Dim MaxDistance As Integer
        Dim Row As Integer
        Dim IsStacked As Boolean
        Dim RangeRowMeasure As RangeRowMeasure
        Dim MemberString As String
        Dim RangeRow As RangeRow
        Dim PropertyTemplate As String
        Dim RangeRowMember As RangeRowMember
        Dim OLAPPivotTable As AdomdPivotTable

        'Dont do this
        If Not Me.ShowToolTips Then
            Return
        End If

        ' Also leaves when no C1SuperTooltip is set, since there is then nothing to show or hide.
        If Me.C1SuperTooltip Is Nothing Then
            Return
        End If

        ' An empty string at the end means the tool tip is hidden.
        ToolTipString = ""

        _AdomdPivotTable = Me.AdomdPivotTable
        If _AdomdPivotTable Is Nothing Then
            ' Hides a tool tip left from an earlier move before leaving.
            Me.C1SuperTooltip.Hide(Me)
            Return
        End If

        GroupIndex = 0
        SeriesNumber = -1
        PointIndex = -1
        Distance = -1

        GPivotGraphChartGroup = Me.ChartGroups(GroupIndex)
        ChartRegion = Me.ChartRegionFromCoord(e.X, e.Y)

        Select Case ChartRegion
            Case C1.Win.C1Chart.ChartRegionEnum.Legend
                If Me.Legend.SeriesFromCoord(e.X, e.Y, GroupIndex, SeriesNumber) Then
                    If SeriesNumber < 0 Then
                        Return
                    ElseIf Me.PivotGraphData.Legends.Count > 0 AndAlso SeriesNumber < Me.PivotGraphData.Legends.Count Then
                        LegendLabel = Nothing
                        LegendLabel = Me.PivotGraphData.Legends(SeriesNumber)
                        If LegendLabel Is Nothing Then
                            Return
                        ElseIf LegendLabel.Index >= 0 Then
                            ToolTipString = _AdomdPivotTable.GetToolTipForGraphLegend(LegendLabel)
                        End If
                    End If
                End If

            Case C1.Win.C1Chart.ChartRegionEnum.PlotArea
                ' Same hit tolerance and row and column mapping as in OnPivotGraphMouseUp.
                FocusMode = C1.Win.C1Chart.CoordinateFocusEnum.YCoord
                IsStacked = GPivotGraphChartGroup.Stacked
                MaxDistance = 5

                Select Case GPivotGraphChartGroup.ChartType
                    Case C1.Win.C1Chart.Chart2DTypeEnum.Pie
                        MaxDistance = 0
                    Case C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        If Not IsStacked Then
                            FocusMode = C1.Win.C1Chart.CoordinateFocusEnum.XandYCoord
                            MaxDistance = 0
                        Else
                            MaxDistance = 0
                        End If
                End Select

                If Not GPivotGraphChartGroup.CoordToDataIndex(e.X, e.Y, FocusMode, SeriesNumber, PointIndex, Distance) Then
                    Exit Select
                End If

                If SeriesNumber < 0 OrElse PointIndex < 0 OrElse Distance > MaxDistance Then
                    Exit Select
                End If

                Row = -1
                Col = -1
                DataLabel = Nothing
                PivotGraphLegendLabel = Nothing
                OLAPPivotTable = _AdomdPivotTable

                Select Case OLAPPivotTable.MeasureAxis
                    Case PivotAxisIndex.NONE, PivotAxisIndex.COLUMNS
                        If Me.PivotGraphData.Legends.Count > 0 AndAlso Me.PivotGraphData.Legends.Count - 1 >= SeriesNumber Then
                            Row = Me.PivotGraphData.Legends(SeriesNumber).Index
                            PivotGraphLegendLabel = Me.PivotGraphData.Legends(SeriesNumber)
                        End If
                        If Me.PivotGraphData.DataLabels.Count > 0 AndAlso Me.PivotGraphData.DataLabels.Count - 1 >= PointIndex Then
                            Col = Me.PivotGraphData.DataLabels(PointIndex).Index
                            DataLabel = Me.PivotGraphData.DataLabels(PointIndex)
                        End If
                    Case PivotAxisIndex.ROWS
                        If Me.PivotGraphData.Legends.Count > 0 AndAlso Me.PivotGraphData.Legends.Count - 1 >= SeriesNumber Then
                            Row = Me.PivotGraphData.Legends(SeriesNumber).Index
                            PivotGraphLegendLabel = Me.PivotGraphData.Legends(SeriesNumber)
                        End If
                        If Me.PivotGraphData.DataLabels.Count > 0 AndAlso Me.PivotGraphData.DataLabels.Count - 1 >= PointIndex Then
                            Col = Me.PivotGraphData.DataLabels(PointIndex).Index
                            DataLabel = Me.PivotGraphData.DataLabels(PointIndex)
                        End If
                End Select

                If Row > -1 AndAlso Col > -1 Then
                    If PivotGraphLegendLabel Is Nothing Then
                        Exit Select
                    ElseIf DataLabel Is Nothing Then
                        Exit Select
                    ElseIf PivotGraphLegendLabel.Tag Is Nothing AndAlso DataLabel.Tag Is Nothing Then
                        ' With two untagged labels, the pivot table builds the text for the cell
                        ' at Row and Col.
                        ToolTipString = _AdomdPivotTable.GetToolTipForGraph(Row, Col)
                    Else
                        ' Otherwise at least one label has a Tag. A RangeRowMeasure on the legend
                        ' label gives a header with the measure image, with its caption put in
                        ' place of @Title.
                        RangeRowMeasure = Nothing
                        If PivotGraphLegendLabel.Tag.GetType Is GetType(RangeRowMeasure) Then
                            RangeRowMeasure = CType(PivotGraphLegendLabel.Tag, RangeRowMeasure)
                            ToolTipString = "<table><tr><td><parm><img src='res://Measure'></parm></td>"
                            ToolTipString &= "<td><parm></parm></td>"
                            ToolTipString &= "<td><b><parm>@Title</parm></b></td></tr></table>"
                            ToolTipString = Replace(ToolTipString, "@Title", RangeRowMeasure.Caption)
                        End If

                        ' A RangeRow on the data label adds a Value row, looked up in that row's
                        ' own measures by the legend measure's UniqueName, followed by the row's
                        ' member captions.
                        If Not RangeRowMeasure Is Nothing AndAlso DataLabel.Tag.GetType Is GetType(RangeRow) Then
                            RangeRow = CType(DataLabel.Tag, RangeRow)
                            RangeRowMeasure = RangeRow.RangeRowMeasures(RangeRowMeasure.UniqueName)

                            ' When the row has no measure of that name, the Value table is left
                            ' out, but the member captions are still added.
                            If Not RangeRowMeasure Is Nothing Then
                                ToolTipString &= "<table>"
                                PropertyTemplate = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                                PropertyTemplate = Replace(PropertyTemplate, "@PropertyName", "Value")
                                PropertyTemplate = Replace(PropertyTemplate, "@PropertyValue", RangeRowMeasure.FormattedValue)
                                ToolTipString &= PropertyTemplate
                                ToolTipString &= "</table>"
                            End If

                            'Add in the member names we are tooltiping on
                            MemberString = String.Empty
                            ' Captions are joined with a comma and a line break, so members Europe
                            ' and Sales give "Europe," followed by "Sales" on the next line.
                            For Each RangeRowMember In RangeRow.RangeRowMembers
                                If Not String.IsNullOrEmpty(MemberString) Then
                                    MemberString &= "," & vbCrLf
                                End If
                                MemberString &= RangeRowMember.Caption
                            Next

                            If Not String.IsNullOrEmpty(MemberString) Then
                                ' The member list follows the tables as plain text after
                                ' "Member(s) : ".
                                ToolTipString = ToolTipString & "Member(s) : " & MemberString
                            End If
                        End If
                    End If
                End If

                OLAPPivotTable = Nothing
        End Select

        ' The tool tip is shown at the current mouse position turned into control coordinates, not
        ' at the event's e.X and e.Y.
        If String.IsNullOrEmpty(ToolTipString) Then
            Me.C1SuperTooltip.Hide(Me)
        Else
            P = Me.PointToClient(MousePosition)
            Me.C1SuperTooltip.Show(ToolTipString, Me, P)
        End If
    End Sub

End Class
