' Turns the grid of an ADOMD-backed pivot table into a PivotGraphData object for charting, reading
' the cells and header members already placed in the grid through GetData, GetMeasure, Rows and
' Cols. The function first checks that the cell set and the pivot definition each have exactly two
' axes. It then joins the non-measure dimension captions of each axis into the series and category
' titles. With one measure every data Cell becomes a point; with several, only cells whose measure
' name matches the source measure are kept, and the data array is sized by counting those cells in
' the grid first. Each grid row without UserData is a candidate series, its Cells become points,
' and header rows and header columns supply the category labels and legend names.
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Common.Strings
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
	Inherits PivotTable

#Region "Pivotgrapg"
	''' <summary>
	''' This function returns a PivotGraphData object for all situations considered when a pivot table is used.
	''' </summary>
	Private Function GetGraphDataForPivotTable(ByVal MySourceMeasure As PivotMeasure) As PivotGraphData

		' Returned on every path except the two-axis cell set check, which returns Nothing
		' instead.
		Dim mvarPivotGraphData As PivotGraphData
		Dim mvarMeasuresCount As Integer
		' Grid rows before this index are header rows holding the column members; data rows start
		' here.
		Dim mvarFirstDataRow As Integer
		' Grid columns before this index are header columns holding the row members; data columns
		' start here.
		Dim mvarFirstDataColumn As Integer
		Dim mvarRowsCount As Integer
		Dim mvarColumnsCount As Integer
		Dim mvarSeriesTitle As String
		Dim mvarCategoriesTitle As String
		' Written through SetValue with two indices, series first and point second.
		Dim mvarData As Array

		mvarPivotGraphData = New PivotGraphData

		' Callers must accept both Nothing (cell set not two-dimensional) and an empty
		' PivotGraphData (missing measures or definition) as results.
		If mvarCellSet.Axes.Count <> 2 Then
			Return Nothing
		End If

		' Without measures the object is returned before any title is set.
		If Me.PivotMeasures Is Nothing Then
			Return mvarPivotGraphData
		End If

		If Me.PivotMeasures.Count <= 0 Then
			Return mvarPivotGraphData
		End If

		' At least 1 from here on, since a missing or empty collection has already returned; this
		' count chooses between the single-measure and several-measure branches.
		mvarMeasuresCount = Me.PivotMeasures.Count
		mvarFirstDataRow = Me.HeaderRowsCount
		mvarFirstDataColumn = Me.HeaderColumnsCount

		mvarRowsCount = 0
		mvarColumnsCount = 0
		mvarSeriesTitle = ""
		mvarCategoriesTitle = ""

		If Me.PivotDefinition Is Nothing Then
			Return mvarPivotGraphData
		End If

		If Me.PivotDefinition.PivotAxes Is Nothing Then
			Return mvarPivotGraphData
		End If

		' Axis 0 is read as columns and axis 1 as rows below, so a definition without exactly two
		' axes yields an empty object with no titles.
		If Me.PivotDefinition.PivotAxes.Count <> 2 Then
			Return mvarPivotGraphData
		End If

		'We construct the title of the series with the hierarchies found on rows
		For Each mvarSerieHierarchy As PivotHierarchy In Me.PivotDefinition.PivotAxes(1).Hierarchies
			' Measure hierarchies are left out of the title, and the remaining captions are joined
			' with "|". For example, Product, Measures and Region on rows give "Product|Region".
			If Not mvarSerieHierarchy.Dimension.IsMeasures Then
				' The separator is added only once a caption is already present, so the title
				' never starts with "|".
				If Not String.IsNullOrEmpty(mvarSeriesTitle) Then
					mvarSeriesTitle = mvarSeriesTitle & "|"
				End If
				mvarSeriesTitle = mvarSeriesTitle & mvarSerieHierarchy.Dimension.Caption
			End If
		Next

		'We construct the title of the categories with the hierarchies found on columns
		For Each mvarCategoryHierarchy As PivotHierarchy In Me.PivotDefinition.PivotAxes(0).Hierarchies
			' Same joining rule as for the series title, applied to axis 0.
			If Not mvarCategoryHierarchy.Dimension.IsMeasures Then
				If Not String.IsNullOrEmpty(mvarCategoriesTitle) Then
					mvarCategoriesTitle = mvarCategoriesTitle & "|"
				End If
				mvarCategoriesTitle = mvarCategoriesTitle & mvarCategoryHierarchy.Dimension.Caption
			End If
		Next

		' Titles are stored before the measure branches, so both branches return them.
		mvarPivotGraphData.SeriesTitle = mvarSeriesTitle
		mvarPivotGraphData.CategoriesTitle = mvarCategoriesTitle

		If mvarMeasuresCount = 0 Then
			Return mvarPivotGraphData

		ElseIf mvarMeasuresCount = 1 Then

			'Only one measure: every value cell of the pivot table is used
			Dim mvarSerie As Integer = 0
			' Both counters are incremented before they are used, so the first series and the
			' first point written have index 1, not 0.
			Dim mvarPoint As Integer = 0

			' With a single measure the array is sized by the whole data area of the grid,
			' DataRowsCount by DataColumnsCount.
			mvarRowsCount = Me.DataRowsCount
			mvarColumnsCount = Me.DataColumnsCount

			' Sets the dimensions before any value is written; the series and point indices used
			' below rely on them.
			mvarPivotGraphData.SetDimensions(mvarRowsCount, mvarColumnsCount)

			mvarData = mvarPivotGraphData.Data

			' MeasureAxis tells where the measures sit; paiNone is handled the same way as the
			' horizontal axis.
			Select Case Me.MeasureAxis

				Case PivotAxisIndex.paiNone, PivotAxisIndex.paiHorizontalAxis

					For mvarRow As Integer = mvarFirstDataRow To Me.Rows.Count - 1

						' Rows whose UserData is set are skipped entirely and do not advance the
						' series counter, so series indices count only unmarked rows.
						If Me.Rows(mvarRow).UserData Is Nothing Then

							' In this case the series counter moves on every unmarked row, even
							' one that holds no Cell at all.
							mvarSerie = mvarSerie + 1
							mvarPoint = 0

							' Every data column is visited, so category labels are built even for
							' columns that hold no Cell in this row.
							For mvarCol As Integer = mvarFirstDataColumn To Me.Cols.Count - 1

								' The GetType check matches exactly the type Cell; Nothing and any
								' other object in the grid add no point.
								If Not (Me.GetData(mvarRow, mvarCol) Is Nothing) AndAlso Me.GetData(mvarRow, mvarCol).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then

									Dim mvarCell As Microsoft.AnalysisServices.AdomdClient.Cell = CType(Me.GetData(mvarRow, mvarCol), Microsoft.AnalysisServices.AdomdClient.Cell)

									If Not (mvarCell Is Nothing) Then

										mvarPoint = mvarPoint + 1

										' 0 is stored first, so a Cell whose Value is Nothing
										' still gives a point of 0.
										mvarData.SetValue(0, mvarSerie, mvarPoint)

										If Not (mvarCell.Value Is Nothing) Then
											' CDbl throws if the value cannot be converted to
											' Double, so a non-numeric cell value ends the whole
											' function with an exception.
											If CDbl(mvarCell.Value) < -1.0E+308 Then
												mvarData.SetValue(0, mvarSerie, mvarPoint)
											ElseIf CDbl(mvarCell.Value) > 1.0E+308 Then
												' Values above 1.0E+308 are stored as 1.0E+308,
												' values below -1.0E+308 keep the 0 written above,
												' and anything else is stored as converted.
												mvarData.SetValue(1.0E+308, mvarSerie, mvarPoint)
											Else
												mvarData.SetValue(CDbl(mvarCell.Value), mvarSerie, mvarPoint)
											End If
										End If

									End If

								End If

								'We build the label of the category with the members found on the column
								Dim mvarColumnMembers As New AdomdMembers
								' Caption of a member at the measures level, kept as the fallback
								' label when the column has no other member.
								Dim mvarMeasureName As String = String.Empty

								' The header rows above this column hold its members, either as
								' raw ADOMD Member objects or as PivotMember wrappers; both kinds
								' are read.
								For mvarHeaderRow As Integer = 0 To mvarFirstDataRow - 1

									If Not (Me.GetData(mvarHeaderRow, mvarCol) Is Nothing) AndAlso Me.GetData(mvarHeaderRow, mvarCol).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

										Dim mvarMember As Microsoft.AnalysisServices.AdomdClient.Member = CType(Me.GetData(mvarHeaderRow, mvarCol), Microsoft.AnalysisServices.AdomdClient.Member)

										' Members at the measures level are kept out of the
										' category caption, and the last one seen gives the
										' measure name.
										If mvarMember.LevelName <> "[Measures].[MeasuresLevel]" Then
											mvarColumnMembers.Add(mvarMember)
										ElseIf mvarMember.LevelName = "[Measures].[MeasuresLevel]" Then
											mvarMeasureName = mvarMember.Caption
										End If

									ElseIf Not (Me.GetData(mvarHeaderRow, mvarCol) Is Nothing) AndAlso Me.GetData(mvarHeaderRow, mvarCol).GetType Is GetType(PivotMember) Then

										Dim mvarPivotMember As PivotMember = CType(Me.GetData(mvarHeaderRow, mvarCol), PivotMember)

										' A PivotMember counts only when its Member is exactly an
										' ADOMD Member; a wrapper without one is ignored.
										If Not (mvarPivotMember.Member Is Nothing) AndAlso mvarPivotMember.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

											Dim mvarMember As Microsoft.AnalysisServices.AdomdClient.Member = CType(mvarPivotMember.Member, Microsoft.AnalysisServices.AdomdClient.Member)

											If mvarMember.LevelName <> "[Measures].[MeasuresLevel]" Then
												mvarColumnMembers.Add(mvarMember)
											ElseIf mvarMember.LevelName = "[Measures].[MeasuresLevel]" Then
												mvarMeasureName = mvarMember.Caption
											End If

										End If

									End If

								Next

								' The category label is the caption of the collected non-measure
								' members, or else the measure caption, or else there is no label.
								' The grid column index is passed along with it.
								Dim mvarCategoryName As String = mvarColumnMembers.GetCaption(False)

								If Not String.IsNullOrEmpty(mvarCategoryName) Then
									mvarPivotGraphData.DataLabels.Add(New PivotGraphLabel(mvarCategoryName, mvarCategoryName, mvarCol, Nothing, 0))
								ElseIf Not String.IsNullOrEmpty(mvarMeasureName) Then
									mvarPivotGraphData.DataLabels.Add(New PivotGraphLabel(mvarMeasureName, mvarMeasureName, mvarCol, Nothing, 0))
								End If

							Next

							'We build the name of the serie with the members found on the row
							Dim mvarStringValue As New CVStrings

							' The series name is taken from the header columns of this row and
							' joined by CVStrings.Text; PivotMember wrappers give their
							' MemberCaption directly.
							For mvarHeaderCol As Integer = 0 To mvarFirstDataColumn - 1

								If Not (Me.GetData(mvarRow, mvarHeaderCol) Is Nothing) AndAlso Me.GetData(mvarRow, mvarHeaderCol).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

									mvarStringValue.Add(CType(Me.GetData(mvarRow, mvarHeaderCol), Microsoft.AnalysisServices.AdomdClient.Member).Caption)

								ElseIf Not (Me.GetData(mvarRow, mvarHeaderCol) Is Nothing) AndAlso Me.GetData(mvarRow, mvarHeaderCol).GetType Is GetType(PivotMember) Then

									Dim mvarPivotMember As PivotMember = CType(Me.GetData(mvarRow, mvarHeaderCol), PivotMember)

									mvarStringValue.Add(mvarPivotMember.MemberCaption)

								End If

							Next

							' Empty when no header column of the row held a member.
							Dim mvarSerieName As String = mvarStringValue.Text

							' A row without header captions is named after the source measure.
							If String.IsNullOrEmpty(mvarSerieName) Then
								mvarSerieName = MySourceMeasure.Caption
							End If

							If Not String.IsNullOrEmpty(mvarSerieName) Then
								' The legend carries the grid row index, which ties each legend
								' back to the row its series came from.
								mvarPivotGraphData.Legends.Add(New PivotGraphLabel(mvarSerieName, mvarSerieName, mvarRow, Nothing, 0))
							End If

						End If

					Next

				' Measures on the vertical axis use the same scan, but a legend is built only for
				' rows that produced at least one point.
				Case PivotAxisIndex.paiVerticalAxis

					For mvarRow As Integer = mvarFirstDataRow To Me.Rows.Count - 1

						If Me.Rows(mvarRow).UserData Is Nothing Then

							mvarSerie = mvarSerie + 1
							mvarPoint = 0

							For mvarCol As Integer = mvarFirstDataColumn To Me.Cols.Count - 1

								If Not (Me.GetData(mvarRow, mvarCol) Is Nothing) AndAlso Me.GetData(mvarRow, mvarCol).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then

									Dim mvarCell As Microsoft.AnalysisServices.AdomdClient.Cell = CType(Me.GetData(mvarRow, mvarCol), Microsoft.AnalysisServices.AdomdClient.Cell)

									If Not (mvarCell Is Nothing) Then

										mvarPoint = mvarPoint + 1

										mvarData.SetValue(0, mvarSerie, mvarPoint)

										If Not (mvarCell.Value Is Nothing) Then
											If CDbl(mvarCell.Value) < -1.0E+308 Then
												mvarData.SetValue(0, mvarSerie, mvarPoint)
											ElseIf CDbl(mvarCell.Value) > 1.0E+308 Then
												mvarData.SetValue(1.0E+308, mvarSerie, mvarPoint)
											Else
												mvarData.SetValue(CDbl(mvarCell.Value), mvarSerie, mvarPoint)
											End If
										End If

									End If

								End If

								'We build the label of the category with the members found on the column
								Dim mvarColumnMembers As New AdomdMembers
								Dim mvarMeasureName As String = String.Empty

								For mvarHeaderRow As Integer = 0 To mvarFirstDataRow - 1

									If Not (Me.GetData(mvarHeaderRow, mvarCol) Is Nothing) AndAlso Me.GetData(mvarHeaderRow, mvarCol).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

										Dim mvarMember As Microsoft.AnalysisServices.AdomdClient.Member = CType(Me.GetData(mvarHeaderRow, mvarCol), Microsoft.AnalysisServices.AdomdClient.Member)

										If mvarMember.LevelName <> "[Measures].[MeasuresLevel]" Then
											mvarColumnMembers.Add(mvarMember)
										ElseIf mvarMember.LevelName = "[Measures].[MeasuresLevel]" Then
											mvarMeasureName = mvarMember.Caption
										End If

									ElseIf Not (Me.GetData(mvarHeaderRow, mvarCol) Is Nothing) AndAlso Me.GetData(mvarHeaderRow, mvarCol).GetType Is GetType(PivotMember) Then

										Dim mvarPivotMember As PivotMember = CType(Me.GetData(mvarHeaderRow, mvarCol), PivotMember)

										If Not (mvarPivotMember.Member Is Nothing) AndAlso mvarPivotMember.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

											Dim mvarMember As Microsoft.AnalysisServices.AdomdClient.Member = CType(mvarPivotMember.Member, Microsoft.AnalysisServices.AdomdClient.Member)

											If mvarMember.LevelName <> "[Measures].[MeasuresLevel]" Then
												mvarColumnMembers.Add(mvarMember)
											ElseIf mvarMember.LevelName = "[Measures].[MeasuresLevel]" Then
												mvarMeasureName = mvarMember.Caption
											End If

										End If

									End If

								Next

								Dim mvarCategoryName As String = mvarColumnMembers.GetCaption(False)

								If Not String.IsNullOrEmpty(mvarCategoryName) Then
									mvarPivotGraphData.DataLabels.Add(New PivotGraphLabel(mvarCategoryName, mvarCategoryName, mvarCol, Nothing, 0))
								ElseIf Not String.IsNullOrEmpty(mvarMeasureName) Then
									mvarPivotGraphData.DataLabels.Add(New PivotGraphLabel(mvarMeasureName, mvarMeasureName, mvarCol, Nothing, 0))
								End If

							Next

							' A row with no Cell in its data columns gets no legend, even though
							' its series index was still taken.
							If mvarPoint > 0 Then

								'We build the name of the serie with the members found on the row
								Dim mvarRowMembers As New AdomdMembers

								For mvarHeaderCol As Integer = 0 To mvarFirstDataColumn - 1

									If Not (Me.GetData(mvarRow, mvarHeaderCol) Is Nothing) AndAlso Me.GetData(mvarRow, mvarHeaderCol).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

										mvarRowMembers.Add(CType(Me.GetData(mvarRow, mvarHeaderCol), Microsoft.AnalysisServices.AdomdClient.Member))

									ElseIf Not (Me.GetData(mvarRow, mvarHeaderCol) Is Nothing) AndAlso Me.GetData(mvarRow, mvarHeaderCol).GetType Is GetType(PivotMember) Then

										Dim mvarPivotMember As PivotMember = CType(Me.GetData(mvarRow, mvarHeaderCol), PivotMember)

										If Not (mvarPivotMember.Member Is Nothing) AndAlso mvarPivotMember.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
											mvarRowMembers.Add(CType(mvarPivotMember.Member, Microsoft.AnalysisServices.AdomdClient.Member))
										End If

									End If

								Next

								Dim mvarSerieName As String = mvarRowMembers.GetCaption(False)

								' When GetCaption(False) is empty, GetCaption(True) is tried
								' before the row is left without a legend.
								If String.IsNullOrEmpty(mvarSerieName) Then
									mvarSerieName = mvarRowMembers.GetCaption(True)
								End If

								If Not String.IsNullOrEmpty(mvarSerieName) Then
									mvarPivotGraphData.Legends.Add(New PivotGraphLabel(mvarSerieName, mvarSerieName, mvarRow, Nothing, 0))
								End If

							End If

						End If

					Next

			End Select

		Else

			'Several measures: only the values of the source measure are used
			Dim mvarSerie As Integer = 0
			Dim mvarPoint As Integer = 0

			' With several measures interleaved in the grid, the array is sized by counting only
			' the grid positions that belong to the source measure.
			Select Case Me.MeasureAxis

				Case PivotAxisIndex.paiNone, PivotAxisIndex.paiHorizontalAxis

					' Measures lie across the columns here, so each row tuple of the definition is
					' a series and the point count is the number of source-measure columns.
					mvarRowsCount = Me.PivotDefinition.RowTuplesCount
					mvarColumnsCount = 0

					Dim mvarMeasure As PivotMeasure = Nothing

					'We count the columns belonging to the source measure
					For mvarCol As Integer = mvarFirstDataColumn To Me.Cols.Count - 1
						' The measure is read on the first data row only. For example, columns
						' Sales A, Cost A, Sales B and Cost B with source measure Sales give a
						' count of 2.
						mvarMeasure = CType(Me.GetMeasure(mvarFirstDataRow, mvarCol), PivotMeasure)
						' Measures are matched by Name, not by reference.
						If Not (mvarMeasure Is Nothing) AndAlso mvarMeasure.Name = MySourceMeasure.Name Then
							mvarColumnsCount = mvarColumnsCount + 1
						End If
					Next

					mvarPivotGraphData.SetDimensions(mvarRowsCount, mvarColumnsCount)

					mvarData = mvarPivotGraphData.Data

					For mvarRow As Integer = mvarFirstDataRow To Me.Rows.Count - 1

						If Me.Rows(mvarRow).UserData Is Nothing Then

							' The series index advances for every unmarked row, whether or not
							' that row holds a source-measure cell.
							mvarSerie = mvarSerie + 1
							mvarPoint = 0

							For mvarCol As Integer = mvarFirstDataColumn To Me.Cols.Count - 1

								If Not (Me.GetData(mvarRow, mvarCol) Is Nothing) AndAlso Me.GetData(mvarRow, mvarCol).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then

									Dim mvarCell As Microsoft.AnalysisServices.AdomdClient.Cell = CType(Me.GetData(mvarRow, mvarCol), Microsoft.AnalysisServices.AdomdClient.Cell)

									If Not (mvarCell Is Nothing) Then

										' Each cell's own measure is checked, so only
										' source-measure cells become points; the others are
										' passed over without moving the point counter.
										mvarMeasure = CType(Me.GetMeasure(mvarRow, mvarCol), PivotMeasure)

										If Not (mvarMeasure Is Nothing) AndAlso mvarMeasure.Name = MySourceMeasure.Name Then

											' Points are numbered within the row, so in the
											' example above the Sales A and Sales B cells become
											' points 1 and 2 of the row's series.
											mvarPoint = mvarPoint + 1

											' Same value rules as the single-measure case: 0 by
											' default, 0 when Value is Nothing, and capped at
											' 1.0E+308.
											mvarData.SetValue(0, mvarSerie, mvarPoint)

											If Not (mvarCell.Value Is Nothing) Then
												If CDbl(mvarCell.Value) < -1.0E+308 Then
													mvarData.SetValue(0, mvarSerie, mvarPoint)
												ElseIf CDbl(mvarCell.Value) > 1.0E+308 Then
													mvarData.SetValue(1.0E+308, mvarSerie, mvarPoint)
												Else
													mvarData.SetValue(CDbl(mvarCell.Value), mvarSerie, mvarPoint)
												End If
											End If

											'We build the label of the category with the members found on the column
											Dim mvarColumnMembers As New AdomdMembers
											Dim mvarMeasureName As String = String.Empty

											For mvarHeaderRow As Integer = 0 To mvarFirstDataRow - 1

												If Not (Me.GetData(mvarHeaderRow, mvarCol) Is Nothing) AndAlso Me.GetData(mvarHeaderRow, mvarCol).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

													Dim mvarMember As Microsoft.AnalysisServices.AdomdClient.Member = CType(Me.GetData(mvarHeaderRow, mvarCol), Microsoft.AnalysisServices.AdomdClient.Member)

													If mvarMember.LevelName <> "[Measures].[MeasuresLevel]" Then
														mvarColumnMembers.Add(mvarMember)
													ElseIf mvarMember.LevelName = "[Measures].[MeasuresLevel]" Then
														mvarMeasureName = mvarMember.Caption
													End If

												ElseIf Not (Me.GetData(mvarHeaderRow, mvarCol) Is Nothing) AndAlso Me.GetData(mvarHeaderRow, mvarCol).GetType Is GetType(PivotMember) Then

													Dim mvarPivotMember As PivotMember = CType(Me.GetData(mvarHeaderRow, mvarCol), PivotMember)

													If Not (mvarPivotMember.Member Is Nothing) AndAlso mvarPivotMember.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

														Dim mvarMember As Microsoft.AnalysisServices.AdomdClient.Member = CType(mvarPivotMember.Member, Microsoft.AnalysisServices.AdomdClient.Member)

														If mvarMember.LevelName <> "[Measures].[MeasuresLevel]" Then
															mvarColumnMembers.Add(mvarMember)
														ElseIf mvarMember.LevelName = "[Measures].[MeasuresLevel]" Then
															mvarMeasureName = mvarMember.Caption
														End If

													End If

												End If

											Next

											Dim mvarCategoryName As String = mvarColumnMembers.GetCaption(False)

											If Not String.IsNullOrEmpty(mvarCategoryName) Then
												mvarPivotGraphData.DataLabels.Add(New PivotGraphLabel(mvarCategoryName, mvarCategoryName, mvarCol, Nothing, 0))
											ElseIf Not String.IsNullOrEmpty(mvarMeasureName) Then
												mvarPivotGraphData.DataLabels.Add(New PivotGraphLabel(mvarMeasureName, mvarMeasureName, mvarCol, Nothing, 0))
											End If

										End If

									End If

								End If

							Next

							' Rows that produced no source-measure point get no legend.
							If mvarPoint > 0 Then

								'We build the name of the serie with the members found on the row
								Dim mvarRowMembers As New AdomdMembers

								For mvarHeaderCol As Integer = 0 To mvarFirstDataColumn - 1

									If Not (Me.GetData(mvarRow, mvarHeaderCol) Is Nothing) AndAlso Me.GetData(mvarRow, mvarHeaderCol).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

										mvarRowMembers.Add(CType(Me.GetData(mvarRow, mvarHeaderCol), Microsoft.AnalysisServices.AdomdClient.Member))

									ElseIf Not (Me.GetData(mvarRow, mvarHeaderCol) Is Nothing) AndAlso Me.GetData(mvarRow, mvarHeaderCol).GetType Is GetType(PivotMember) Then

										Dim mvarPivotMember As PivotMember = CType(Me.GetData(mvarRow, mvarHeaderCol), PivotMember)

										If Not (mvarPivotMember.Member Is Nothing) AndAlso mvarPivotMember.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
											mvarRowMembers.Add(CType(mvarPivotMember.Member, Microsoft.AnalysisServices.AdomdClient.Member))
										End If

									End If

								Next

								Dim mvarSerieName As String = mvarRowMembers.GetCaption(False)

								If String.IsNullOrEmpty(mvarSerieName) Then
									mvarSerieName = mvarRowMembers.GetCaption(True)
								End If

								If Not String.IsNullOrEmpty(mvarSerieName) Then
									mvarPivotGraphData.Legends.Add(New PivotGraphLabel(mvarSerieName, mvarSerieName, mvarRow, Nothing, 0))
								End If

							End If

						End If

					Next

				' Measures lie down the rows here, so each column tuple is a point and the series
				' count is the number of source-measure rows, read in the first data column.
				Case PivotAxisIndex.paiVerticalAxis

					mvarColumnsCount = Me.PivotDefinition.ColumnTuplesCount
					mvarRowsCount = 0

					Dim mvarMeasure As PivotMeasure = Nothing

					'We count the rows belonging to the source measure
					For mvarRow As Integer = mvarFirstDataRow To Me.Rows.Count - 1
						' For example, rows Sales A, Cost A, Sales B and Cost B with source
						' measure Sales give 2 series.
						mvarMeasure = CType(Me.GetMeasure(mvarRow, mvarFirstDataColumn), PivotMeasure)
						If Not (mvarMeasure Is Nothing) AndAlso mvarMeasure.Name = MySourceMeasure.Name Then
							mvarRowsCount = mvarRowsCount + 1
						End If
					Next

					mvarPivotGraphData.SetDimensions(mvarRowsCount, mvarColumnsCount)

					mvarData = mvarPivotGraphData.Data

					' Tracks whether the current row has been given a series index yet.
					Dim mvarIsSerieFound As Boolean = False

					For mvarRow As Integer = mvarFirstDataRow To Me.Rows.Count - 1

						If Me.Rows(mvarRow).UserData Is Nothing Then

							' Reset for each row; the series counter itself moves only when a
							' matching cell is found.
							mvarIsSerieFound = False
							mvarPoint = 0

							For mvarCol As Integer = mvarFirstDataColumn To Me.Cols.Count - 1

								If Not (Me.GetData(mvarRow, mvarCol) Is Nothing) AndAlso Me.GetData(mvarRow, mvarCol).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then

									Dim mvarCell As Microsoft.AnalysisServices.AdomdClient.Cell = CType(Me.GetData(mvarRow, mvarCol), Microsoft.AnalysisServices.AdomdClient.Cell)

									If Not (mvarCell Is Nothing) Then

										mvarMeasure = CType(Me.GetMeasure(mvarRow, mvarCol), PivotMeasure)

										' Cells of other measures are skipped and never open a
										' series.
										If Not (mvarMeasure Is Nothing) AndAlso mvarMeasure.Name = MySourceMeasure.Name Then

											'The serie is counted on its first value of the source measure
											If Not mvarIsSerieFound Then
												' A row gets a series index only on its first
												' source-measure cell, so rows of other measures
												' leave no gaps. In the example above, the two Sales
												' rows become series 1 and 2 and the Cost rows are
												' skipped.
												mvarIsSerieFound = True
												mvarSerie = mvarSerie + 1
											End If

											' Points restart at 1 in each row and count only the
											' source-measure cells of that row.
											mvarPoint = mvarPoint + 1

											mvarData.SetValue(0, mvarSerie, mvarPoint)

											If Not (mvarCell.Value Is Nothing) Then
												If CDbl(mvarCell.Value) < -1.0E+308 Then
													mvarData.SetValue(0, mvarSerie, mvarPoint)
												ElseIf CDbl(mvarCell.Value) > 1.0E+308 Then
													mvarData.SetValue(1.0E+308, mvarSerie, mvarPoint)
												Else
													mvarData.SetValue(CDbl(mvarCell.Value), mvarSerie, mvarPoint)
												End If
											End If

											'We build the label of the category with the members found on the column
											Dim mvarColumnMembers As New AdomdMembers
											Dim mvarMeasureName As String = String.Empty

											For mvarHeaderRow As Integer = 0 To mvarFirstDataRow - 1

												If Not (Me.GetData(mvarHeaderRow, mvarCol) Is Nothing) AndAlso Me.GetData(mvarHeaderRow, mvarCol).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

													Dim mvarMember As Microsoft.AnalysisServices.AdomdClient.Member = CType(Me.GetData(mvarHeaderRow, mvarCol), Microsoft.AnalysisServices.AdomdClient.Member)

													If mvarMember.LevelName <> "[Measures].[MeasuresLevel]" Then
														mvarColumnMembers.Add(mvarMember)
													ElseIf mvarMember.LevelName = "[Measures].[MeasuresLevel]" Then
														mvarMeasureName = mvarMember.Caption
													End If

												ElseIf Not (Me.GetData(mvarHeaderRow, mvarCol) Is Nothing) AndAlso Me.GetData(mvarHeaderRow, mvarCol).GetType Is GetType(PivotMember) Then

													Dim mvarPivotMember As PivotMember = CType(Me.GetData(mvarHeaderRow, mvarCol), PivotMember)

													If Not (mvarPivotMember.Member Is Nothing) AndAlso mvarPivotMember.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

														Dim mvarMember As Microsoft.AnalysisServices.AdomdClient.Member = CType(mvarPivotMember.Member, Microsoft.AnalysisServices.AdomdClient.Member)

														If mvarMember.LevelName <> "[Measures].[MeasuresLevel]" Then
															mvarColumnMembers.Add(mvarMember)
														ElseIf mvarMember.LevelName = "[Measures].[MeasuresLevel]" Then
															mvarMeasureName = mvarMember.Caption
														End If

													End If

												End If

											Next

											' Same labelling rule as in the other branches: member
											' captions first, then the measure caption.
											Dim mvarCategoryName As String = mvarColumnMembers.GetCaption(False)

											If Not String.IsNullOrEmpty(mvarCategoryName) Then
												mvarPivotGraphData.DataLabels.Add(New PivotGraphLabel(mvarCategoryName, mvarCategoryName, mvarCol, Nothing, 0))
											ElseIf Not String.IsNullOrEmpty(mvarMeasureName) Then
												mvarPivotGraphData.DataLabels.Add(New PivotGraphLabel(mvarMeasureName, mvarMeasureName, mvarCol, Nothing, 0))
											End If

										End If

									End If

								End If

							Next

							' Only rows that took a series index produced points, so only they get
							' a legend.
							If mvarPoint > 0 Then

								'We build the name of the serie with the members found on the row
								Dim mvarRowMembers As New AdomdMembers

								For mvarHeaderCol As Integer = 0 To mvarFirstDataColumn - 1

									If Not (Me.GetData(mvarRow, mvarHeaderCol) Is Nothing) AndAlso Me.GetData(mvarRow, mvarHeaderCol).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

										mvarRowMembers.Add(CType(Me.GetData(mvarRow, mvarHeaderCol), Microsoft.AnalysisServices.AdomdClient.Member))

									ElseIf Not (Me.GetData(mvarRow, mvarHeaderCol) Is Nothing) AndAlso Me.GetData(mvarRow, mvarHeaderCol).GetType Is GetType(PivotMember) Then

										Dim mvarPivotMember As PivotMember = CType(Me.GetData(mvarRow, mvarHeaderCol), PivotMember)

										If Not (mvarPivotMember.Member Is Nothing) AndAlso mvarPivotMember.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
											mvarRowMembers.Add(CType(mvarPivotMember.Member, Microsoft.AnalysisServices.AdomdClient.Member))
										End If

									End If

								Next

								Dim mvarSerieName As String = mvarRowMembers.GetCaption(False)

								If String.IsNullOrEmpty(mvarSerieName) Then
									mvarSerieName = mvarRowMembers.GetCaption(True)
								End If

								If Not String.IsNullOrEmpty(mvarSerieName) Then
									mvarPivotGraphData.Legends.Add(New PivotGraphLabel(mvarSerieName, mvarSerieName, mvarRow, Nothing, 0))
								End If

							End If

						End If

					Next

			End Select

		End If

		' Reached by every measure branch; a grid with no data rows gives an object with titles
		' set but no labels or legends.
		Return mvarPivotGraphData

	End Function
#End Region

End Class
