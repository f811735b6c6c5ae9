' Shows a rich HTML tooltip for the rank chart as the mouse moves over it. The handler hit-tests
' the mouse position against the first chart group. It maps the hit series and point through the
' pivot graph data's legends and data labels to their indexes. It then picks a member from the
' rank trend table and reads that member's late-rank entry at the point's index. The title, a
' header row, a blank row and the entry's values go into one HTML string shown at the cursor, and
' an empty string hides the tooltip instead.
#Region "Compile Options"
Option Explicit On
Option Strict On
Option Compare Binary
#End Region

#Region "Imports"

Imports Cydalio.Common
Imports Cydalio.Common.Win
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Win
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions.BIAnalysis.Trend

Imports C1.Win.C1Chart

#End Region

#Region " CurrentMemberGraph "

Partial Public Class CurrentMemberGraph
    Inherits PivotGraph

#Region "Private Methods"

    '' OnMouseMoveRankData
    ''-------------------------------------------------------------------------------
    Private Sub OnMouseMoveRankData(ByVal MySender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim ChartGp As C1.Win.C1Chart.ChartGroup
        Dim Distance As Integer
        Dim PoinIndex As Integer
        Dim ActualChartRegion As C1.Win.C1Chart.ChartRegionEnum
        Dim LegendIndex As Integer
        Dim HtmlString As String
        Dim TooltipLocation As System.Drawing.Point
        Dim RankIndex As Integer
        Dim DataLabel As PivotGraphLabel
        Dim CoordFocus As CoordinateFocusEnum
        Dim Legend As PivotGraphLabel
        Dim MaxDistance As Integer
        Dim SerieIndex As Integer
        Dim IsStacked As Boolean
        ''
        Dim RSTableMember As Cydalio.BIAnalysis.RankStability.RSMember
        Dim RankTrendList As RankTrendTable
        Dim RSTable As Cydalio.BIAnalysis.RankStability.IRSMember
        Dim AReturnHtmlString As String
        Dim TimeRankValue As Cydalio.BIAnalysis.RankStability.IRSTimeMember
        ''

        LegendIndex = -1
        ' Minus one marks "no hit" so the index checks below reject the position if the hit test
        ' leaves these unchanged.
        PoinIndex = -1
        Distance = -1

        'Get grp, region, series, and point info for the current mouse location
        ChartGp = ChartGroups.Group0
        ActualChartRegion = ChartRegionFromCoord(e.X, e.Y)

        HtmlString = String.Empty

        ' Outside the plot area no case matches, so the string stays empty and the tooltip is
        ' hidden at the end.
        Select Case ActualChartRegion
            Case ChartRegionEnum.PlotArea
                If ChartGp Is Nothing Then
                    SuperTooltip.Hide(Me)
                    Exit Sub
                End If

                CoordFocus = CoordinateFocusEnum.YCoord
                IsStacked = ChartGp.Stacked
                ' Default tolerance of 5 for line-type charts hit-tested on Y only. A point 4 away
                ' is accepted and one 6 away is dropped.
                MaxDistance = 5

                ' Pie and bar charts use a tolerance of 0, so only a direct hit counts. Unstacked
                ' bars also test on both X and Y, so the cursor must be inside the bar itself.
                Select Case ChartGp.ChartType
                    Case Chart2DTypeEnum.Pie
                        MaxDistance = 0
                    Case Chart2DTypeEnum.Bar
                        If Not IsStacked Then
                            CoordFocus = CoordinateFocusEnum.XandYCoord
                            MaxDistance = 0
                        Else
                            MaxDistance = 0
                        End If
                End Select

                ' Exit Select still reaches the hide step at the end, because the HTML string is
                ' still empty.
                If Not ChartGp.CoordToDataIndex(e.X, e.Y, CoordFocus, LegendIndex, PoinIndex, Distance) Then
                    Exit Select
                End If

                If LegendIndex < 0 OrElse PoinIndex < 0 OrElse Distance > MaxDistance Then
                    Exit Select
                End If

                ' The chart's legend and point indexes are translated through the pivot graph data
                ' into the series and rank indexes used by the data model.
                SerieIndex = DirectCast(GetPivotGraphData(), Cydalio.Olap.Data.PivotGraphData).Legends(LegendIndex).Index
                RankIndex = DirectCast(GetPivotGraphData(), Cydalio.Olap.Data.PivotGraphData).DataLabels(PoinIndex).Index
                DataLabel = DirectCast(GetPivotGraphData(), Cydalio.Olap.Data.PivotGraphData).DataLabels(PoinIndex)
                Legend = DirectCast(GetPivotGraphData(), Cydalio.Olap.Data.PivotGraphData).Legends(LegendIndex)

                If Not (SerieIndex > -1 AndAlso RankIndex > -1) Then Exit Select

                If Legend Is Nothing Then Exit Select

                If DataLabel Is Nothing Then Exit Select

                RankTrendList = DirectCast(GetRankMemberList(), RankTrendTable)

                ' Exit Sub here, unlike Exit Select, skips the final hide step, so any tooltip
                ' already showing is left as it is.
                If RankTrendList Is Nothing Then Exit Sub

                If RankTrendList.TimeRankTable Is Nothing Then Exit Sub

                If RankTrendList.TimeRankTable.Periods Is Nothing Then Exit Sub

                If RankTrendList.TimeRankTable.Members Is Nothing Then Exit Sub

                RSTableMember = Nothing

                ' There is no early exit, so if several members are marked current, the last one
                ' in the list wins.
                For Each RSTable In RankTrendList.TimeRankTable.Members
                    If RSTable.IsCurrent Then
                        RSTableMember = DirectCast(RSTable, Cydalio.BIAnalysis.RankStability.RSMember)
                    End If
                Next

                ' Falls back to the first member when none is marked current; an empty member list
                ' leaves nothing to show.
                If RSTableMember = Nothing AndAlso RankTrendList.TimeRankTable.Members.Count > 0 Then
                    RSTableMember = DirectCast(RankTrendList.TimeRankTable.Members(0), Cydalio.BIAnalysis.RankStability.RSMember)
                End If

                If Not RSTableMember = Nothing Then
                    If RSTableMember.LateRank.Count <= 0 Then Exit Sub

                    ' The data label's index selects the entry in LateRank, so each chart point
                    ' shows the rank data at its own position.
                    TimeRankValue = RSTableMember.LateRank(RankIndex)

                    If TimeRankValue Is Nothing Then Exit Sub

                    ' The header is a one-row table with the member icon resource and the bold
                    ' member title substituted for @Title.
                    HtmlString &= "<table><tr><td><parm><img src='res://Member'></parm></td>"
                    HtmlString &= "<td><parm></parm></td>"
                    HtmlString &= "<td><b><parm>@Title</parm></b></td></tr></table>"
                    HtmlString = Replace(HtmlString, "@Title", RSTableMember.Title)
                    HtmlString &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
                    HtmlString &= "<table>"

                    ' Each row reuses one template with @PropertyName, @ActualValue and @TrendData
                    ' placeholders; this first row holds the bold column captions.
                    AReturnHtmlString = "<tr><td><b><parm>@PropertyName</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                    AReturnHtmlString = Replace(AReturnHtmlString, "@PropertyName", "Name")
                    AReturnHtmlString = Replace(AReturnHtmlString, "@ActualValue", "Relative Rank")
                    AReturnHtmlString = Replace(AReturnHtmlString, "@TrendData", "Rank Data")
                    HtmlString &= AReturnHtmlString

                    ' With all placeholders replaced by empty strings, this row acts as a blank
                    ' spacer between the captions and the data.
                    AReturnHtmlString = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                    AReturnHtmlString = Replace(AReturnHtmlString, "@PropertyName", "")
                    AReturnHtmlString = Replace(AReturnHtmlString, "@ActualValue", "")
                    AReturnHtmlString = Replace(AReturnHtmlString, "@TrendData", "")
                    HtmlString &= AReturnHtmlString

                    AReturnHtmlString = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                    AReturnHtmlString = Replace(AReturnHtmlString, "@PropertyName", TimeRankValue.PropertyName)
                    ' Both values use two decimals, a leading zero, no parentheses for negatives
                    ' and digit grouping, so 0.5 shows as 0.50.
                    AReturnHtmlString = Replace(AReturnHtmlString, "@ActualValue", FormatNumber(TimeRankValue.ActualValue, 2, TriState.True, TriState.False, TriState.True))
                    AReturnHtmlString = Replace(AReturnHtmlString, "@TrendData", FormatNumber(TimeRankValue.TrendData, 2, TriState.True, TriState.False, TriState.True))
                    HtmlString &= AReturnHtmlString

                    HtmlString &= "</table>"
                End If
        End Select

        ''show tooltip
        If String.IsNullOrEmpty(HtmlString) Then
            SuperTooltip.Hide(Me)
        Else
            ' The current screen mouse position is converted to this control's coordinates, so the
            ' tooltip appears at the cursor.
            TooltipLocation = PointToClient(MousePosition)
            SuperTooltip.Show(HtmlString, Me, TooltipLocation)
        End If

    End Sub

#End Region

End Class

#End Region
