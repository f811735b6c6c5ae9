' Left out (README): menus of another window designer that nothing builds now reaches (their caller, the other design's InitialiseRibbon, is left out too), resting on names no part holds; moved line for line from PowerWindow.76.vb.

Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerWindow

    ''' <summary>
    ''' Applies a rank/trend ribbon command to the current pivot control, which must be a
    ''' RankTrendTable. The sender is matched by reference against known ribbon controls. One of
    ''' them shows the rank/trend properties panel, and the others copy their Checked state into the
    ''' matching Show property of the table. The sparkline group and position are then kept in step
    ''' with the views that are on.
    ''' </summary>
    Private Sub OnRankTrendMenuClick(ByVal MySender As Object, e As EventArgs)
        '************************************************************************************
        'Used to show rank/trend/statistics/etc
        '************************************************************************************
        Dim rtTable As RankTrendTable
        Dim bPositionSet As Boolean

        If MySender Is Nothing Then
            Return
        End If

        ' CType gives Nothing for an empty CurrentPivotControl, which the next check turns into a
        ' quiet return.
        rtTable = CType(CurrentPivotControl, RankTrendTable)
        If rtTable Is Nothing Then
            Return
        End If

        Select Case True
            Case MySender Is RGRankTrendShow
                ' The panel is made visible first, then selected in the grouper and brought to the
                ' front, so it ends up on top even if it was hidden.
                If Not RankTrendPropertiesPanel.Visible Then
                    RankTrendPropertiesPanel.Visible = True
                End If
                PropertiesPanelGrouper.SelectedPanel = RankTrendPropertiesPanel
                RankTrendPropertiesPanel.BringToFront()
            Case MySender Is RTBShowRankTrendStatistics
                rtTable.ShowStatistics = RTBShowRankTrendStatistics.Checked
            Case MySender Is RTBShowRankTrendRankBehaviour
                rtTable.ShowRankBehaviour = RTBShowRankTrendRankBehaviour.Checked
            Case MySender Is RTBShowRankTrendRankTrend
                rtTable.ShowRankTrend = RTBShowRankTrendRankTrend.Checked
            Case MySender Is RTBShowRankTrendDataBehaviour
                rtTable.ShowDataBehaviour = RTBShowRankTrendDataBehaviour.Checked
            Case MySender Is RTBShowRankTrendDataTrend
                rtTable.ShowDataTrend = RTBShowRankTrendDataTrend.Checked
        End Select

        ' Statistics is left out of this test, so with only statistics shown the group is disabled
        ' and no sparkline position is set.
        RGRankTrendSparkline.Enabled = rtTable.ShowRankBehaviour OrElse rtTable.ShowRankTrend OrElse rtTable.ShowDataBehaviour OrElse rtTable.ShowDataTrend
        ' A view whose button was just checked wins the sparkline position; if the sender was a
        ' view that was just unchecked, or another control, bPositionSet stays False and the
        ' fallback below is used.
        If RGRankTrendSparkline.Enabled Then
            bPositionSet = False
            Select Case True
                Case MySender Is RTBShowRankTrendRankBehaviour
                    If RTBShowRankTrendRankBehaviour.Checked Then
                        bPositionSet = True
                        SetSparklinePosition(rtTable, SparklinePosition.RankBehaviour)
                    End If
                Case MySender Is RTBShowRankTrendRankTrend
                    If RTBShowRankTrendRankTrend.Checked Then
                        bPositionSet = True
                        SetSparklinePosition(rtTable, SparklinePosition.RankTrend)
                    End If
                Case MySender Is RTBShowRankTrendDataBehaviour
                    If RTBShowRankTrendDataBehaviour.Checked Then
                        bPositionSet = True
                        SetSparklinePosition(rtTable, SparklinePosition.DataBehaviour)
                    End If
                Case MySender Is RTBShowRankTrendDataTrend
                    If RTBShowRankTrendDataTrend.Checked Then
                        bPositionSet = True
                        SetSparklinePosition(rtTable, SparklinePosition.DataTrend)
                    End If
            End Select

            ' The fallback reads button states in the order RankBehaviour, RankTrend,
            ' DataBehaviour, DataTrend; for example, unchecking RankBehaviour while RankTrend and
            ' DataTrend stay checked sets the position to RankTrend.
            If Not bPositionSet Then
                If RTBShowRankTrendRankBehaviour.Checked Then
                    SetSparklinePosition(rtTable, SparklinePosition.RankBehaviour)
                ElseIf RTBShowRankTrendRankTrend.Checked Then
                    SetSparklinePosition(rtTable, SparklinePosition.RankTrend)
                ElseIf RTBShowRankTrendDataBehaviour.Checked Then
                    SetSparklinePosition(rtTable, SparklinePosition.DataBehaviour)
                ElseIf RTBShowRankTrendDataTrend.Checked Then
                    SetSparklinePosition(rtTable, SparklinePosition.DataTrend)
                End If
            End If
        End If
    End Sub

End Class
