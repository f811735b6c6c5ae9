#Region "   Imports   "

Imports Cydalio.Solutions
Imports System.Text
Imports C1.Win.C1Chart
Imports Cydalio.Win.Controls
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Connectors.Olap
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common.Analysis
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Reflection
Imports Cydalio.OlapServer.Adomd

#End Region

''' <summary>
''' This chart shows one member of a rank/trend table, or the segments or Pareto data of a
''' segmentation control. It titles its SmartPanel host.
''' </summary>
Partial Public Class CurrentMemberGraph
    Inherits PivotGraph

    ''' <summary>
    ''' This only drives tooltips. It does nothing when tooltips are off or no SuperToolTip is
    ''' set.
    ''' </summary>
    Protected Overrides Sub OnPivotGrapMouseMove(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim blnIsTrendRankTable As Boolean
        Dim blnIsSegmentationControl As Boolean
        Dim blnIsPivotTable As Boolean

        ' Check if tooltips required
        If Not Me.ShowToolTips Then Exit Sub
        If Me.C1SuperTooltip Is Nothing Then Exit Sub

        ' Check if owner set
        If mvarOwner Is Nothing Then Exit Sub

        ' Check the table case for which we are working with
        blnIsTrendRankTable = mvarOwner.GetType.BaseType Is GetType(RankTrendTable)

        ' As in ExecuteQuery, only owners whose immediate base class matches are handled.
        blnIsSegmentationControl = mvarOwner.GetType.BaseType Is GetType(Cydalio.BIAnalysis.Segmentation.SegmentationControl)

        blnIsPivotTable = mvarOwner.GetType.BaseType Is GetType(PivotTable)

        ' Do different stuff depending on the type of pivot graph being handled
        If blnIsPivotTable Then

            ' Nothing to do for pivot tables

        ElseIf blnIsSegmentationControl Then

            ' Nothing to do for segmentation controls

        ElseIf blnIsTrendRankTable Then

            ' Work for trend rank table
            Select Case Me.Type

                Case CurrentMemberGraphType.Rank

                    Call RankMouseMove(MySender, e)

                Case CurrentMemberGraphType.Trend

                    Call TrendMouseMove(MySender, e)

                Case CurrentMemberGraphType.TrendRank

                    Call TrendRankMouseMove(MySender, e)

                Case CurrentMemberGraphType.RankTrend

                    Call RankTrendMouseMove(MySender, e)

                Case CurrentMemberGraphType.ActualValues

                    Call ActualValuesMouseMove(MySender, e)

                Case CurrentMemberGraphType.TrendValues

                    Call TrendValuesMouseMove(MySender, e)

            End Select

        End If

        Exit Sub

    End Sub

End Class
