' Shows a rich tooltip for the point under the mouse on a rank-trend chart. The mouse-move handler
' hit-tests the cursor against the first chart group and, if needed, the second. It maps the hit
' series and point to legend and data-label columns, then picks the current member from the trend
' table's rank-stability data columns. That member's item for the hovered time column is rendered
' as an HTML-like table and shown in SuperTooltip. The tooltip is hidden only when the markup is
' still empty at the end; the earlier Exit Sub paths leave it as it was.
Imports Cydalio.BIAnalysis.RankStability

''' <summary>
''' Graph for a specific Member of the cube.
''' </summary>
Partial Public Class CurrentMemberGraph
    Inherits PivotGraph

#Region "Private Method"
    Private Sub OnMouseMoveTrendData(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim chartGroup As C1.Win.C1Chart.ChartGroup
        Dim distance As Integer, pointIndex As Integer
        Dim chartRegion As C1.Win.C1Chart.ChartRegionEnum
        Dim seriesIndex As Integer
        Dim val As String
        Dim point As System.Drawing.Point
        Dim timeIndex As Integer
        Dim dataLabel As Cydalio.Olap.Data.PivotGraphLabel
        Dim focus As C1.Win.C1Chart.CoordinateFocusEnum
        Dim legendLabel As Cydalio.Olap.Data.PivotGraphLabel
        Dim maxDistance As Integer, legendIndex As Integer
        Dim stacked As Boolean
        Dim member As RSMember
        Dim trendData As RankTrendTable
        Dim item As IRSMember
        Dim rowData As String
        Dim timeMember As IRSTimeMember
        Dim isHit As Boolean

        ' CoordToDataIndex fills these ByRef, so -1 marks "no series, point or distance found"
        ' until a hit test succeeds.
        seriesIndex = -1
        pointIndex = -1
        distance = -1

        chartGroup = CType(Me.ChartGroups.Group0, C1.Win.C1Chart.ChartGroup)

        chartRegion = Me.ChartRegionFromCoord(e.X, e.Y)

        val = String.Empty

        ' Start to create the tool tip
        Select Case chartRegion
            ' Only the plot area can produce a tooltip; any other region leaves val empty, which
            ' hides the tooltip below.
            Case C1.Win.C1Chart.ChartRegionEnum.PlotArea
                If chartGroup Is Nothing Then
                    MyBase.SuperTooltip.Hide(Me)
                    Exit Sub
                End If

                ' By default a point counts as hit within 5 pixels measured along Y. For example,
                ' with a line chart, a cursor 4 pixels from a point is accepted, while one 7
                ' pixels away falls through to the second group. Pie and bar charts use 0, so the
                ' cursor must be on the shape itself, and unstacked bars also measure in both X
                ' and Y.
                focus = C1.Win.C1Chart.CoordinateFocusEnum.YCoord
                stacked = chartGroup.Stacked
                maxDistance = 5

                Select Case chartGroup.ChartType
                    Case C1.Win.C1Chart.Chart2DTypeEnum.Pie
                        maxDistance = 0
                    Case C1.Win.C1Chart.Chart2DTypeEnum.Bar
                        If Not stacked Then
                            focus = C1.Win.C1Chart.CoordinateFocusEnum.XandYCoord
                            maxDistance = 0
                        Else
                            maxDistance = 0
                        End If
                End Select

                ' Try the first chart, then the second chart for trending data
                If chartGroup.CoordToDataIndex(e.X, e.Y, focus, seriesIndex, pointIndex, distance) OrElse _
                    Me.ChartGroups.Group1.CoordToDataIndex(e.X, e.Y, focus, seriesIndex, pointIndex, distance) Then
                    ' If the first group's match is unusable (negative index or farther than
                    ' maxDistance), the second group is tried and its result is taken as the hit
                    ' without a distance check. If both tests fail, isHit keeps its default of
                    ' False.
                    If seriesIndex < 0 OrElse pointIndex < 0 OrElse distance > maxDistance Then
                        isHit = Me.ChartGroups.Group1.CoordToDataIndex(e.X, e.Y, focus, seriesIndex, pointIndex, distance)
                    Else
                        isHit = True
                    End If
                End If

                If isHit Then
                    ' GetColumnNumberOfLabel turns a label into a column number, where -1 means
                    ' not found; both numbers are checked just below.
                    legendIndex = GetColumnNumberOfLabel(MyBase.thisPivotGraphData.Legends(seriesIndex))
                    timeIndex = GetColumnNumberOfLabel(MyBase.thisPivotGraphData.DataLabels(pointIndex))
                    dataLabel = MyBase.thisPivotGraphData.DataLabels(pointIndex)
                    legendLabel = MyBase.thisPivotGraphData.Legends(seriesIndex)

                    If legendIndex > -1 AndAlso timeIndex > -1 Then
                        If legendLabel IsNot Nothing AndAlso dataLabel IsNot Nothing Then
                            ' The tooltip needs the trend table, its rank-stability data, the time
                            ' members and the data columns; if any is missing, the handler returns
                            ' without touching the tooltip.
                            trendData = CType(Me.ChartTrend2ColumnData, RankTrendTable)
                            If trendData Is Nothing Then Exit Sub
                            If trendData.RankStability Is Nothing Then Exit Sub
                            If trendData.RankStability.TimeMembers Is Nothing Then Exit Sub
                            If trendData.RankStability.DataColumns Is Nothing Then Exit Sub

                            ' Get the current member
                            member = Nothing
                            ' The loop does not stop at the first match, so if several columns are
                            ' flagged as current, the last one wins.
                            For Each item In trendData.RankStability.DataColumns
                                If item.IsCurrentMember Then
                                    member = CType(item, RSMember)
                                End If
                            Next

                            ' With no flagged member, the first data column is shown instead.
                            If member Is Nothing Then
                                member = CType(trendData.RankStability.DataColumns(0), RSMember)
                            End If

                            If member IsNot Nothing Then
                                If member.Items.Count <= 0 Then Exit Sub

                                ' timeIndex, which comes from the hovered data label's column,
                                ' indexes the member's items directly, so item order has to match
                                ' column order.
                                timeMember = member.Items(timeIndex)
                                If timeMember Is Nothing Then Exit Sub

                                ' Member Title
                                val &= "<table><tr><td><parm><img src='res://Member'></parm></td>"
                                val &= "<td><parm></parm></td>"
                                val &= "<td><b><parm>@Title</parm></b></td></tr></table>"
                                ' The member name is placed into the title cell after the markup
                                ' is built.
                                val = Replace(val, "@Title", member.Name)
                                val &= "<parm><hr noshade size=1 style='margin:2' color=#808080></parm>"

                                val &= "<table>"

                                ' Header Row
                                rowData = "<tr><td><b><parm>@PropertyName</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                                ' The header row labels the three columns.
                                rowData = Replace(rowData, "@PropertyName", "Name")
                                rowData = Replace(rowData, "@ActualValue", "Actual Value")
                                rowData = Replace(rowData, "@TrendData", "Trend Value")
                                val &= rowData

                                ' Empty Row
                                rowData = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"
                                ' A blank spacer row separates the header from the data.
                                rowData = Replace(rowData, "@PropertyName", "")
                                rowData = Replace(rowData, "@ActualValue", "")
                                rowData = Replace(rowData, "@TrendData", "")
                                val &= rowData

                                ' Time Member Row
                                rowData = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>&nbsp;&nbsp;&nbsp;@ActualValue</parm></b></td><td><b><parm>&nbsp;&nbsp;&nbsp;@TrendData</parm></b></td></tr>"

                                ' Name
                                rowData = Replace(rowData, "@PropertyName", timeMember.Name)

                                ' Current Value
                                rowData = Replace(rowData, "@ActualValue", FormatNumber(timeMember.CurrentValue, 2, TriState.True, TriState.False, TriState.True))

                                ' Trend Value
                                rowData = Replace(rowData, "@TrendData", FormatNumber(timeMember.Maximum, 2, TriState.True, TriState.False, TriState.True))

                                ' The row shows the time member's name, its CurrentValue as the
                                ' actual value, and its Maximum as the trend value. Both numbers
                                ' are formatted to 2 decimals with a leading zero, no parentheses
                                ' for negatives and digit grouping; in en-US, 1234.5 becomes
                                ' "1,234.50".
                                val &= rowData
                                val &= "</table>"
                            End If
                        End If
                    End If
                End If
        End Select

        ' Empty markup means no plot-area hit, so any tooltip still showing is hidden.
        If String.IsNullOrEmpty(val) Then
            MyBase.SuperTooltip.Hide(Me)
            Exit Sub
        End If

        ' The tooltip is anchored at the cursor's current screen position, converted to this
        ' control's client coordinates.
        point = Me.PointToClient(Cursor.Position)
        MyBase.SuperTooltip.Show(val, Me, point)
    End Sub
#End Region
End Class
