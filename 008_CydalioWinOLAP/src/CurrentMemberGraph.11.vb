' Shows an HTML tooltip for a rank trend chart while the mouse moves over its plot area. The
' cursor is mapped to legend, series and group indices through the first chart group. The member
' flagged as current in the rank analysis is chosen, or the first member if none is flagged. The
' series' index then picks one of that member's time values. The tooltip shows the member name as
' a title, a header row, a blank row, and one row with the time value's name, actual value and
' rank. In any other region, or when a lookup fails, the HTML stays empty and the tooltip is
' hidden.
Imports C1.Win.C1Chart
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Olap.Data

Partial Public Class CurrentMemberGraph
    Inherits PivotGraph

    Private Sub OnMouseMoveRankTrend(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim cg As ChartGroup
        Dim ptiLegend As Integer = -1
        Dim ptiSeries As Integer = -1
        Dim ptiGroup As Integer = -1
        Dim region As ChartRegionEnum
        Dim HTML As String
        Dim Position As Point
        Dim iCurrent As Integer
        Dim pglabel As PivotGraphLabel
        Dim FocusType As CoordinateFocusEnum
        Dim pglegend As PivotGraphLabel
        Dim iMaxProp As Integer
        Dim propindex As Integer
        Dim mStacked As Boolean
        Dim p As RSMember
        Dim RankTrend As RankTrendTable
        Dim propnames As String

        cg = Me.ChartGroups.Group0

        region = Me.ChartRegionFromCoord(e.X, e.Y)

        HTML = String.Empty

        Select Case region

            ' Legend, label and axis regions add nothing, so HTML stays empty and the tooltip is
            ' hidden at the end.
            Case ChartRegionEnum.Legend, ChartRegionEnum.ChartLabel, ChartRegionEnum.XAxis, ChartRegionEnum.YAxis, ChartRegionEnum.Y2Axis

            Case ChartRegionEnum.PlotArea

                If cg Is Nothing Then
                    ToolTip.Hide(Me)
                    Exit Sub
                End If

                FocusType = CoordinateFocusEnum.YCoord
                mStacked = cg.Stacked
                ' iMaxProp is the highest group index that gets a tooltip. Other chart types
                ' accept groups 0 to 5, while pie and bar charts accept only group 0. For example,
                ' a ptiGroup of 3 passes on a line chart but skips the tooltip on a pie chart.
                iMaxProp = 5

                Select Case cg.ChartType
                    Case Chart2DTypeEnum.Pie
                        iMaxProp = 0
                    Case Chart2DTypeEnum.Bar
                        If Not mStacked Then
                            ' Unstacked bars are matched on both coordinates, so the cursor has to
                            ' be over a bar and not just at its height.
                            FocusType = CoordinateFocusEnum.XandYCoord
                            iMaxProp = 0
                        Else
                            iMaxProp = 0
                        End If
                End Select

                ' Leaving the Select with HTML empty hides any visible tooltip.
                If Not cg.CoordToDataIndex(e.X, e.Y, FocusType, ptiLegend, ptiSeries, ptiGroup) Then Exit Select

                If ptiLegend < 0 OrElse ptiSeries < 0 OrElse ptiGroup > iMaxProp Then Exit Select

                ' A negative SeriesOrGroupIndex on either the legend or the data label skips the
                ' tooltip at the check below.
                propindex = Me.Data.Legends(ptiLegend).SeriesOrGroupIndex
                iCurrent = Me.Data.DataLabels(ptiSeries).SeriesOrGroupIndex

                pglabel = Me.Data.DataLabels(ptiSeries)
                pglegend = Me.Data.Legends(ptiLegend)

                If propindex > -1 AndAlso iCurrent > -1 Then

                    If pglegend Is Nothing Then Exit Select

                    If pglabel Is Nothing Then Exit Select

                    RankTrend = Me.RankTrend

                    If RankTrend Is Nothing Then Exit Select
                    If RankTrend.Analysis Is Nothing Then Exit Select
                    If RankTrend.Analysis.TimePeriods Is Nothing Then Exit Select
                    If RankTrend.Analysis.Members Is Nothing Then Exit Select

                    p = Nothing

                    ' The loop never stops early, so if several members report IsCurrent, the last
                    ' one wins.
                    For Each rsm As IRSMember In RankTrend.Analysis.Members
                        If rsm.IsCurrent Then
                            p = CType(rsm, RSMember)
                        End If
                    Next

                    If p Is Nothing Then
                        p = CType(RankTrend.Analysis.Members(0), RSMember)
                    End If

                    If Not p Is Nothing Then

                        If p.TimeValues.Count <= 0 Then Exit Select

                        ' iCurrent, the data label's series index, selects the time period within
                        ' the member's time values.
                        Dim tmember As IRSTimeMember = p.TimeValues(iCurrent)

                        If tmember Is Nothing Then Exit Select

                        HTML = HTML & "<table><tr><td><parm><img src='res://Member'></parm></td>"
                        HTML = HTML & "<td><parm></parm></td>"
                        HTML = HTML & "<td><b><parm>@Title</parm></b></td></tr></table>"
                        ' The placeholder is replaced only after the title table is built, so the
                        ' member name lands in the bold title cell.
                        HTML = Replace(HTML, "@Title", p.Name)
                        HTML = HTML & "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
                        HTML = HTML & "<table>"

                        propnames = "<tr><td><b><parm>@PropertyName</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                        propnames = Replace(propnames, "@PropertyName", "Name")
                        ' The column holding the actual value is headed "Relative Rank" and the
                        ' rank column is headed "Rank Data".
                        propnames = Replace(propnames, "@ActualValue", "Relative Rank")
                        propnames = Replace(propnames, "@TrendData", "Rank Data")
                        HTML = HTML & propnames

                        propnames = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                        ' All placeholders are blanked, giving an empty spacer row between the
                        ' headers and the data.
                        propnames = Replace(propnames, "@PropertyName", "")
                        propnames = Replace(propnames, "@ActualValue", "")
                        propnames = Replace(propnames, "@TrendData", "")
                        HTML = HTML & propnames

                        propnames = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                        propnames = Replace(propnames, "@PropertyName", tmember.Name)
                        ' Both numbers use two decimals, a leading zero, a minus sign rather than
                        ' parentheses, and grouped digits; for example 0.5 gives "0.50".
                        propnames = Replace(propnames, "@ActualValue", FormatNumber(tmember.ActualValue, 2, TriState.True, TriState.False, TriState.True))
                        propnames = Replace(propnames, "@TrendData", FormatNumber(tmember.Rank, 2, TriState.True, TriState.False, TriState.True))
                        HTML = HTML & propnames

                        HTML = HTML & "</table>"
                    End If

                End If

        End Select

        If String.IsNullOrEmpty(HTML) Then
            ToolTip.Hide(Me)
            Exit Sub
        End If

        ' The position comes from the current screen cursor converted to client coordinates, not
        ' from e.X and e.Y.
        Position = Me.PointToClient(Control.MousePosition)

        ToolTip.Show(HTML, Me, Position)
    End Sub

End Class
