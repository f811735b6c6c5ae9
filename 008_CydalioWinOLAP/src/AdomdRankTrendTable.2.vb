' Paints small trend charts inside grid cells that show rank-stability members, one set for the
' rank columns and one for the value columns. OnDrawSparklineCell takes the grid's owner-draw
' arguments and looks up the member for the cell. It reads the cell style name and the ShowRank,
' ShowTargetRank, ShowValue and ShowTargetValue flags to choose one or two SparklineInfo objects
' from GetSparklineInfo. It then copies the member's per-result numbers into arrays and draws them
' over the cell background. The cell border is drawn last.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Solutions.Windows
Imports C1.Win.C1InputPanel

Partial Public Class AdomdRankTrendTable
    Inherits Cydalio.Win.OLAP.RankTrendTable

    ''' <summary>
    ''' Draws one cell in three layers: background, sparkline, border. Cells that hold no RSMember
    ''' are left to the grid's normal drawing, because Handled is only set inside the member branch.
    ''' </summary>
    Private Sub OnDrawSparklineCell(ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs)
        Dim obj As Object
        obj = Me.GetGridMemberMember(e.Row, e.Col)

        ' The check uses GetType() Is, so it matches only RSMember itself. An object of a type
        ' derived from RSMember falls through to default drawing.
        If obj IsNot Nothing AndAlso obj.GetType() Is GetType(Cydalio.BIAnalysis.RankStability.RSMember) Then

            ' The background is drawn first so the chart appears on top of it.
            e.DrawCell(DrawCellFlags.Background)

            Dim rect As Rectangle = e.Bounds
            ' Inflate(-1, -1) shrinks the area by one pixel on each side. For example, a 100x20
            ' cell becomes 98x18, moved in by one pixel, so the chart stays inside the border
            ' drawn at the end.
            rect.Inflate(-1, -1)

            Dim sparkline As SparklineInfo = Nothing
            Dim sparkline1 As SparklineInfo = Nothing

            Dim member As Cydalio.BIAnalysis.RankStability.RSMember = CType(obj, Cydalio.BIAnalysis.RankStability.RSMember)

            ' sparkline is the primary chart. sparkline1 is set only when a primary was found and
            ' the target series is also shown. If only the target flag is on, the target info
            ' becomes sparkline and sparkline1 stays Nothing.
            Select Case e.Style.Name
                Case "DataStyleRankGraph"
                    If Me.ShowRank Then
                        sparkline = CType(Me.GetSparklineInfo(SparklinePosition.Rank), SparklineInfo)
                    End If
                    If sparkline Is Nothing Then
                        If Me.ShowTargetRank Then
                            sparkline = CType(Me.GetSparklineInfo(SparklinePosition.TargetRank), SparklineInfo)
                        End If
                    Else
                        If Me.ShowTargetRank Then
                            sparkline1 = CType(Me.GetSparklineInfo(SparklinePosition.TargetRank), SparklineInfo)
                        End If
                    End If
                ' Same choice as for ranks, using the value and target-value sparklines.
                Case "DataStyleDataGraph"
                    If Me.ShowValue Then
                        sparkline = CType(Me.GetSparklineInfo(SparklinePosition.Value), SparklineInfo)
                    End If
                    If sparkline Is Nothing Then
                        If Me.ShowTargetValue Then
                            sparkline = CType(Me.GetSparklineInfo(SparklinePosition.TargetValue), SparklineInfo)
                        End If
                    Else
                        If Me.ShowTargetValue Then
                            sparkline1 = CType(Me.GetSparklineInfo(SparklinePosition.TargetValue), SparklineInfo)
                        End If
                    End If
            End Select

            ' Each chart takes the cell style's back color, so its fill matches the background
            ' already drawn.
            If sparkline IsNot Nothing Then
                sparkline.BackColor = e.Style.BackColor
            End If
            If sparkline1 IsNot Nothing Then
                sparkline1.BackColor = e.Style.BackColor
            End If

            ' Nothing is charted unless a primary sparkline was found. The border is still drawn
            ' and the event still marked handled.
            If sparkline IsNot Nothing Then
                ' The three Graphics quality settings are saved here and restored after painting.
                ' Other cells drawn with the same Graphics then start from the grid's own
                ' settings.
                Dim SmoothingMode As System.Drawing.Drawing2D.SmoothingMode = e.Graphics.SmoothingMode
                Dim compositing As System.Drawing.Drawing2D.CompositingQuality = e.Graphics.CompositingQuality
                Dim interpolation As System.Drawing.Drawing2D.InterpolationMode = e.Graphics.InterpolationMode

                Dim rankValues() As Double, targetRankValues() As Double
                Dim rankMin As Double, rankMax As Double
                Dim rsc As Integer
                Dim ranks() As Double
                Dim targetRanks() As Double
                Dim values() As Double, targetValues() As Double
                Dim valueMin As Double, valueMax As Double
                Dim dataValues() As Double
                Dim targetDataValues() As Double

                Try

                    If e.Style.Name.Equals("DataStyleRankGraph") Then
                        ' With no results, no arrays are built and the cell shows only background
                        ' and border.
                        If member.Results.Count > 0 Then
                            If Me.ShowRank AndAlso Me.ShowTargetRank Then
                                rankValues = New Double(member.Results.Count - 1) {}
                                targetRankValues = New Double(member.Results.Count - 1) {}
                                ' Starting the minimum at Double.MaxValue and the maximum at
                                ' Double.MinValue makes the first result replace both.
                                rankMin = Double.MaxValue
                                rankMax = Double.MinValue
                                ' The minimum and maximum are taken over both Rank and TargetRank
                                ' together, not over each series alone.
                                For rsc = 0 To member.Results.Count - 1
                                    rankValues.SetValue(member.Results(rsc).Rank, rsc)
                                    targetRankValues.SetValue(member.Results(rsc).TargetRank, rsc)
                                    If rankMin > member.Results(rsc).Rank Then
                                        rankMin = member.Results(rsc).Rank
                                    End If
                                    If rankMin > member.Results(rsc).TargetRank Then
                                        rankMin = member.Results(rsc).TargetRank
                                    End If
                                    If rankMax < member.Results(rsc).Rank Then
                                        rankMax = member.Results(rsc).Rank
                                    End If
                                    If rankMax < member.Results(rsc).TargetRank Then
                                        rankMax = member.Results(rsc).TargetRank
                                    End If
                                Next

                                ' Both series share one scale
                                If sparkline IsNot Nothing Then
                                    sparkline.Chart.SetData(rankValues, rect)
                                    ' Example: Rank values {3, 5, 2} and TargetRank values {4, 1,
                                    ' 6} give a range of 1 to 6 on both charts, so the two lines
                                    ' can be compared by height. The limits are narrowed to Single
                                    ' because the chart takes that type.
                                    sparkline.Chart.MinValue = CSng(rankMin)
                                    sparkline.Chart.MaxValue = CSng(rankMax)
                                    sparkline.Paint(e.Graphics)
                                End If
                                If sparkline1 IsNot Nothing Then
                                    sparkline1.Chart.SetData(targetRankValues, rect)
                                    sparkline1.Chart.MinValue = CSng(rankMin)
                                    sparkline1.Chart.MaxValue = CSng(rankMax)
                                    sparkline1.Paint(e.Graphics)
                                End If
                            Else
                                ' When only one rank series is shown, it is drawn through
                                ' sparkline. This is the object picked for whichever flag is on.
                                ' Draw receives no explicit minimum or maximum here.
                                If Me.ShowRank Then
                                    ranks = New Double(member.Results.Count - 1) {}
                                    For rsc = 0 To member.Results.Count - 1
                                        ranks.SetValue(member.Results(rsc).Rank, rsc)
                                    Next
                                    sparkline.Draw(ranks, rect, e.Graphics)
                                End If
                                If Me.ShowTargetRank Then
                                    targetRanks = New Double(member.Results.Count - 1) {}
                                    For rsc = 0 To member.Results.Count - 1
                                        targetRanks.SetValue(member.Results(rsc).TargetRank, rsc)
                                    Next
                                    ' When only ShowTargetRank is on, the Select Case above put
                                    ' the target-rank info in sparkline, so this call uses the
                                    ' matching chart.
                                    sparkline.Draw(targetRanks, rect, e.Graphics)
                                End If
                            End If
                        End If
                    End If

                    ' This is checked on its own rather than with Else. The two style names cannot
                    ' both match, so at most one block runs for a cell.
                    If e.Style.Name.Equals("DataStyleDataGraph") Then
                        If member.Results.Count > 0 Then
                            ' The value and target value are scaled together here, the same way
                            ' the ranks are above.
                            If Me.ShowValue AndAlso Me.ShowTargetValue Then
                                values = New Double(member.Results.Count - 1) {}
                                targetValues = New Double(member.Results.Count - 1) {}
                                valueMin = Double.MaxValue
                                valueMax = Double.MinValue
                                For rsc = 0 To member.Results.Count - 1
                                    values.SetValue(member.Results(rsc).Value, rsc)
                                    targetValues.SetValue(member.Results(rsc).TargetValue, rsc)
                                    If valueMin > member.Results(rsc).Value Then
                                        valueMin = member.Results(rsc).Value
                                    End If
                                    If valueMin > member.Results(rsc).TargetValue Then
                                        valueMin = member.Results(rsc).TargetValue
                                    End If
                                    If valueMax < member.Results(rsc).Value Then
                                        valueMax = member.Results(rsc).Value
                                    End If
                                    If valueMax < member.Results(rsc).TargetValue Then
                                        valueMax = member.Results(rsc).TargetValue
                                    End If
                                Next

                                ' Both series share one scale
                                If sparkline IsNot Nothing Then
                                    sparkline.Chart.SetData(values, rect)
                                    ' Example: Value {10, 40} and TargetValue {25, 55} set both
                                    ' charts to the range 10 to 55.
                                    sparkline.Chart.MinValue = CSng(valueMin)
                                    sparkline.Chart.MaxValue = CSng(valueMax)
                                    sparkline.Paint(e.Graphics)
                                End If
                                If sparkline1 IsNot Nothing Then
                                    sparkline1.Chart.SetData(targetValues, rect)
                                    sparkline1.Chart.MinValue = CSng(valueMin)
                                    sparkline1.Chart.MaxValue = CSng(valueMax)
                                    sparkline1.Paint(e.Graphics)
                                End If
                            Else
                                ' A single value series is drawn through sparkline, which holds
                                ' the value or target-value info depending on which flag is on.
                                If Me.ShowValue Then
                                    dataValues = New Double(member.Results.Count - 1) {}
                                    For rsc = 0 To member.Results.Count - 1
                                        dataValues.SetValue(member.Results(rsc).Value, rsc)
                                    Next
                                    sparkline.Draw(dataValues, rect, e.Graphics)
                                End If
                                If Me.ShowTargetValue Then
                                    targetDataValues = New Double(member.Results.Count - 1) {}
                                    For rsc = 0 To member.Results.Count - 1
                                        targetDataValues.SetValue(member.Results(rsc).TargetValue, rsc)
                                    Next
                                    ' Like the rank branch, the target series uses sparkline,
                                    ' which was set to the target-value info when ShowValue is
                                    ' off.
                                    sparkline.Draw(targetDataValues, rect, e.Graphics)
                                End If
                            End If
                        End If
                    End If

                Catch ex As Exception
                End Try

                ' This runs after the Try, so the saved quality settings are put back even if
                ' building or painting the chart threw an exception.
                e.Graphics.SmoothingMode = SmoothingMode
                e.Graphics.CompositingQuality = compositing
                e.Graphics.InterpolationMode = interpolation
            End If

            ' The border is drawn last so the chart cannot cover it.
            e.DrawCell(DrawCellFlags.Border)
            ' Setting Handled keeps the grid from drawing its default content over this
            ' owner-drawn cell.
            e.Handled = True

        End If

    End Sub

End Class
