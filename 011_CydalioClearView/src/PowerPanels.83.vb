' Handles clicks from the rank-trend ribbon menu against the form's current table. A click either
' brings the rank-trend panel to the front or copies a checkbox state onto the matching display
' flag of the rank-trend table. The sparkline panel is then enabled only while at least one
' behaviour or trend flag is on. If that panel is visible, the sparklines are pointed at one shown
' view. A view that was just checked wins; otherwise the first checked view in a fixed order is
' used.
Imports System.Data.SqlClient
Imports System.Diagnostics.Process

Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1InputPanel
Imports C1.Win.C1FlexGrid

Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Common.ConstantValues
Imports Cydalio.Common.Utilities
Imports Cydalio.Dimensions.Globalization
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Imports PowerPanels.Repositories
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels
    Inherits C1RibbonForm
    Implements IPivotTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IRankTrendTableEvents
    Implements IPowerPanel
    Implements ISegmentationControlEvents
    Implements ISQLTableEvents

#Region "Designer Components"
#End Region

#Region "RankTrend Performance Menu"
    ''' <summary>
    ''' One handler serves every item in this menu, and the sender tells it which item was clicked.
    ''' </summary>
    Private Sub OnRankTrendMenuClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim MyRankTrendTable As RankTrendTable
        Dim MySparklineSwitched As Boolean

        If MySender Is Nothing Then Exit Sub

        ' Assumes the current table control is a RankTrendTable or Nothing, since CType throws for
        ' any other non-null type.
        MyRankTrendTable = CType(CurrentTableControl, RankTrendTable)

        ' With no rank-trend table showing, there is nothing to update.
        If MyRankTrendTable Is Nothing Then Exit Sub

        If MySender Is RGRankTrendShow Then
            If Not RankTrendPanel.Visible Then
                RankTrendPanel.Visible = True
            End If
            ' Activating the panel in its viewer before bringing it forward makes it the selected
            ' panel as well as the visible one.
            RankTrendPanelViewer.ActivatePanel(RankTrendPanel)
            RankTrendPanel.BringToFront()
        ElseIf MySender Is RTBShowRankTrendStatistics Then
            ' Statistics is not one of the four sparkline views, so it has no effect on the panel
            ' enablement below.
            MyRankTrendTable.ShowStatistics = RTBShowRankTrendStatistics.Checked
        ElseIf MySender Is RTBShowRankTrendRankBehaviour Then
            'Rank behaviour
            MyRankTrendTable.ShowRankBehaviour = RTBShowRankTrendRankBehaviour.Checked
        ElseIf MySender Is RTBShowRankTrendRankTrend Then
            MyRankTrendTable.ShowRankTrend = RTBShowRankTrendRankTrend.Checked
        ElseIf MySender Is RTBShowRankTrendDataBehaviour Then
            'Data behaviour
            MyRankTrendTable.ShowDataBehaviour = RTBShowRankTrendDataBehaviour.Checked
        ElseIf MySender Is RTBShowRankTrendDataTrend Then
            MyRankTrendTable.ShowDataTrend = RTBShowRankTrendDataTrend.Checked
        End If

        ' For example, if only statistics is on, this is False and the sparkline panel is
        ' disabled.
        RankTrendSparklinePanel.Enabled = MyRankTrendTable.ShowRankBehaviour OrElse
                                          MyRankTrendTable.ShowRankTrend OrElse
                                          MyRankTrendTable.ShowDataBehaviour OrElse
                                          MyRankTrendTable.ShowDataTrend

        ' The choice of sparkline only matters while its panel is on screen.
        If Not RankTrendSparklinePanel.Visible Then Exit Sub

        MySparklineSwitched = False

        ' A view that was just checked gets the sparklines at once; unchecking a view falls
        ' through to the fallback below.
        If MySender Is RTBShowRankTrendRankBehaviour Then
            If RTBShowRankTrendRankBehaviour.Checked Then
                MySparklineSwitched = True
                SwitchSparklines(MyRankTrendTable, SparklinePosition.RankBehaviour)
            End If
        ElseIf MySender Is RTBShowRankTrendRankTrend Then
            If RTBShowRankTrendRankTrend.Checked Then
                MySparklineSwitched = True
                SwitchSparklines(MyRankTrendTable, SparklinePosition.RankTrend)
            End If
        ElseIf MySender Is RTBShowRankTrendDataBehaviour Then
            If RTBShowRankTrendDataBehaviour.Checked Then
                MySparklineSwitched = True
                SwitchSparklines(MyRankTrendTable, SparklinePosition.DataBehaviour)
            End If
        ElseIf MySender Is RTBShowRankTrendDataTrend Then
            If RTBShowRankTrendDataTrend.Checked Then
                MySparklineSwitched = True
                SwitchSparklines(MyRankTrendTable, SparklinePosition.DataTrend)
            End If
        End If

        ' Fallback order is rank behaviour, rank trend, data behaviour, then data trend. For
        ' example, unchecking rank trend while both data views stay checked switches to data
        ' behaviour. With none checked, no switch happens.
        If Not MySparklineSwitched Then
            If RTBShowRankTrendRankBehaviour.Checked Then
                SwitchSparklines(MyRankTrendTable, SparklinePosition.RankBehaviour)
            ElseIf RTBShowRankTrendRankTrend.Checked Then
                SwitchSparklines(MyRankTrendTable, SparklinePosition.RankTrend)
            ElseIf RTBShowRankTrendDataBehaviour.Checked Then
                SwitchSparklines(MyRankTrendTable, SparklinePosition.DataBehaviour)
            ElseIf RTBShowRankTrendDataTrend.Checked Then
                SwitchSparklines(MyRankTrendTable, SparklinePosition.DataTrend)
            End If
        End If

    End Sub

#End Region
End Class
