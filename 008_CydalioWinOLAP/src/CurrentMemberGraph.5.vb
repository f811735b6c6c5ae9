' Shows a rich tooltip over the chart's plot area as the mouse moves, describing one time period
' of a rank stability member at the hovered point. The handler hit-tests the cursor against the
' first chart group, then maps the series and point indices through the graph data's legends and
' data labels. It reads the rank trend table bound as the data source to choose a member and one
' of its time members. From these it builds an HTML fragment with the member name and a row of
' actual and trend values, and hides the tooltip when the hit test yields nothing.
Imports C1.Win.C1Chart
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Olap.Data

Partial Public Class CurrentMemberGraph
    Inherits PivotGraph

    Private Sub OnMouseMoveActualValues(ByVal MySender As System.Object, ByVal e As MouseEventArgs)
        Dim chg As ChartGroup
        Dim distance As Integer
        Dim pointIndex As Integer
        Dim region As ChartRegionEnum
        Dim seriesIndex As Integer
        Dim html As String
        Dim loc As Point
        Dim dataIndex As Integer
        Dim dlab As PivotGraphLabel
        Dim cfocus As CoordinateFocusEnum
        Dim legLab As PivotGraphLabel
        Dim maxDistance As Integer
        Dim legendIndex As Integer
        Dim isStacked As Boolean

        Dim rsMbr As RSMember
        Dim rt As RankTrendTable
        Dim itm As IRSMember
        Dim str As String
        Dim tm As IRSTimeMember

        ' The -1 sentinels make the later ">= 0" checks fail if CoordToDataIndex leaves these
        ' values unset.
        seriesIndex = -1
        pointIndex = -1
        distance = -1

        chg = Me.ChartGroups.Group0
        ' Only the PlotArea case builds content; any other region leaves html empty, so the
        ' tooltip is hidden at the end.
        region = Me.ChartRegionFromCoord(e.X, e.Y)
        html = String.Empty

        Select Case region
            Case ChartRegionEnum.PlotArea
                If chg Is Nothing Then
                    Me.C1SuperTooltip.Hide(Me)
                    Exit Sub
                End If

                ' By default a point matches on Y within 5 pixels; pie and bar charts use
                ' tolerance 0, so the cursor must be on the slice or bar itself.
                cfocus = CoordinateFocusEnum.YCoord
                isStacked = chg.Stacked
                maxDistance = 5

                Select Case chg.ChartType
                    Case Chart2DTypeEnum.Pie
                        maxDistance = 0
                    Case Chart2DTypeEnum.Bar
                        If Not isStacked Then
                            ' Unstacked bars sit side by side, so both X and Y are needed to tell
                            ' which series' bar is under the cursor.
                            cfocus = CoordinateFocusEnum.XandYCoord
                            maxDistance = 0
                        Else
                            maxDistance = 0
                        End If
                End Select

                If chg.CoordToDataIndex(e.X, e.Y, cfocus, seriesIndex, pointIndex, distance) Then
                    ' For example, a distance of 3 passes for a line chart (limit 5) but fails for
                    ' a bar or pie (limit 0).
                    If seriesIndex >= 0 AndAlso pointIndex >= 0 AndAlso distance <= maxDistance Then

                        ' Legends are indexed by series and DataLabels by point; their Index
                        ' values map the chart position to the underlying data, and -1 is rejected
                        ' below.
                        legendIndex = CType(Me.GraphData, PivotGraphData).Legends(seriesIndex).Index
                        dataIndex = CType(Me.GraphData, PivotGraphData).DataLabels(pointIndex).Index
                        dlab = CType(Me.GraphData, PivotGraphData).DataLabels(pointIndex)
                        legLab = CType(Me.GraphData, PivotGraphData).Legends(seriesIndex)

                        If legendIndex > -1 AndAlso dataIndex > -1 Then
                            If legLab IsNot Nothing Then
                                If dlab IsNot Nothing Then

                                    rt = CType(Me.DataSource, RankTrendTable)
                                    If rt Is Nothing Then Exit Sub
                                    If rt.Stability Is Nothing Then Exit Sub
                                    If rt.Stability.Periods Is Nothing Then Exit Sub
                                    If rt.Stability.Members Is Nothing Then Exit Sub

                                    rsMbr = Nothing
                                    ' The loop does not stop at a match, so if several members are
                                    ' selected the last one wins.
                                    For Each itm In rt.Stability.Members
                                        If itm.IsSelected Then
                                            rsMbr = CType(itm, RSMember)
                                        End If
                                    Next

                                    If rsMbr Is Nothing Then
                                        ' With no selected member, the first member in the
                                        ' collection is shown.
                                        rsMbr = CType(rt.Stability.Members(0), RSMember)
                                    End If

                                    If rsMbr IsNot Nothing Then
                                        ' The data label's Index is used directly as the position
                                        ' within the member's time members.
                                        If rsMbr.RSTimeMembers.Count <= 0 Then Exit Sub

                                        'Find DataIndex
                                        tm = rsMbr.RSTimeMembers(dataIndex)
                                        If tm Is Nothing Then Exit Sub

                                        ' The fragment has three parts: a header with the member
                                        ' image resource and name, a grey rule, and a table of
                                        ' values.
                                        html = html & "<table><tr><td><parm><img src='res://Member'></parm></td>"
                                        html = html & "<td><parm></parm></td>"
                                        html = html & "<td><b><parm>@Title</parm></b></td></tr></table>"
                                        html = Replace(html, "@Title", rsMbr.Name)

                                        html = html & "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"

                                        html = html & "<table>"

                                        ' Header row with the column captions.
                                        str = "<tr><td><b><parm>@PropertyName</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                                        str = Replace(str, "@PropertyName", "Name")
                                        str = Replace(str, "@ActualValue", "Actual Value")
                                        str = Replace(str, "@TrendData", "Trend Value")
                                        html = html & str

                                        ' Every placeholder becomes an empty string, giving a
                                        ' blank spacer row between the captions and the values.
                                        str = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                                        str = Replace(str, "@PropertyName", "")
                                        str = Replace(str, "@ActualValue", "")
                                        str = Replace(str, "@TrendData", "")
                                        html = html & str

                                        str = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                                        str = Replace(str, "@PropertyName", tm.Name)
                                        ' FormatNumber gives 2 decimals, a leading zero, a minus
                                        ' sign instead of parentheses, and digit grouping; for
                                        ' example 1234.5 becomes "1,234.50" under an en-US
                                        ' culture.
                                        str = Replace(str, "@ActualValue", FormatNumber(tm.ActualValue, 2, TriState.True, TriState.False, TriState.True))
                                        str = Replace(str, "@TrendData", FormatNumber(tm.TrendData, 2, TriState.True, TriState.False, TriState.True))
                                        html = html & str

                                        html = html & "</table>"
                                    End If

                                End If
                            End If
                        End If

                    End If
                End If
        End Select

        ' An empty fragment means no valid point was hit, so any visible tooltip is removed.
        If String.IsNullOrEmpty(html) Then
            Me.C1SuperTooltip.Hide(Me)
            Exit Sub
        End If

        ' Control.MousePosition is in screen coordinates; PointToClient converts it to this
        ' control's coordinates for Show.
        loc = Me.PointToClient(Control.MousePosition)
        Me.C1SuperTooltip.Show(html, Me, loc)
    End Sub

End Class
