' Keeps the ribbon's sparkline controls and the form's sparkline settings in step. Clicking a
' sparkline button passes the SparklineInfo stored in its Tag to SetSparkline.
' InitialiseSparklineMenus works the other way: it copies a SparklineInfo's position, chart type,
' highlight flags and one chosen colour into the ribbon toggles and colour picker.
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.BIAnalysis.Segmentation
Imports C1.Win.C1InputPanel
Imports Cydalio.Win.Connection
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.CSharp
Imports PowerPanels.Repositories
Imports C1.Win.C1Chart


Partial Public Class PowerWindow
    Inherits C1RibbonForm

#Region "Sparkline"


    ''' <summary>
    ''' Click handler for sparkline buttons. A sender that is not a RibbonButton, or a button with
    ''' no Tag, is ignored.
    ''' </summary>
    Private Sub OnSparklineSelection(ByVal MySender As System.Object,
                                     ByVal e As System.EventArgs)

        Dim MyButton As RibbonButton

        If MySender Is Nothing Then Exit Sub

        MyButton = TryCast(MySender, RibbonButton)

        If MyButton Is Nothing Then Exit Sub

        If MyButton.Tag Is Nothing Then Exit Sub

        ' TryCast returns Nothing instead of throwing when the Tag holds another type, so
        ' SetSparkline can receive Nothing here.
        SetSparkline(TryCast(MyButton.Tag, SparklineInfo))

    End Sub
    ''' <summary>
    ''' Returns at once for Nothing. Otherwise it rewrites every toggle from the settings, so checks
    ''' left over from a previous sparkline are cleared.
    ''' </summary>
    Private Sub InitialiseSparklineMenus(ByVal MySparklineInfo As SparklineInfo)
        Dim MyButton As RibbonButton

        If MySparklineInfo Is Nothing Then Exit Sub

        ' Each position toggle is checked only when the position equals its value, so at most one
        ' of these eight ends up checked.
        RTBSparklineLeft.Checked = MySparklineInfo.MyPosition = SparklinePosition.Left
        RTBSparklineRight.Checked = MySparklineInfo.MyPosition = SparklinePosition.Right
        RTBSparklineTop.Checked = MySparklineInfo.MyPosition = SparklinePosition.Top
        RTBSparklineBottom.Checked = MySparklineInfo.MyPosition = SparklinePosition.Bottom

        RTBSparklineRankBehaviour.Checked = MySparklineInfo.MyPosition = SparklinePosition.RankBehaviour
        RTBSparklineRankTrend.Checked = MySparklineInfo.MyPosition = SparklinePosition.RankTrend

        RTBSparklineDataBehaviour.Checked = MySparklineInfo.MyPosition = SparklinePosition.DataBehaviour
        RTBSparklineDataTrend.Checked = MySparklineInfo.MyPosition = SparklinePosition.DataTrend


        ' The seven type toggles follow the same rule: each is checked only for a matching MyType.
        RTBSparklineTypeLine.Checked = MySparklineInfo.MyType = SparklineType.Line
        RTBSparklineTypeColumn.Checked = MySparklineInfo.MyType = SparklineType.Column
        RTBSparklineTypeWinloss.Checked = MySparklineInfo.MyType = SparklineType.WinLoss
        RTBSparklineTypeArea.Checked = MySparklineInfo.MyType = SparklineType.Area
        RTBSparklineTypeScatter.Checked = MySparklineInfo.MyType = SparklineType.Scatter
        RTBSparklineTypeTrendLine.Checked = MySparklineInfo.MyType = SparklineType.TrendLine
        RTBSparklineTypeTrendColumn.Checked = MySparklineInfo.MyType = SparklineType.TrendColumn


        RTBSparklineShowHigh.Checked = MySparklineInfo.MyShowHigh
        RTBSparklineShowLow.Checked = MySparklineInfo.MyShowLow
        RTBSparklineShowNegative.Checked = MySparklineInfo.MyShowNegative
        RTBSparklineShowFirst.Checked = MySparklineInfo.MyShowFirst
        RTBSparklineShowLast.Checked = MySparklineInfo.MyShowLast
        RTBSparklineShowMarkers.Checked = MySparklineInfo.MyShowMarkers
        RTBSparklineShowAxis.Checked = MySparklineInfo.MyShowAxis
        ' The markers toggle stays enabled only for the Line and TrendLine types and is disabled
        ' for every other type.
        RTBSparklineShowMarkers.Enabled = MySparklineInfo.MyType = SparklineType.Line OrElse MySparklineInfo.MyType = SparklineType.TrendLine

        ' The picker shows one colour at a time, the one for the target selected in
        ' RCBSparklineColors. The exits below leave the picker unchanged but keep the toggle
        ' updates already made.
        MyButton = CType(RCBSparklineColors.SelectedItem, RibbonButton)

        If MyButton Is Nothing Then Exit Sub

        If MyButton.Tag Is Nothing Then Exit Sub

        If Not MyButton.Tag.GetType Is GetType(SparklineColors) Then Exit Sub

        ' The SparklineColors tag is matched by its integer value. For example, a tag equal to 3
        ' loads MyHighColor. A value outside 0 to 11 matches no case and leaves the colour as it
        ' was.
        Select Case CInt(MyButton.Tag)
            Case 0
                RCBSparklineColor.Color = MySparklineInfo.MySeriesColor
            Case 1
                RCBSparklineColor.Color = MySparklineInfo.MyNegativeColor
            Case 2
                RCBSparklineColor.Color = MySparklineInfo.MyMarkersColor
            Case 3
                RCBSparklineColor.Color = MySparklineInfo.MyHighColor
            Case 4
                RCBSparklineColor.Color = MySparklineInfo.MyLowColor
            Case 5
                RCBSparklineColor.Color = MySparklineInfo.MyFirstColor
            Case 6
                RCBSparklineColor.Color = MySparklineInfo.MyLastColor
            Case 7
                RCBSparklineColor.Color = MySparklineInfo.MyAxisColor
            Case 8
                RCBSparklineColor.Color = MySparklineInfo.MyTrendColor
            Case 9
                RCBSparklineColor.Color = MySparklineInfo.MyBackColor
            Case 10
                RCBSparklineColor.Color = MySparklineInfo.MyBorderColor
            Case 11
                RCBSparklineColor.Color = MySparklineInfo.MyTextColor
        End Select

    End Sub
#End Region

End Class
