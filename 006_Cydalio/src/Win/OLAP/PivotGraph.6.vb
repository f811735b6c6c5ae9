' Derives the secondary Y axis limits for the chart from the two-dimensional secondary data array
' held in PivotGraphData, indexed by series and then by point. Only series whose chart display is
' not Exclude are counted, so the result follows which series are currently shown. The method
' stores three values back into PivotGraphData: a stacked maximum, a plain maximum and a minimum.
Namespace Win.OLAP
	Partial Public MustInherit Class PivotGraph
		Inherits C1.Win.C1Chart.C1Chart
		Implements Cydalio.Common.ISuperToolTip
		Implements Cydalio.Olap.Data.IPivotGraph2D
		Implements Cydalio.Solutions.IQuery
		Implements Cydalio.Common.IColorSchema
		Implements Cydalio.Common.ILicense
		Implements INewWindow
		Implements IRemoveFromOwner

#Region " Sub-Step: [8] Prepare series data "
		''' <summary>
		''' Computes StackedMaxY2 from the largest per-point sum of positive values, MaxY2 from the
		''' largest single value, and MinY2 from the lowest single value or negative per-point sum.
		''' Example with three visible series, where point 1 holds 5, -3, 2 and point 2 holds 4, -6,
		''' -1: StackedMaxY2 = 7 * 1.1 = 7.7, MaxY2 = 5 * 1.1 = 5.5, MinY2 = -7 * 1.1 = -7.7.
		''' </summary>
		Protected Overridable Sub PrepareAxisY2MaxValue()

			Dim PointIndex As Integer
			Dim SeriesIndex As Integer

			'*** stacked positive and negative values per point
			Dim MaxValueTemp As Double()
			' The sentinels +/-1.0E+30 let the first compared value always replace them.
			Dim MaximumY2Value As Double
			Dim MinValueTemp As Double()
			Dim MinimumY2Value As Double
			Dim PointCount As Integer
			Dim SeriesCount As Integer

			'*** maximum and minimum value per point
			Dim MaxValueTemp2 As Double()
			' These hold each point's own extremes, while MaxValueTemp and MinValueTemp hold the
			' stacked sums.
			Dim MinValueTemp2 As Double()

			Dim StackedSeries As C1.Win.C1Chart.ChartDataSeries
			Dim RangeSeries As C1.Win.C1Chart.ChartDataSeries
			Dim MatchSeries As C1.Win.C1Chart.ChartDataSeries

			'*** get maximum value
			MaximumY2Value = -1.0E+30R

			'*** get minimum value
			MinimumY2Value = 1.0E+30R

			' Any exception ends the method without notice, and values already written to
			' PivotGraphData stay as they are.
			Try

				If (Me.PivotGraphData.Data2 Is Nothing) Then
					Exit Sub
				End If

				' Both dimensions must start at 1, because points map to index PointIndex - 1 of
				' the temporary arrays and series to SeriesList(SeriesIndex - 1).
				SeriesCount = Me.PivotGraphData.Data2.GetUpperBound(0) - Me.PivotGraphData.Data2.GetLowerBound(0) + 1
				PointCount = Me.PivotGraphData.Data2.GetUpperBound(1) - Me.PivotGraphData.Data2.GetLowerBound(1) + 1

				'*** create temporary arrays
				MaxValueTemp = New Double(PointCount - 1) {}
				MinValueTemp = New Double(PointCount - 1) {}

				'*****************************************************************************************************************
				'*** sum up positive and negative values per point
				For PointIndex = Me.PivotGraphData.Data2.GetLowerBound(1) To Me.PivotGraphData.Data2.GetUpperBound(1)
					MaxValueTemp(PointIndex - 1) = 0.0R
					MinValueTemp(PointIndex - 1) = 0.0R

					For SeriesIndex = Me.PivotGraphData.Data2.GetLowerBound(0) To Me.PivotGraphData.Data2.GetUpperBound(0)

						'*** check visibility
						StackedSeries = ChartGroups.Group0.ChartData.SeriesList(SeriesIndex - 1)
						' Excluded series add nothing, so a point with every series excluded keeps
						' sums of 0.
						If (StackedSeries.Display = C1.Win.C1Chart.SeriesDisplayEnum.Exclude) Then
							Continue For
						End If

						' Zero counts toward the positive sum, which leaves it unchanged.
						If (CDbl(Me.PivotGraphData.Data2.GetValue(SeriesIndex, PointIndex)) >= 0.0R) Then
							MaxValueTemp(PointIndex - 1) += CDbl(Me.PivotGraphData.Data2.GetValue(SeriesIndex, PointIndex))
						End If

						If (CDbl(Me.PivotGraphData.Data2.GetValue(SeriesIndex, PointIndex)) < 0.0R) Then
							MinValueTemp(PointIndex - 1) += CDbl(Me.PivotGraphData.Data2.GetValue(SeriesIndex, PointIndex))
						End If
					Next SeriesIndex
				Next PointIndex
				'*****************************************************************************************************************

				'*******************************************************************************************************************
				'*** get maximum value for stacked columns
				MinimumY2Value = 1.0E+30R
				MaximumY2Value = -1.0E+30R

				' Every entry is 0 or more, so StackedMaxY2 is never negative.
				For PointIndex = MaxValueTemp.GetLowerBound(0) To MaxValueTemp.GetUpperBound(0)
					If (MaximumY2Value < MaxValueTemp(PointIndex)) Then
						MaximumY2Value = MaxValueTemp(PointIndex)
					End If
				Next PointIndex

				'*** store stacked maximum value
				Me.PivotGraphData.StackedMaxY2 = (MaximumY2Value * 1.1)

				'*******************************************************************************************************************
				'*** get minimum and maximum value per point
				MaxValueTemp2 = New Double(PointCount - 1) {}
				MinValueTemp2 = New Double(PointCount - 1) {}

				' Finds the lowest and highest visible value at each point, then records them in
				' the second loop.
				For PointIndex = Me.PivotGraphData.Data2.GetLowerBound(1) To Me.PivotGraphData.Data2.GetUpperBound(1)
					MinimumY2Value = 1.0E+30R
					MaximumY2Value = -1.0E+30R
					' A point with no visible series keeps 0 here, because neither equality test
					' below ever runs for it.
					MaxValueTemp2(PointIndex - 1) = 0.0R
					MinValueTemp2(PointIndex - 1) = 0.0R

					For SeriesIndex = Me.PivotGraphData.Data2.GetLowerBound(0) To Me.PivotGraphData.Data2.GetUpperBound(0)

						'*** check visibility
						RangeSeries = ChartGroups.Group0.ChartData.SeriesList(SeriesIndex - 1)
						If (RangeSeries.Display = C1.Win.C1Chart.SeriesDisplayEnum.Exclude) Then
							Continue For
						End If

						If (MinimumY2Value > CDbl(Me.PivotGraphData.Data2.GetValue(SeriesIndex, PointIndex))) Then
							MinimumY2Value = CDbl(Me.PivotGraphData.Data2.GetValue(SeriesIndex, PointIndex))
						End If

						If (MaximumY2Value < CDbl(Me.PivotGraphData.Data2.GetValue(SeriesIndex, PointIndex))) Then
							MaximumY2Value = CDbl(Me.PivotGraphData.Data2.GetValue(SeriesIndex, PointIndex))
						End If
					Next SeriesIndex

					' Uses an exact equality match against values from the same array, so the
					' extremes found above are always recorded for a point with at least one
					' visible series.
					For SeriesIndex = Me.PivotGraphData.Data2.GetLowerBound(0) To Me.PivotGraphData.Data2.GetUpperBound(0)

						'*** check visibility
						MatchSeries = ChartGroups.Group0.ChartData.SeriesList(SeriesIndex - 1)
						If (MatchSeries.Display = C1.Win.C1Chart.SeriesDisplayEnum.Exclude) Then
							Continue For
						End If

						If (MinimumY2Value = CDbl(Me.PivotGraphData.Data2.GetValue(SeriesIndex, PointIndex))) Then
							MinValueTemp2(PointIndex - 1) = MinimumY2Value
						End If

						If (MaximumY2Value = CDbl(Me.PivotGraphData.Data2.GetValue(SeriesIndex, PointIndex))) Then
							' Clamping to 0 makes a point whose values are all negative add
							' nothing to the maximum.
							MaxValueTemp2(PointIndex - 1) = Math.Max(0.0R, MaximumY2Value)
						End If
					Next SeriesIndex
				Next PointIndex
				'*****************************************************************************************************************

				'*******************************************************************************************************************
				'*** look for minimum and maximum in temp-arrays
				MinimumY2Value = 1.0E+30R
				MaximumY2Value = -1.0E+30R

				' Because of the clamp, this maximum and MaxY2 are at least 0.
				For PointIndex = MaxValueTemp2.GetLowerBound(0) To MaxValueTemp2.GetUpperBound(0)
					If (MaximumY2Value < MaxValueTemp2(PointIndex)) Then
						MaximumY2Value = MaxValueTemp2(PointIndex)
					End If
				Next PointIndex

				' Entries can be positive here, so the sign test below decides whether any
				' negative range exists.
				For PointIndex = MinValueTemp2.GetLowerBound(0) To MinValueTemp2.GetUpperBound(0)
					If (MinimumY2Value > MinValueTemp2(PointIndex)) Then
						MinimumY2Value = MinValueTemp2(PointIndex)
					End If
				Next PointIndex

				'*******************************************************************************************************************
				'*** store maximum value 
				Me.PivotGraphData.MaxY2 = (MaximumY2Value * 1.1)

				'*** store minimum value 
				If (MinimumY2Value < 0.0R) Then
					' The lowest single value is only a start, because the stacked negative sums
					' can reach lower. In the example, -6 becomes -7.
					Me.PivotGraphData.MinY2 = MinimumY2Value

					'*** include stacked negative values
					If (Not MinValueTemp Is Nothing) AndAlso (MinValueTemp.Length > 0) Then
						' For negative values, multiplying by 1.1 moves the limit further below
						' zero, so it leaves headroom.
						For PointIndex = MinValueTemp.GetLowerBound(0) To MinValueTemp.GetUpperBound(0)
							If (Me.PivotGraphData.MinY2 > MinValueTemp(PointIndex)) Then
								Me.PivotGraphData.MinY2 = MinValueTemp(PointIndex)
							End If
						Next PointIndex
					End If

					'*** apply 10 percent extra minimum value 
					Me.PivotGraphData.MinY2 = (Me.PivotGraphData.MinY2 * 1.1)
				Else
					' When no visible value is negative, the axis starts at zero.
					Me.PivotGraphData.MinY2 = 0.0R
				End If

			Catch ex As Exception
			End Try

		End Sub
#End Region

	End Class

End Namespace
