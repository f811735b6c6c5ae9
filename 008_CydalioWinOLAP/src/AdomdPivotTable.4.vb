' Runs a segmentation analysis over the pivot grid for one measure. It gathers every data cell
' whose base measure has the same name as the segmentation's measure and hands them to the
' Segmentation object, which ranks them, sets boundaries and statistics, and assigns segments.
' Each cell is then painted with the style for its segment. The order of steps matters:
' descriptive statistics come first if missing, cells are rebuilt from scratch, and sorting comes
' before ranking. Optional events mark the start and end of the run.
#Region " Imports "

Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip

Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Common.Analysis
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer.Adomd.Data
Imports Cydalio.Win.Controls

#End Region

Partial Public Class AdomdPivotTable
	Inherits Cydalio.Win.OLAP.PivotTable

#Region "Segmentation Analysis"

	''' <summary>
	''' When MyFire is False, the starting and completed events are not raised, but the grid is
	''' still restyled and refreshed.
	''' </summary>
	Private Sub RunSegmentationAnalysis(ByVal MyObject As Object, Optional ByVal MyFire As Boolean = True)
		Dim FromColumn As Integer
		Dim FromRow As Integer
		Dim PivotMeasure As PivotMeasure = Nothing
		Dim Segmentation As Segmentation
		Dim DataStyle As CellStyle
		Dim ColumnCounter As Integer
		Dim BasePivotMeasure As PivotMeasure = Nothing
		Dim RowCounter As Integer
		Dim PanelCell As AdomdSegmentationCell
		Dim PointCell As ISegmentationCell
		Dim PointCellX As ISegmentationCell
		Dim PointCellY As ISegmentationCell

		If MyObject Is Nothing Then
			Exit Sub
		End If

		' GetType compares the exact runtime type, so a subclass of Segmentation is ignored just
		' as a foreign object is.
		If MyObject.GetType IsNot GetType(Segmentation) Then
			Exit Sub
		End If

		Segmentation = CType(MyObject, Segmentation)
		' The measure must be a PivotMeasure. It is used below without a Nothing check.
		PivotMeasure = CType(Segmentation.Measure, PivotMeasure)

		' Loops start after the fixed header rows and columns, so only data cells are examined;
		' with Cols.Fixed = 2, columns 0 and 1 are skipped.
		FromColumn = Me.PivotGrid.Cols.Fixed
		FromRow = Me.PivotGrid.Rows.Fixed

		DataStyle = Nothing
		' If the library has no "DataStyle" entry, DataStyle stays Nothing and matching cells get
		' Nothing passed to SetStyle.
		If Me.StyleLibrary("DataStyle") IsNot Nothing Then
			DataStyle = CType(CType(Me, AdomdPivotTable).StyleLibrary("DataStyle"), CellStyle)
		End If

		If MyFire Then
			Me.OnPropertyChanged(Me, PivotTableEvents.SegmentationAnalysisStarting, Nothing)
		End If

		' Resetting styles first removes segment colours from an earlier run on cells that may no
		' longer match.
		Me.ClearStyles()

		' Statistics are prepared and calculated only once per measure; later runs reuse the
		' stored result.
		If PivotMeasure.DescriptiveStatistics Is Nothing Then
			PrepareDescriptiveStatistics(PivotMeasure)
			PivotMeasure.CalculateDescriptiveStatistics()
		End If

		' Emptying the cell list keeps repeated runs from adding the same grid cells twice.
		Segmentation.Cells.Clear()

		' Traversal is column by column. Each matching cell first gets DataStyle, which a segment
		' style may replace below.
		For ColumnCounter = FromColumn To Me.PivotGrid.Cols.Count - 1
			For RowCounter = FromRow To Me.PivotGrid.Rows.Count - 1

				BasePivotMeasure = CType(Me.BaseMeasure(RowCounter, ColumnCounter), PivotMeasure)

				' String.Equals is an ordinal, case-sensitive comparison that tolerates a Nothing
				' name on either side.
				If BasePivotMeasure IsNot Nothing AndAlso String.Equals(BasePivotMeasure.Name, PivotMeasure.Name) Then
					Me.SetStyle(RowCounter, ColumnCounter, DataStyle)

					PanelCell = New AdomdSegmentationCell(Segmentation, RowCounter, ColumnCounter)
					PanelCell.Value = Me.CellValue(RowCounter, ColumnCounter)
					PanelCell.Caption = Me.CellCaption(RowCounter, ColumnCounter)

					Segmentation.Cells.Add(PanelCell)
				End If

			Next ' Next RowCounter
		Next ' Next ColumnCounter

		If Segmentation.Cells.Count > 0 Then
			' Cells are ordered by SegmentationCellComparer before CalculateRanks, so ranks follow
			' that order.
			Segmentation.Cells.Sort(New SegmentationCellComparer)
		End If

		' Ranking runs even with no cells; the remaining steps need at least one.
		Segmentation.CalculateRanks()

		' With an empty list, boundaries and segments are not computed and Analysed is left
		' unchanged.
		If Segmentation.Cells.Count > 0 Then
			Segmentation.CalculateBoundaries()
			Segmentation.CalculateStatistics()
			Segmentation.AssignSegments()

			' All three segmentation types use the same mapping: segment A to J selects the style
			' key "SegmentStyleA" to "SegmentStyleJ". A cell whose segment is none of these keeps
			' DataStyle.
			Select Case Segmentation.SegmentationType
				Case SegmentationEnum.OneDimensional
					For Each PointCell In Segmentation.Cells

						Select Case PointCell.Segment
							Case SegementationCellEnum.SegmentA
								Me.SetStyle(PointCell.Row, PointCell.Column, CType(Me.StyleLibrary("SegmentStyleA"), CellStyle))

							Case SegementationCellEnum.SegmentB
								Me.SetStyle(PointCell.Row, PointCell.Column, CType(Me.StyleLibrary("SegmentStyleB"), CellStyle))

							Case SegementationCellEnum.SegmentC
								Me.SetStyle(PointCell.Row, PointCell.Column, CType(Me.StyleLibrary("SegmentStyleC"), CellStyle))

							Case SegementationCellEnum.SegmentD
								Me.SetStyle(PointCell.Row, PointCell.Column, CType(Me.StyleLibrary("SegmentStyleD"), CellStyle))

							Case SegementationCellEnum.SegmentE
								Me.SetStyle(PointCell.Row, PointCell.Column, CType(Me.StyleLibrary("SegmentStyleE"), CellStyle))

							Case SegementationCellEnum.SegmentF
								Me.SetStyle(PointCell.Row, PointCell.Column, CType(Me.StyleLibrary("SegmentStyleF"), CellStyle))

							Case SegementationCellEnum.SegmentG
								Me.SetStyle(PointCell.Row, PointCell.Column, CType(Me.StyleLibrary("SegmentStyleG"), CellStyle))

							Case SegementationCellEnum.SegmentH
								Me.SetStyle(PointCell.Row, PointCell.Column, CType(Me.StyleLibrary("SegmentStyleH"), CellStyle))

							Case SegementationCellEnum.SegmentI
								Me.SetStyle(PointCell.Row, PointCell.Column, CType(Me.StyleLibrary("SegmentStyleI"), CellStyle))

							Case SegementationCellEnum.SegmentJ
								Me.SetStyle(PointCell.Row, PointCell.Column, CType(Me.StyleLibrary("SegmentStyleJ"), CellStyle))

						End Select

					Next

				' Same segment-to-style mapping as the one-dimensional branch.
				Case SegmentationEnum.TwoDimensional
					For Each PointCellX In Segmentation.Cells

						Select Case PointCellX.Segment
							Case SegementationCellEnum.SegmentA
								Me.SetStyle(PointCellX.Row, PointCellX.Column, CType(Me.StyleLibrary("SegmentStyleA"), CellStyle))

							Case SegementationCellEnum.SegmentB
								Me.SetStyle(PointCellX.Row, PointCellX.Column, CType(Me.StyleLibrary("SegmentStyleB"), CellStyle))

							Case SegementationCellEnum.SegmentC
								Me.SetStyle(PointCellX.Row, PointCellX.Column, CType(Me.StyleLibrary("SegmentStyleC"), CellStyle))

							Case SegementationCellEnum.SegmentD
								Me.SetStyle(PointCellX.Row, PointCellX.Column, CType(Me.StyleLibrary("SegmentStyleD"), CellStyle))

							Case SegementationCellEnum.SegmentE
								Me.SetStyle(PointCellX.Row, PointCellX.Column, CType(Me.StyleLibrary("SegmentStyleE"), CellStyle))

							Case SegementationCellEnum.SegmentF
								Me.SetStyle(PointCellX.Row, PointCellX.Column, CType(Me.StyleLibrary("SegmentStyleF"), CellStyle))

							Case SegementationCellEnum.SegmentG
								Me.SetStyle(PointCellX.Row, PointCellX.Column, CType(Me.StyleLibrary("SegmentStyleG"), CellStyle))

							Case SegementationCellEnum.SegmentH
								Me.SetStyle(PointCellX.Row, PointCellX.Column, CType(Me.StyleLibrary("SegmentStyleH"), CellStyle))

							Case SegementationCellEnum.SegmentI
								Me.SetStyle(PointCellX.Row, PointCellX.Column, CType(Me.StyleLibrary("SegmentStyleI"), CellStyle))

							Case SegementationCellEnum.SegmentJ
								Me.SetStyle(PointCellX.Row, PointCellX.Column, CType(Me.StyleLibrary("SegmentStyleJ"), CellStyle))

						End Select

					Next

				' Same segment-to-style mapping again. A SegmentationType outside these three
				' cases leaves cells in DataStyle.
				Case SegmentationEnum.ThreeDimensional
					For Each PointCellY In Segmentation.Cells

						Select Case PointCellY.Segment
							Case SegementationCellEnum.SegmentA
								Me.SetStyle(PointCellY.Row, PointCellY.Column, CType(Me.StyleLibrary("SegmentStyleA"), CellStyle))

							Case SegementationCellEnum.SegmentB
								Me.SetStyle(PointCellY.Row, PointCellY.Column, CType(Me.StyleLibrary("SegmentStyleB"), CellStyle))

							Case SegementationCellEnum.SegmentC
								Me.SetStyle(PointCellY.Row, PointCellY.Column, CType(Me.StyleLibrary("SegmentStyleC"), CellStyle))

							Case SegementationCellEnum.SegmentD
								Me.SetStyle(PointCellY.Row, PointCellY.Column, CType(Me.StyleLibrary("SegmentStyleD"), CellStyle))

							Case SegementationCellEnum.SegmentE
								Me.SetStyle(PointCellY.Row, PointCellY.Column, CType(Me.StyleLibrary("SegmentStyleE"), CellStyle))

							Case SegementationCellEnum.SegmentF
								Me.SetStyle(PointCellY.Row, PointCellY.Column, CType(Me.StyleLibrary("SegmentStyleF"), CellStyle))

							Case SegementationCellEnum.SegmentG
								Me.SetStyle(PointCellY.Row, PointCellY.Column, CType(Me.StyleLibrary("SegmentStyleG"), CellStyle))

							Case SegementationCellEnum.SegmentH
								Me.SetStyle(PointCellY.Row, PointCellY.Column, CType(Me.StyleLibrary("SegmentStyleH"), CellStyle))

							Case SegementationCellEnum.SegmentI
								Me.SetStyle(PointCellY.Row, PointCellY.Column, CType(Me.StyleLibrary("SegmentStyleI"), CellStyle))

							Case SegementationCellEnum.SegmentJ
								Me.SetStyle(PointCellY.Row, PointCellY.Column, CType(Me.StyleLibrary("SegmentStyleJ"), CellStyle))

						End Select

					Next

			End Select

			' Analysed is set only after segments have been assigned for a non-empty cell list.
			Segmentation.Analysed = True
		End If

		' The refresh makes the new cell styles visible, including the plain reset when no cells
		' matched.
		Me.RefreshPivotGrid()

		If MyFire Then
			' The completed event passes the segmentation object as its argument, while the
			' starting event passes Nothing.
			Me.OnPropertyChanged(Me, PivotTableEvents.SegmentationAnalysisCompleted, MyObject)
		End If

	End Sub

#End Region

End Class
