' Syncs the ribbon's sparkline controls to a SparklineInfo stored in the Tag of the clicked ribbon
' button. OnSparklineSelection checks the sender and passes its Tag to InitialiseSparklineMenus.
' That method presses the matching position and type toggles, copies the show flags into check
' boxes, and loads the colour picker with the colour chosen in the colour selector.
Imports Cydalio.ClearView.PowerPanels
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels
	Inherits C1.Win.C1Ribbon.C1RibbonForm

	''' <summary>
	''' Returns quietly on a null sender, a sender that is not a RibbonButton, or a null Tag.
	''' </summary>
	Private Sub OnSparklineSelection(ByVal MySender As Object, ByVal e As System.EventArgs)
		Dim MyButton As C1.Win.C1Ribbon.RibbonButton
		If MySender Is Nothing Then
			Return
		End If
		MyButton = TryCast(MySender, C1.Win.C1Ribbon.RibbonButton)
		If MyButton Is Nothing Then
			Return
		End If
		If MyButton.Tag Is Nothing Then
			Return
		End If
		' A Tag of another type becomes Nothing through TryCast, so InitialiseSparklineMenus
		' returns without changing anything.
		InitialiseSparklineMenus(TryCast(MyButton.Tag, SparklineInfo))
	End Sub

	Private Sub InitialiseSparklineMenus(ByVal MySparklineInfo As SparklineInfo)
		If MySparklineInfo Is Nothing Then
			Return
		End If

		' Each toggle is set on every call, so a toggle pressed for an earlier sparkline is
		' released. If Position matches none of these eight values, none stays pressed.
		RTBSparklineLeft.Pressed = (MySparklineInfo.Position = SparklinePosition.Left)
		RTBSparklineRight.Pressed = (MySparklineInfo.Position = SparklinePosition.Right)
		RTBSparklineTop.Pressed = (MySparklineInfo.Position = SparklinePosition.Top)
		RTBSparklineBottom.Pressed = (MySparklineInfo.Position = SparklinePosition.Bottom)
		RTBSparklineRankBehaviour.Pressed = (MySparklineInfo.Position = SparklinePosition.RankBehaviour)
		RTBSparklineRankTrend.Pressed = (MySparklineInfo.Position = SparklinePosition.RankTrend)
		RTBSparklineDataBehaviour.Pressed = (MySparklineInfo.Position = SparklinePosition.DataBehaviour)
		RTBSparklineDataTrend.Pressed = (MySparklineInfo.Position = SparklinePosition.DataTrend)

		RTBSparklineTypeLine.Pressed = (MySparklineInfo.Type = SparklineType.Line)
		RTBSparklineTypeColumn.Pressed = (MySparklineInfo.Type = SparklineType.Column)
		RTBSparklineTypeWinloss.Pressed = (MySparklineInfo.Type = SparklineType.WinLoss)
		RTBSparklineTypeArea.Pressed = (MySparklineInfo.Type = SparklineType.Area)
		RTBSparklineTypeScatter.Pressed = (MySparklineInfo.Type = SparklineType.Scatter)
		RTBSparklineTypeTrendLine.Pressed = (MySparklineInfo.Type = SparklineType.TrendLine)
		RTBSparklineTypeTrendColumn.Pressed = (MySparklineInfo.Type = SparklineType.TrendColumn)

		RTBSparklineShowHigh.Checked = MySparklineInfo.ShowHigh
		RTBSparklineShowLow.Checked = MySparklineInfo.ShowLow
		RTBSparklineShowNegative.Checked = MySparklineInfo.ShowNegative
		RTBSparklineShowFirst.Checked = MySparklineInfo.ShowFirst
		RTBSparklineShowLast.Checked = MySparklineInfo.ShowLast
		RTBSparklineShowMarkers.Checked = MySparklineInfo.ShowMarkers
		RTBSparklineShowAxis.Checked = MySparklineInfo.ShowAxis

		' Only Line and TrendLine allow markers, but the checked state above is still copied when
		' the box is disabled.
		RTBSparklineShowMarkers.Enabled = (MySparklineInfo.Type = SparklineType.Line OrElse MySparklineInfo.Type = SparklineType.TrendLine)

		' By this point the toggles and checks are already updated, so the early returns below
		' only skip the colour picker.
		Dim MyButton As C1.Win.C1Ribbon.RibbonButton = CType(RCBSparklineColors.SelectedItem, C1.Win.C1Ribbon.RibbonButton)
		If MyButton Is Nothing Then
			Return
		End If
		If MyButton.Tag Is Nothing Then
			Return
		End If
		' The comparison needs the exact SparklineColors type; a plain integer Tag fails it.
		If MyButton.Tag.GetType() IsNot GetType(SparklineColors) Then
			Return
		End If

		' The enum's underlying number selects the colour. For example, a value of 4 shows
		' LowColor, and values outside 0 to 11 leave the picker unchanged.
		Select Case CInt(MyButton.Tag)
			Case 0
				RCBSparklineColor.Color = MySparklineInfo.SeriesColor
			Case 1
				RCBSparklineColor.Color = MySparklineInfo.NegativeColor
			Case 2
				RCBSparklineColor.Color = MySparklineInfo.MarkersColor
			Case 3
				RCBSparklineColor.Color = MySparklineInfo.HighColor
			Case 4
				RCBSparklineColor.Color = MySparklineInfo.LowColor
			Case 5
				RCBSparklineColor.Color = MySparklineInfo.FirstColor
			Case 6
				RCBSparklineColor.Color = MySparklineInfo.LastColor
			Case 7
				RCBSparklineColor.Color = MySparklineInfo.AxisColor
			Case 8
				RCBSparklineColor.Color = MySparklineInfo.TrendColor
			Case 9
				RCBSparklineColor.Color = MySparklineInfo.PositiveColor
			Case 10
				RCBSparklineColor.Color = MySparklineInfo.WinColor
			Case 11
				RCBSparklineColor.Color = MySparklineInfo.LossColor
		End Select
	End Sub
End Class
