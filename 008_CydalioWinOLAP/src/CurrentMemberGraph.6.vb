' Shows a rich tooltip while the mouse moves over a rank trend chart, describing the time point
' under the cursor for the current ranked member. The handler maps the mouse position to a chart
' region and then to a series and point index. It resolves the matching legend and data label from
' the graph's Data, and reads the rows query result of the RankTrendTable bound as DataSource. It
' picks the member flagged as current, or else the first member, and uses the data label's Index
' to choose one of its time members. That time member's name, actual value and trend value are
' written into a markup table for C1SuperTooltip, which is hidden whenever no text was built.
Imports C1.Win.C1Chart

Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.BIAnalysis
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls

Partial Public Class CurrentMemberGraph
    Inherits PivotGraph

#Region "Current Member Options"
#Region "Trend Table"
    ''' <summary>
    ''' Handles mouse movement over the chart and rebuilds the whole tooltip text on every call, so
    ''' nothing from an earlier hover is reused.
    ''' </summary>
    Private Sub OnMouseMoveTrendValues(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim ChartGroup1 As ChartGroup
        Dim PointIndex, SeriesIndex, Distance As Integer
        Dim ChartArea As ChartRegionEnum
        Dim TooltipText As String
        Dim point As System.Drawing.Point
        Dim DataPointIndex As Integer
        Dim DataLabel As PivotGraphLabel
        Dim pt As CoordinateFocusEnum
        Dim LegendLabel As PivotGraphLabel
        Dim MaxDistance As Integer
        Dim YCoordinateIndex As Integer
        Dim IsStacked As Boolean
        Dim currentMember As Cydalio.BIAnalysis.RankStability.RSMember
        Dim trendTable As RankTrendTable
        Dim TrendMember As Cydalio.BIAnalysis.RankStability.IRSMember
        Dim TrendValueTemplate As String
        Dim TimeMember As Cydalio.BIAnalysis.RankStability.IRSTimeMember

        ' The -1 values act as "nothing found" markers and stay in place if CoordToDataIndex does
        ' not fill them.
        SeriesIndex = -1
        PointIndex = -1
        Distance = -1

        ChartGroup1 = CType(Me.ChartGroups.Group0, ChartGroup)

        ChartArea = Me.ChartRegionFromCoord(e.X, e.Y)

        TooltipText = String.Empty

        Select Case ChartArea
            Case ChartRegionEnum.PlotArea
                ' Without a chart group no hit test is possible, so any visible tooltip is hidden
                ' before returning.
                If ChartGroup1 Is Nothing Then
                    Me.C1SuperTooltip.Hide(Me)
                    Return
                End If

                ' By default only the Y coordinate decides the hit, with a tolerance of 5 pixels.
                pt = CoordinateFocusEnum.YCoord
                IsStacked = ChartGroup1.Stacked
                MaxDistance = 5

                ' Pie and bar hits must lie exactly on a shape (distance 0), and an unstacked bar
                ' also needs both X and Y to match.
                Select Case ChartGroup1.ChartType
                    Case Chart2DTypeEnum.Pie
                        MaxDistance = 0
                    Case Chart2DTypeEnum.Bar
                        If Not IsStacked Then
                            pt = CoordinateFocusEnum.XandYCoord
                            MaxDistance = 0
                        Else
                            MaxDistance = 0
                        End If
                End Select

                If ChartGroup1.CoordToDataIndex(e.X, e.Y, pt, SeriesIndex, PointIndex, Distance) Then
                    ' A hit counts only when both indices are valid and the distance is within
                    ' tolerance; on a line chart a distance of 4 is accepted while 6 is rejected.
                    If Not (SeriesIndex < 0 OrElse PointIndex < 0 OrElse Distance > MaxDistance) Then
                        ' Index is the label's own stored index, not its position in the
                        ' collection, and DataPointIndex later selects the time member.
                        YCoordinateIndex = Me.Data.Legends(SeriesIndex).Index
                        DataPointIndex = Me.Data.DataLabels(PointIndex).Index
                        DataLabel = Me.Data.DataLabels(PointIndex)
                        LegendLabel = Me.Data.Legends(SeriesIndex)

                        If YCoordinateIndex > -1 AndAlso DataPointIndex > -1 Then
                            If LegendLabel IsNot Nothing Then
                                If DataLabel IsNot Nothing Then
                                    ' Each check below returns early, leaving the tooltip as it
                                    ' was, when the source table or its query result is
                                    ' incomplete.
                                    trendTable = CType(Me.DataSource, RankTrendTable)

                                    If trendTable Is Nothing Then
                                        Return
                                    End If

                                    If trendTable.RowsQueryResult Is Nothing Then
                                        Return
                                    End If

                                    If trendTable.RowsQueryResult.Tuples Is Nothing Then
                                        Return
                                    End If

                                    If trendTable.RowsQueryResult.Members Is Nothing Then
                                        Return
                                    End If

                                    currentMember = Nothing

                                    ' The loop does not stop at the first match, so if several
                                    ' members are flagged current the last one wins.
                                    For Each TrendMember In trendTable.RowsQueryResult.Members
                                        If TrendMember.IsCurrent Then
                                            currentMember = DirectCast(TrendMember, Cydalio.BIAnalysis.RankStability.RSMember)
                                        End If
                                    Next

                                    ' With no member flagged current, the first row member stands
                                    ' in.
                                    If currentMember Is Nothing Then
                                        currentMember = DirectCast(trendTable.RowsQueryResult.Members(0), Cydalio.BIAnalysis.RankStability.RSMember)
                                    End If

                                    If currentMember IsNot Nothing Then
                                        ' A member with no time members has no data to show for
                                        ' any point.
                                        If currentMember.Members.Count <= 0 Then
                                            Return
                                        End If

                                        ' This relies on the data label's Index lining up with the
                                        ' position of the time point in the current member's
                                        ' Members list.
                                        TimeMember = currentMember.Members(DataPointIndex)

                                        If TimeMember Is Nothing Then
                                            Return
                                        End If

                                        ' The header holds the Member resource image and the
                                        ' caption; the @Title placeholder is filled right after
                                        ' the header markup is built.
                                        TooltipText = TooltipText & "<table><tr><td><parm><img src='res://Member'></parm></td>"
                                        TooltipText = TooltipText & "<td><parm></parm></td>"
                                        TooltipText = TooltipText & "<td><b><parm>@Title</parm></b></td></tr></table>"
                                        TooltipText = Replace(TooltipText, "@Title", currentMember.Caption)
                                        TooltipText = TooltipText & "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"
                                        TooltipText = TooltipText & "<table>"

                                        ' Bold column heading row labelled Name, Actual Value and
                                        ' Trend Value.
                                        TrendValueTemplate = "<tr><td><b><parm>@PropertyName</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                                        TrendValueTemplate = Replace(TrendValueTemplate, "@PropertyName", "Name")
                                        TrendValueTemplate = Replace(TrendValueTemplate, "@ActualValue", "Actual Value")
                                        TrendValueTemplate = Replace(TrendValueTemplate, "@TrendData", "Trend Value")
                                        TooltipText = TooltipText & TrendValueTemplate

                                        ' Row with every placeholder replaced by an empty string,
                                        ' giving a blank spacer line under the headings.
                                        TrendValueTemplate = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                                        TrendValueTemplate = Replace(TrendValueTemplate, "@PropertyName", "")
                                        TrendValueTemplate = Replace(TrendValueTemplate, "@ActualValue", "")
                                        TrendValueTemplate = Replace(TrendValueTemplate, "@TrendData", "")
                                        TooltipText = TooltipText & TrendValueTemplate

                                        ' The value row formats numbers with 2 decimals, a leading
                                        ' zero, a minus sign rather than parentheses, and digit
                                        ' grouping, so 1234.5 shows as 1,234.50 under a culture
                                        ' that groups with commas.
                                        TrendValueTemplate = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                                        TrendValueTemplate = Replace(TrendValueTemplate, "@PropertyName", TimeMember.Name)
                                        TrendValueTemplate = Replace(TrendValueTemplate, "@ActualValue", FormatNumber(TimeMember.ActualValue, 2, TriState.True, TriState.False, TriState.True))
                                        TrendValueTemplate = Replace(TrendValueTemplate, "@TrendData", FormatNumber(TimeMember.TrendData, 2, TriState.True, TriState.False, TriState.True))
                                        TooltipText = TooltipText & TrendValueTemplate

                                        TooltipText = TooltipText & "</table>"
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
        End Select

        ' Empty text means the cursor is outside the plot area or did not hit a valid point, so
        ' the tooltip is hidden.
        If String.IsNullOrEmpty(TooltipText) Then
            Me.C1SuperTooltip.Hide(Me)
        Else
            ' The screen mouse position is converted to client coordinates because Show places the
            ' tooltip relative to this control.
            point = Me.PointToClient(Control.MousePosition)
            Me.C1SuperTooltip.Show(TooltipText, Me, point)
        End If

    End Sub

#End Region

#End Region

End Class
