' Shows an HTML tooltip while the mouse moves over the rank-trend chart. The cursor is mapped to a
' series and a point, and the point's label ID picks a time entry of the selected rank-stability
' member. That entry's name, actual value and rank data fill a small table. When no label is
' built, the tooltip is hidden.
Imports Cydalio.Olap.Utility
Imports C1.Win.C1Chart
Imports Cydalio.Olap.Data
Imports Cydalio.BIAnalysis.Data
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Common

Partial Public Class CurrentMemberGraph
    Inherits PivotGraph

    Private Sub OnMouseMoveTrendRank(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim ChartGroup As ChartGroup
        Dim distance As Integer, dataIndex As Integer
        Dim hitTest As ChartRegionEnum
        Dim seriesIndex As Integer
        Dim label As String
        Dim P As Point
        Dim YearIndex As Integer
        Dim lb As PivotGraphLabel
        Dim oldFocus As CoordinateFocusEnum
        Dim PivotDataLegend As PivotGraphLabel
        Dim maxDistance As Integer, LegendIndex As Integer
        Dim isStacked As Boolean
        Dim RankStabilityMember As RSMember
        Dim rankTable As RankTrendTable
        Dim troop As String
        Dim TimeRS As IRSTimeMember

        ' The value -1 marks "nothing found"; CoordToDataIndex overwrites these through its
        ' arguments when it finds a point.
        seriesIndex = -1
        dataIndex = -1
        distance = -1
        ChartGroup = ChartGroups.Group0
        hitTest = ChartRegionFromCoord(e.X, e.Y)
        label = String.Empty

        Select Case hitTest
            Case ChartRegionEnum.PlotArea
                If ChartGroup Is Nothing Then
                    ToolTipChart.Hide(Me)
                    Exit Sub
                End If

                ' By default a point matches on Y only, up to 5 away. Pie and bar charts need an
                ' exact hit (distance 0), and unstacked bars also match on X.
                oldFocus = CoordinateFocusEnum.YCoord
                isStacked = ChartGroup.Stacked
                maxDistance = 5

                Select Case ChartGroup.ChartType
                    Case Chart2DTypeEnum.Pie
                        maxDistance = 0
                    Case Chart2DTypeEnum.Bar
                        If Not isStacked Then
                            oldFocus = CoordinateFocusEnum.XandYCoord
                            maxDistance = 0
                        Else
                            maxDistance = 0
                        End If
                End Select

                ' Group0 is tried first, then Group1. If both fail, label stays empty, so the
                ' tooltip is hidden.
                If Not ChartGroup.CoordToDataIndex(e.X, e.Y, oldFocus, seriesIndex, dataIndex, distance) Then
                    If Not ChartGroups.Group1.CoordToDataIndex(e.X, e.Y, oldFocus, seriesIndex, dataIndex, distance) Then Exit Select
                End If

                ' A Group0 result that is invalid or farther than maxDistance is retried on
                ' Group1. That retry's distance is not compared with maxDistance again.
                If seriesIndex < 0 OrElse dataIndex < 0 OrElse distance > maxDistance Then
                    If Not ChartGroups.Group1.CoordToDataIndex(e.X, e.Y, oldFocus, seriesIndex, dataIndex, distance) Then Exit Select
                End If

                ' The series index selects the legend and the data index selects the data label;
                ' their IDs drive the lookup below.
                LegendIndex = GraphData.Legends(seriesIndex).ID
                YearIndex = GraphData.DataLabels(dataIndex).ID
                lb = GraphData.DataLabels(dataIndex)
                PivotDataLegend = GraphData.Legends(seriesIndex)

                If Not (LegendIndex > -1 AndAlso YearIndex > -1) Then Exit Select
                If PivotDataLegend Is Nothing Then Exit Select
                If lb Is Nothing Then Exit Select

                ' Missing rank data leaves with Exit Sub rather than Exit Select, so the tooltip
                ' is neither shown nor hidden and keeps its current state.
                rankTable = RankTable
                If rankTable Is Nothing Then Exit Sub
                If rankTable.RankStability Is Nothing Then Exit Sub
                If rankTable.RankStability.TimeTable Is Nothing Then Exit Sub
                If rankTable.RankStability.RSTable Is Nothing Then Exit Sub

                RankStabilityMember = Nothing
                ' The loop does not stop at a match, so with several selected members the last one
                ' wins. With none selected, the first entry is used.
                For Each r As IRSMember In rankTable.RankStability.RSTable
                    If r.IsSelected Then
                        RankStabilityMember = CType(r, RSMember)
                    End If
                Next

                If RankStabilityMember Is Nothing Then
                    RankStabilityMember = CType(rankTable.RankStability.RSTable(0), RSMember)
                End If

                If Not RankStabilityMember Is Nothing Then
                    If RankStabilityMember.RSTable.Count <= 0 Then Exit Sub

                    ' The data label's ID is used directly as the position in the member's time
                    ' table; for example, label ID 3 reads RSTable(3).
                    TimeRS = RankStabilityMember.RSTable(YearIndex)
                    If TimeRS Is Nothing Then Exit Sub

                    ' The header holds a member icon, an empty cell and the member name in bold,
                    ' followed by a grey rule.
                    label = label & "<table><tr><td><parm><img src='res://Member'></parm></td>"
                    label = label & "<td><parm></parm></td>"
                    label = label & "<td><b><parm>@Title</parm></b></td></tr></table>"
                    label = Replace(label, "@Title", RankStabilityMember.Name)

                    label = label & "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
                    label = label & "<table>"

                    ' Each row template is filled by Replace. The first row gives the column
                    ' captions and the second, all blank, acts as a spacer.
                    troop = "<tr><td><b><parm>@PropertyName</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                    troop = Replace(troop, "@PropertyName", "Name")
                    troop = Replace(troop, "@ActualValue", "Relative Rank")
                    troop = Replace(troop, "@TrendData", "Rank Data")
                    label = label & troop

                    troop = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                    troop = Replace(troop, "@PropertyName", "")
                    troop = Replace(troop, "@ActualValue", "")
                    troop = Replace(troop, "@TrendData", "")
                    label = label & troop

                    troop = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                    troop = Replace(troop, "@PropertyName", TimeRS.Name)
                    ' Values get two decimals, a leading zero, a minus sign for negatives and
                    ' digit grouping; 1234.5 becomes 1,234.50 where the culture groups with
                    ' commas.
                    troop = Replace(troop, "@ActualValue", FormatNumber(TimeRS.ActualValue, 2, TriState.True, TriState.False, TriState.True))
                    troop = Replace(troop, "@TrendData", FormatNumber(TimeRS.RankData, 2, TriState.True, TriState.False, TriState.True))
                    label = label & troop

                    label = label & "</table>"
                End If
        End Select

        ' An empty label covers regions outside the plot area and every Exit Select path.
        If String.IsNullOrEmpty(label) Then
            ToolTipChart.Hide(Me)
        Else
            ' Control.MousePosition is in screen coordinates, so it is converted to this control's
            ' client space first.
            P = PointToClient(Control.MousePosition)
            ToolTipChart.Show(label, Me, P)
        End If
    End Sub

End Class
