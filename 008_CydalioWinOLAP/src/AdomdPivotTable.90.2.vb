' Adds calculated difference rows or columns to a pivot grid that is already filled, then rewrites
' nearby data cells as percentage changes or as percentage shares. OnShowDifference branches first
' on MeasurePosition and then on the requested PivotShowMode. Depending on the mode it appends or
' inserts either one calculated row or column per measure, or a single one for all measures. Each
' new row or column gets a "(Diff)" header, an optional merged PivotRange, and a CalculatedRowCol
' that is stored both in its UserData and in CalculatedRowCols. From then on, any row or column
' with UserData is skipped as a source of values. Totals are always computed from raw numbers
' before any cell is overwritten with formatted text, so the data cells must still hold values
' that CDbl accepts when this runs.
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
	Inherits PivotTable

	''' <summary>
	''' MyMode chooses where the calculated row or column goes. Switch follows the measure axis: it
	''' adds a column when measures run across columns and a row when they run down rows. The method
	''' never removes earlier calculated rows or columns, because it always adds new ones, so
	''' calling it again adds a second set.
	''' </summary>
	Private Sub OnShowDifference(ByVal MyMode As PivotShowMode)
		Dim measureTotal As Integer = Me.MeasureCount
		' With no measures there is nothing to total, so the grid is left exactly as it was.
		If measureTotal <= 0 Then Return

		' These values are captured once. A row later inserted at fixedRows falls inside the
		' scanned data range, and only the UserData mark it receives keeps it out of the sums, not
		' these bounds.
		Dim fixedRows As Integer = Me.ConstantFixedRows
		Dim fixedCols As Integer = Me.ConstantFixedCols

		Select Case Me.MeasurePosition
			' Hidden and Auto are handled exactly as if the measures were laid out across columns.
			Case PivotMeasurePosition.Hidden, PivotMeasurePosition.Auto, PivotMeasurePosition.Columns
				Select Case MyMode
					' Adds one appended column per real measure (IsMeasure), holding that
					' measure's total for each row. The data cells of that measure in the row are
					' turned into changes from the previous cell of the same measure.
					Case PivotShowMode.Switch, PivotShowMode.Col
						' Styles come from GetPivotStyle by role. The branches differ mainly in
						' which PivotTableStyles entry they request for the difference cells.
						Dim diffStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.DifferenceColStyle)
						Dim headerStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.ColHeaderStyle)

						For Each measure As PivotMeasure In Me.Measures
							If Not measure.IsMeasure Then Continue For

							' Cols.Add places the column after every existing one, so no stored
							' PivotRange has to be shifted here, unlike in the Insert branches.
							Dim diffCol As Column = Me.Cols.Add()
							Dim diffRowCol As New CalculatedRowCol(diffCol.Index, PivotShowMode.Col)

							' Every header row gets the same caption and header style, whether or
							' not a merged range is created for them afterwards.
							For headerRow As Integer = Me.FirstHeaderRow To fixedRows - 1
								Me.SetData(headerRow, diffCol.Index, measure.Caption & " (Diff)")
								Me.SetCellStyle(headerRow, diffCol.Index, headerStyle)
							Next

							' A range is recorded only when the header spans at least two rows. It
							' is also attached to the CalculatedRowCol, so the column and its
							' merged header stay linked.
							If fixedRows - Me.FirstHeaderRow > 1 Then
								Dim headerRange As New PivotRange(Me.FirstHeaderRow, fixedRows - 1, diffCol.Index, diffCol.Index)
								headerRange.Value = measure.Caption & " (Diff)"
								Me.PivotColRanges.Add(headerRange)
								diffRowCol.AddRange(headerRange)
							End If

							' The column must be marked before the row scan. The inner column loop
							' runs to Cols.Count - 1 and so reaches this new column, and the
							' UserData check is the only thing that keeps it, and every earlier
							' calculated column, out of the totals.
							Me.Cols(diffRowCol.Index).UserData = diffRowCol
							Me.CalculatedRowCols.Add(diffRowCol)

							Dim NewDiff As Double = 0
							Dim NewDiffRanges As New DifferenceSetters
							' Rows that carry UserData, such as calculated rows created by this
							' method, receive only the difference style and no total.
							For RowCounter As Integer = fixedRows To Me.Rows.Count - 1
								If Me.Rows(RowCounter).UserData IsNot Nothing Then
									Me.SetCellStyle(RowCounter, diffCol.Index, diffStyle)
								Else
									' Both accumulators are reset for every data row, so each
									' row's total and its chain of compared cells are independent
									' of the other rows.
									NewDiff = 0
									NewDiffRanges = New DifferenceSetters
									For ColCounter As Integer = fixedCols To Me.Cols.Count - 1
										If Me.Cols(ColCounter).UserData IsNot Nothing Then Continue For
										' Only cells whose user data is the same measure, matched
										' by UniqueName, take part. With several measures, each
										' difference column therefore totals just its own
										' measure's cells in the row.
										Dim OtherMeasure As PivotMeasure = Me.GetUserData(RowCounter, ColCounter)
										If OtherMeasure IsNot Nothing AndAlso String.Equals(measure.UniqueName, OtherMeasure.UniqueName) Then
											Dim DiffCell As Object = Me.GetData(RowCounter, ColCounter)
											Dim Dif As New DifferenceSetter(RowCounter, ColCounter)
											' An empty cell adds nothing to the total but still
											' takes a place in the series, with NewWeek left
											' unset.
											If DiffCell IsNot Nothing Then
												' The zero check has no effect on the sum. A zero
												' value still becomes NewWeek = 0, which later
												' yields -100% for that cell or a blank for the cell
												' after it.
												If CDbl(DiffCell) <> 0 Then
													NewDiff += CDbl(DiffCell)
												End If
												Dif.NewWeek = CDbl(DiffCell)
											End If
											NewDiffRanges.Add(Dif)
										End If
									Next

									' A comparison needs at least two entries. Each later cell is
									' replaced by percent = later / earlier * 100 - 100. For
									' example, 200 followed by 250 gives 25.00%. A later 0 after a
									' non-zero value gives -100.00%, and an earlier 0 leaves NaN,
									' which produces an empty cell. The first cell of the series
									' keeps its raw value.
									If NewDiffRanges.Count > 1 Then
										For i As Integer = 1 To NewDiffRanges.Count - 1
											' currdiff is entry i - 1 (the earlier column) and
											' previousDiff is entry i (the later column). Only
											' previousDiff's cell is written. The ratio uses the
											' stored raw NewWeek values, so replacing a cell with
											' text does not disturb the next comparison in the
											' chain.
											Dim currdiff As DifferenceSetter = NewDiffRanges.Item(i - 1)
											Dim previousDiff As DifferenceSetter = NewDiffRanges.Item(i)
											Dim percent As Double = Double.NaN
											If currdiff.NewWeek <> 0 Then
												If previousDiff.NewWeek <> 0 Then
													percent = previousDiff.NewWeek / currdiff.NewWeek * 100 - 100
												Else
													percent = -100
												End If
											End If
											' Double.NaN.Equals(Double.NaN) is True in .NET,
											' unlike the = operator, so this test does catch the
											' undefined case.
											If percent.Equals(Double.NaN) Then
												Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, "")
											Else
												' FormatNumber is called with 2 decimals, a leading
												' zero, no parentheses for negatives and digit
												' grouping, so -12.5 is shown as "-12.50%".
												Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, FormatNumber(percent, 2, TriState.True, TriState.False, TriState.True) & "%")
											End If
										Next
									End If

									' The total is stored as a raw Double and is formatted only in
									' the second pass, which needs the number to compute changes
									' down the column.
									Me.SetData(RowCounter, diffCol.Index, NewDiff)
									Me.SetCellStyle(RowCounter, diffCol.Index, diffStyle)
								End If
							Next

							' The second pass works down the new column. Each total is first
							' formatted to two decimals, then every entry after the first is
							' replaced by its percentage change from the row above, using the same
							' rule as across the rows.
							NewDiffRanges = New DifferenceSetters
							For RowCounter As Integer = fixedRows To Me.Rows.Count - 1
								' Calculated rows are not skipped in this pass, so they take a
								' place in the series between the data rows.
								Dim DiffCell As Object = Me(RowCounter, diffCol.Index)
								Dim Dif As New DifferenceSetter(RowCounter, diffCol.Index)
								If DiffCell IsNot Nothing Then
									Dif.NewWeek = CDbl(DiffCell)
									Me.SetData(RowCounter, diffCol.Index, FormatNumber(CDbl(DiffCell), 2, TriState.True, TriState.False, TriState.True))
								End If
								NewDiffRanges.Add(Dif)
							Next

							If NewDiffRanges.Count > 1 Then
								For i As Integer = 1 To NewDiffRanges.Count - 1
									Dim currdiff As DifferenceSetter = NewDiffRanges.Item(i - 1)
									Dim previousDiff As DifferenceSetter = NewDiffRanges.Item(i)
									Dim percent As Double = Double.NaN
									' The explicit NaN here has the same effect as in the
									' first-pass loops, where percent simply keeps its NaN
									' starting value.
									If currdiff.NewWeek <> 0 Then
										If previousDiff.NewWeek <> 0 Then
											percent = previousDiff.NewWeek / currdiff.NewWeek * 100 - 100
										Else
											percent = -100
										End If
									Else
										percent = Double.NaN
									End If
									If percent.Equals(Double.NaN) Then
										Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, "")
									Else
										Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, FormatNumber(percent, 2, TriState.True, TriState.False, TriState.True) & "%")
									End If
								Next
							End If
						Next

					' MeasureCol variant: one column per measure is inserted at the start of the
					' data area instead of appended, in measure order, so the difference columns
					' sit to the left of the data columns.
					Case PivotShowMode.MeasureCol
						' The counter starts at -1 so the first measure's column lands at
						' fixedCols, the second at fixedCols + 1, and so on. Only measures with
						' IsMeasure advance it.
						Dim insertCounter As Integer = -1
						Dim diffStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.DifferenceMeasureColStyle)
						Dim headerStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.ColHeaderStyle)

						For Each measure As PivotMeasure In Me.Measures
							If measure.IsMeasure Then
								insertCounter += 1
								' Insert pushes every data column one place right. Difference
								' columns inserted earlier sit before fixedCols + insertCounter
								' and keep their positions.
								Dim diffCol As Column = Me.Cols.Insert(fixedCols + insertCounter)
								Dim diffRowCol As New CalculatedRowCol(fixedCols + insertCounter, PivotShowMode.MeasureCol)

								For headerRow As Integer = Me.FirstHeaderRow To fixedRows - 1
									Me.SetData(headerRow, diffCol.Index, measure.Caption & " (Diff)")
									Me.SetCellStyle(headerRow, diffCol.Index, headerStyle)
								Next

								If fixedRows - Me.FirstHeaderRow > 1 Then
									If Me.PivotColRanges.Count > 0 Then
										' Each range that RangesAfterCol returns for the new index
										' has both column bounds raised by one, following the
										' columns the insert pushed right. This shift only happens
										' when the header spans several rows.
										Dim movedRanges As PivotRanges = Me.PivotColRanges.RangesAfterCol(diffCol.Index)
										If movedRanges.Count > 0 Then
											For Each movedRange As PivotRange In movedRanges
												movedRange.StartColIndex += 1
												movedRange.EndColIndex += 1
											Next
										End If
									End If
									Dim headerRange As New PivotRange(Me.FirstHeaderRow, fixedRows - 1, diffCol.Index, diffCol.Index)
									headerRange.Value = measure.Caption & " (Diff)"
									Me.PivotColRanges.Add(headerRange)
									diffRowCol.AddRange(headerRange)
								End If

								Me.Cols(diffRowCol.Index).UserData = diffRowCol
								Me.CalculatedRowCols.Add(diffRowCol)

								' Totals and changes are built as in the appended-column case. The
								' scan still covers every column, so the inserted column is
								' excluded only by the UserData set just above.
								Dim NewDiff As Double = 0
								Dim NewDiffRanges As New DifferenceSetters
								For RowCounter As Integer = fixedRows To Me.Rows.Count - 1
									If Me.Rows(RowCounter).UserData IsNot Nothing Then
										Me.SetCellStyle(RowCounter, diffCol.Index, diffStyle)
									Else
										NewDiff = 0
										NewDiffRanges = New DifferenceSetters
										For ColCounter As Integer = fixedCols To Me.Cols.Count - 1
											If Me.Cols(ColCounter).UserData IsNot Nothing Then Continue For
											Dim OtherMeasure As PivotMeasure = Me.GetUserData(RowCounter, ColCounter)
											If OtherMeasure IsNot Nothing AndAlso String.Equals(measure.UniqueName, OtherMeasure.UniqueName) Then
												Dim DiffCell As Object = Me.GetData(RowCounter, ColCounter)
												Dim Dif As New DifferenceSetter(RowCounter, ColCounter)
												If DiffCell IsNot Nothing Then
													If CDbl(DiffCell) <> 0 Then
														NewDiff += CDbl(DiffCell)
													End If
													Dif.NewWeek = CDbl(DiffCell)
												End If
												NewDiffRanges.Add(Dif)
											End If
										Next

										If NewDiffRanges.Count > 1 Then
											For i As Integer = 1 To NewDiffRanges.Count - 1
												Dim currdiff As DifferenceSetter = NewDiffRanges.Item(i - 1)
												Dim previousDiff As DifferenceSetter = NewDiffRanges.Item(i)
												Dim percent As Double = Double.NaN
												If currdiff.NewWeek <> 0 Then
													If previousDiff.NewWeek <> 0 Then
														percent = previousDiff.NewWeek / currdiff.NewWeek * 100 - 100
													Else
														percent = -100
													End If
												End If
												If percent.Equals(Double.NaN) Then
													Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, "")
												Else
													Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, FormatNumber(percent, 2, TriState.True, TriState.False, TriState.True) & "%")
												End If
											Next
										End If

										Me.SetData(RowCounter, diffCol.Index, NewDiff)
										Me.SetCellStyle(RowCounter, diffCol.Index, diffStyle)
									End If
								Next

								NewDiffRanges = New DifferenceSetters
								For RowCounter As Integer = fixedRows To Me.Rows.Count - 1
									Dim DiffCell As Object = Me(RowCounter, diffCol.Index)
									Dim Dif As New DifferenceSetter(RowCounter, diffCol.Index)
									If DiffCell IsNot Nothing Then
										Dif.NewWeek = CDbl(DiffCell)
										Me.SetData(RowCounter, diffCol.Index, FormatNumber(CDbl(DiffCell), 2, TriState.True, TriState.False, TriState.True))
									End If
									NewDiffRanges.Add(Dif)
								Next

								If NewDiffRanges.Count > 1 Then
									For i As Integer = 1 To NewDiffRanges.Count - 1
										Dim currdiff As DifferenceSetter = NewDiffRanges.Item(i - 1)
										Dim previousDiff As DifferenceSetter = NewDiffRanges.Item(i)
										Dim percent As Double = Double.NaN
										If currdiff.NewWeek <> 0 Then
											If previousDiff.NewWeek <> 0 Then
												percent = previousDiff.NewWeek / currdiff.NewWeek * 100 - 100
											Else
												percent = -100
											End If
										Else
											percent = Double.NaN
										End If
										If percent.Equals(Double.NaN) Then
											Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, "")
										Else
											Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, FormatNumber(percent, 2, TriState.True, TriState.False, TriState.True) & "%")
										End If
									Next
								End If
							End If
						Next

					' MeasureRow with measures on columns inserts a single row at the top of the
					' data area. For every data column it holds the sum of all data rows, with no
					' filtering by measure.
					Case PivotShowMode.MeasureRow
						Dim diffStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.DifferenceMeasureRowStyle)
						Dim headerStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.RowHeaderStyle)
						' Inserting at fixedRows moves every data row down by one. Stored row
						' ranges are shifted to match, but only inside the multi-column header
						' branch below.
						Dim diffRow As Row = Me.Rows.Insert(fixedRows)
						Dim diffRowCol As New CalculatedRowCol(diffRow.Index, PivotShowMode.MeasureRow)

						For headerCol As Integer = Me.FirstHeaderCol To fixedCols - 1
							' The caption here is only " (Diff)", because this one row covers all
							' measures.
							Me.SetData(diffRow.Index, headerCol, " (Diff)")
							Me.SetCellStyle(diffRow.Index, headerCol, headerStyle)
						Next

						' The merged header range spans all header columns of the new row. When
						' earlier row ranges exist, those that RangesAfterRow returns are moved
						' down one row first.
						If fixedCols - Me.FirstHeaderCol > 1 Then
							If Me.PivotRowRanges.Count > 0 Then
								Dim movedRanges As PivotRanges = Me.PivotRowRanges.RangesAfterRow(diffRow.Index)
								If movedRanges.Count > 0 Then
									For Each movedRange As PivotRange In movedRanges
										movedRange.FirstRowIndex += 1
										movedRange.LastRowIndex += 1
									Next
								End If
							End If
							Dim headerRange As New PivotRange(diffRow.Index, diffRow.Index, Me.FirstHeaderCol, fixedCols - 1)
							headerRange.Value = " (Diff)"
							Me.PivotRowRanges.Add(headerRange)
							diffRowCol.AddRange(headerRange)
						End If

						Me.Rows(diffRowCol.Index).UserData = diffRowCol
						Me.CalculatedRowCols.Add(diffRowCol)

						Dim NewDiff As Double = 0
						Dim NewDiffRanges As New DifferenceSetters
						' Columns form the outer loop: each data column gets its own total and its
						' own top-to-bottom chain of changes. For example, 40, 50 and 0 down a
						' column give a total of 90 and cells showing 40, 25.00% and -100.00%.
						For ColCounter As Integer = fixedCols To Me.Cols.Count - 1
							If Me.Cols(ColCounter).UserData IsNot Nothing Then Continue For
							NewDiff = 0
							NewDiffRanges = New DifferenceSetters
							For RowCounter As Integer = fixedRows To Me.Rows.Count - 1
								' The inserted row carries UserData, so it is excluded from its
								' own totals, as are all other calculated rows.
								If Me.Rows(RowCounter).UserData IsNot Nothing Then Continue For
								Dim DiffCell As Object = Me.GetData(RowCounter, ColCounter)
								Dim Dif As New DifferenceSetter(RowCounter, ColCounter)
								If DiffCell IsNot Nothing Then
									If CDbl(DiffCell) <> 0 Then
										NewDiff += CDbl(DiffCell)
									End If
									Dif.NewWeek = CDbl(DiffCell)
								End If
								NewDiffRanges.Add(Dif)
							Next

							If NewDiffRanges.Count > 1 Then
								For i As Integer = 1 To NewDiffRanges.Count - 1
									Dim currdiff As DifferenceSetter = NewDiffRanges.Item(i - 1)
									Dim previousDiff As DifferenceSetter = NewDiffRanges.Item(i)
									Dim percent As Double = Double.NaN
									If currdiff.NewWeek <> 0 Then
										If previousDiff.NewWeek <> 0 Then
											percent = previousDiff.NewWeek / currdiff.NewWeek * 100 - 100
										Else
											percent = -100
										End If
									End If
									If percent.Equals(Double.NaN) Then
										Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, "")
									Else
										Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, FormatNumber(percent, 2, TriState.True, TriState.False, TriState.True) & "%")
									End If
								Next
							End If

							Me.SetData(diffRow.Index, ColCounter, NewDiff)
							Me.SetCellStyle(diffRow.Index, ColCounter, diffStyle)
						Next

						' The second pass goes across the new row once for each entry in Measures,
						' without checking IsMeasure. Cells whose user data matches the measure
						' are formatted, then each one after the first is replaced by its change
						' from the previous matching cell to its left.
						For Each measure As PivotMeasure In Me.Measures
							NewDiff = 0
							NewDiffRanges = New DifferenceSetters
							For ColCounter As Integer = fixedCols To Me.Cols.Count - 1
								' User data is read from the new row itself. Only cells there for
								' which GetUserData returns a PivotMeasure are formatted; the
								' others keep the raw Double written above.
								Dim OtherMeasure As PivotMeasure = Me.GetUserData(diffRow.Index, ColCounter)
								If OtherMeasure IsNot Nothing AndAlso String.Equals(measure.UniqueName, OtherMeasure.UniqueName) Then
									Dim DiffCell As Object = Me(diffRow.Index, ColCounter)
									Dim Dif As New DifferenceSetter(diffRow.Index, ColCounter)
									If DiffCell IsNot Nothing Then
										Dif.NewWeek = CDbl(DiffCell)
										Me.SetData(diffRow.Index, ColCounter, FormatNumber(CDbl(DiffCell), 2, TriState.True, TriState.False, TriState.True))
									End If
									NewDiffRanges.Add(Dif)
								End If
							Next

							If NewDiffRanges.Count > 1 Then
								For i As Integer = 1 To NewDiffRanges.Count - 1
									Dim currdiff As DifferenceSetter = NewDiffRanges.Item(i - 1)
									Dim previousDiff As DifferenceSetter = NewDiffRanges.Item(i)
									Dim percent As Double = Double.NaN
									If currdiff.NewWeek <> 0 Then
										If previousDiff.NewWeek <> 0 Then
											percent = previousDiff.NewWeek / currdiff.NewWeek * 100 - 100
										Else
											percent = -100
										End If
									End If
									If percent.Equals(Double.NaN) Then
										Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, "")
									Else
										Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, FormatNumber(percent, 2, TriState.True, TriState.False, TriState.True) & "%")
									End If
								Next
							End If
						Next

					' Row mode builds the same totals as MeasureRow, but the row is appended with
					' Rows.Add below all existing rows, so no stored row range needs shifting.
					Case PivotShowMode.Row
						Dim diffStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.DifferenceRowStyle)
						Dim headerStyle As CellStyle = Me.GetPivotStyle(PivotTableStyles.RowHeaderStyle)
						Dim diffRow As Row = Me.Rows.Add()
						Dim diffRowCol As New CalculatedRowCol(diffRow.Index, PivotShowMode.Row)

						For headerCol As Integer = Me.FirstHeaderCol To fixedCols - 1
							Me.SetData(diffRow.Index, headerCol, " (Diff)")
							Me.SetCellStyle(diffRow.Index, headerCol, headerStyle)
						Next

						If fixedCols - Me.FirstHeaderCol > 1 Then
							Dim headerRange As New PivotRange(diffRow.Index, diffRow.Index, Me.FirstHeaderCol, fixedCols - 1)
							headerRange.Value = " (Diff)"
							Me.PivotRowRanges.Add(headerRange)
							diffRowCol.AddRange(headerRange)
						End If

						Me.Rows(diffRowCol.Index).UserData = diffRowCol
						Me.CalculatedRowCols.Add(diffRowCol)

						Dim NewDiff As Double = 0
						Dim NewDiffRanges As New DifferenceSetters
						' Per-column totals and changes work as in the MeasureRow branch. For
						' example, a column of 10, 0 and 5 totals 15; its second cell shows
						' -100.00%, and its third is left empty because the cell before it is 0.
						For ColCounter As Integer = fixedCols To Me.Cols.Count - 1
							If Me.Cols(ColCounter).UserData IsNot Nothing Then Continue For
							NewDiff = 0
							NewDiffRanges = New DifferenceSetters
							For RowCounter As Integer = fixedRows To Me.Rows.Count - 1
								If Me.Rows(RowCounter).UserData IsNot Nothing Then Continue For
								Dim DiffCell As Object = Me.GetData(RowCounter, ColCounter)
								Dim Dif As New DifferenceSetter(RowCounter, ColCounter)
								If DiffCell IsNot Nothing Then
									If CDbl(DiffCell) <> 0 Then
										NewDiff += CDbl(DiffCell)
									End If
									Dif.NewWeek = CDbl(DiffCell)
								End If
								NewDiffRanges.Add(Dif)
							Next

							If NewDiffRanges.Count > 1 Then
								For i As Integer = 1 To NewDiffRanges.Count - 1
									Dim currdiff As DifferenceSetter = NewDiffRanges.Item(i - 1)
									Dim previousDiff As DifferenceSetter = NewDiffRanges.Item(i)
									Dim percent As Double = Double.NaN
									If currdiff.NewWeek <> 0 Then
										If previousDiff.NewWeek <> 0 Then
											percent = previousDiff.NewWeek / currdiff.NewWeek * 100 - 100
										Else
											percent = -100
										End If
									End If
									If percent.Equals(Double.NaN) Then
										Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, "")
									Else
										Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, FormatNumber(percent, 2, TriState.True, TriState.False, TriState.True) & "%")
									End If
								Next
							End If

							Me.SetData(diffRow.Index, ColCounter, NewDiff)
							Me.SetCellStyle(diffRow.Index, ColCounter, diffStyle)
						Next

						' Formatting and left-to-right changes along the appended row, grouped by
						' the measure found in each of its cells, are the same as for MeasureRow.
						For Each measure As PivotMeasure In Me.Measures
							NewDiff = 0
							NewDiffRanges = New DifferenceSetters
							For ColCounter As Integer = fixedCols To Me.Cols.Count - 1
								Dim OtherMeasure As PivotMeasure = Me.GetUserData(diffRow.Index, ColCounter)
								If OtherMeasure IsNot Nothing AndAlso String.Equals(measure.UniqueName, OtherMeasure.UniqueName) Then
									Dim DiffCell As Object = Me(diffRow.Index, ColCounter)
									Dim Dif As New DifferenceSetter(diffRow.Index, ColCounter)
									If DiffCell IsNot Nothing Then
										Dif.NewWeek = CDbl(DiffCell)
										Me.SetData(diffRow.Index, ColCounter, FormatNumber(CDbl(DiffCell), 2, TriState.True, TriState.False, TriState.True))
									End If
									NewDiffRanges.Add(Dif)
								End If
							Next

							If NewDiffRanges.Count > 1 Then
								For i As Integer = 1 To NewDiffRanges.Count - 1
									Dim currdiff As DifferenceSetter = NewDiffRanges.Item(i - 1)
									Dim previousDiff As DifferenceSetter = NewDiffRanges.Item(i)
									Dim percent As Double = Double.NaN
									If currdiff.NewWeek <> 0 Then
										If previousDiff.NewWeek <> 0 Then
											percent = previousDiff.NewWeek / currdiff.NewWeek * 100 - 100
										Else
											percent = -100
										End If
									End If
									If percent.Equals(Double.NaN) Then
										Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, "")
									Else
										Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, FormatNumber(percent, 2, TriState.True, TriState.False, TriState.True) & "%")
									End If
								Next
							End If
						Next
				End Select

			' With measures down the rows, rows and columns swap roles: totals run down each
			' column, and changes compare cells of the same measure in consecutive rows.
			Case PivotMeasurePosition.Rows
				Select Case MyMode
					' One row per real measure is appended at the bottom. Switch lands here when
					' measures are on rows.
					Case PivotShowMode.Switch, PivotShowMode.Row
						For Each measure As PivotMeasure In Me.Measures
							If Not measure.IsMeasure Then Continue For

							Dim diffRow As Row = Me.Rows.Add()
							Dim diffRowCol As New CalculatedRowCol(diffRow.Index, PivotShowMode.Row)

							For headerCol As Integer = Me.FirstHeaderCol To fixedCols - 1
								Me.SetData(diffRow.Index, headerCol, measure.Caption & " (Diff)")
								' Header cells copy the style of the cell directly above instead
								' of using RowHeaderStyle. For the first added row, that is the
								' last existing row.
								Me.SetCellStyle(diffRow.Index, headerCol, Me.GetCellStyle(diffRow.Index - 1, headerCol))
							Next

							If fixedCols - Me.FirstHeaderCol > 1 Then
								Dim headerRange As New PivotRange(diffRow.Index, diffRow.Index, Me.FirstHeaderCol, fixedCols - 1)
								headerRange.Value = measure.Caption & " (Diff)"
								Me.PivotRowRanges.Add(headerRange)
								diffRowCol.AddRange(headerRange)
							End If

							' The row is marked before the column loop so that the inner row scan,
							' which runs to Rows.Count - 1, skips it.
							Me.Rows(diffRowCol.Index).UserData = diffRowCol
							Me.CalculatedRowCols.Add(diffRowCol)

							Dim NewDiff As Double = 0
							Dim NewDiffRanges As New DifferenceSetters
							For ColCounter As Integer = fixedCols To Me.Cols.Count - 1
								' Calculated columns get only DataSumStyle in this row and no
								' total, so their cell in the new row stays empty.
								If Me.Cols(ColCounter).UserData IsNot Nothing Then
									Me.SetCellStyle(diffRow.Index, ColCounter, Me.Styles("DataSumStyle"))
								Else
									NewDiff = 0
									NewDiffRanges = New DifferenceSetters
									' For each data column, the total covers only data rows of the
									' current measure. Those cells become changes from the
									' previous same-measure cell above them. For example, 8 then
									' 10 gives 18 and 25.00%.
									For RowCounter As Integer = fixedRows To Me.Rows.Count - 1
										If Me.Rows(RowCounter).UserData IsNot Nothing Then Continue For
										Dim OtherMeasure As PivotMeasure = Me.GetUserData(RowCounter, ColCounter)
										If OtherMeasure IsNot Nothing AndAlso String.Equals(measure.UniqueName, OtherMeasure.UniqueName) Then
											Dim DiffCell As Object = Me.GetData(RowCounter, ColCounter)
											Dim Dif As New DifferenceSetter(RowCounter, ColCounter)
											If DiffCell IsNot Nothing Then
												If CDbl(DiffCell) <> 0 Then
													NewDiff += CDbl(DiffCell)
												End If
												Dif.NewWeek = CDbl(DiffCell)
											End If
											NewDiffRanges.Add(Dif)
										End If
									Next

									If NewDiffRanges.Count > 1 Then
										For i As Integer = 1 To NewDiffRanges.Count - 1
											Dim currdiff As DifferenceSetter = NewDiffRanges.Item(i - 1)
											Dim previousDiff As DifferenceSetter = NewDiffRanges.Item(i)
											Dim percent As Double = Double.NaN
											If currdiff.NewWeek <> 0 Then
												If previousDiff.NewWeek <> 0 Then
													percent = previousDiff.NewWeek / currdiff.NewWeek * 100 - 100
												Else
													percent = -100
												End If
											End If
											If percent.Equals(Double.NaN) Then
												Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, "")
											Else
												Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, FormatNumber(percent, 2, TriState.True, TriState.False, TriState.True) & "%")
											End If
										Next
									End If

									' This style is fetched by name from the grid's Styles
									' collection, not through GetPivotStyle as in the column
									' branches.
									Me.SetData(diffRow.Index, ColCounter, NewDiff)
									Me.SetCellStyle(diffRow.Index, ColCounter, Me.Styles("DataSumStyle"))
								End If
							Next

							' The second pass runs along the new row. Totals are formatted, and
							' each one after the first is replaced by its change from the total in
							' the previous data column. Calculated columns are skipped and take no
							' place in the series.
							NewDiff = 0
							NewDiffRanges = New DifferenceSetters
							For ColCounter As Integer = fixedCols To Me.Cols.Count - 1
								If Me.Cols(ColCounter).UserData IsNot Nothing Then Continue For
								Dim DiffCell As Object = Me(diffRow.Index, ColCounter)
								Dim Dif As New DifferenceSetter(diffRow.Index, ColCounter)
								If DiffCell IsNot Nothing Then
									Dif.NewWeek = CDbl(DiffCell)
									Me.SetData(diffRow.Index, ColCounter, FormatNumber(CDbl(DiffCell), 2, TriState.True, TriState.False, TriState.True))
								End If
								NewDiffRanges.Add(Dif)
							Next

							If NewDiffRanges.Count > 1 Then
								For i As Integer = 1 To NewDiffRanges.Count - 1
									Dim currdiff As DifferenceSetter = NewDiffRanges.Item(i - 1)
									Dim previousDiff As DifferenceSetter = NewDiffRanges.Item(i)
									Dim percent As Double = Double.NaN
									If currdiff.NewWeek <> 0 Then
										If previousDiff.NewWeek <> 0 Then
											percent = previousDiff.NewWeek / currdiff.NewWeek * 100 - 100
										Else
											percent = -100
										End If
									End If
									If percent.Equals(Double.NaN) Then
										Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, "")
									Else
										Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, FormatNumber(percent, 2, TriState.True, TriState.False, TriState.True) & "%")
									End If
								Next
							End If
						Next

					' With measures on rows, MeasureRow inserts one row per real measure at the
					' top of the data area, in measure order.
					Case PivotShowMode.MeasureRow
						Dim insertCounter As Integer = -1
						For Each measure As PivotMeasure In Me.Measures
							If measure.IsMeasure Then
								insertCounter += 1
								' Because insertCounter starts at -1, the first row goes to
								' fixedRows. Data rows move down by one with each insert, while
								' the rows inserted earlier keep their positions.
								Dim diffRow As Row = Me.Rows.Insert(fixedRows + insertCounter)
								Dim diffRowCol As New CalculatedRowCol(diffRow.Index, PivotShowMode.MeasureRow)

								For headerCol As Integer = Me.FirstHeaderCol To fixedCols - 1
									Me.SetData(diffRow.Index, headerCol, measure.Caption & " (Diff)")
									' As in the appended case, the header style is copied from the
									' row above. For the first insert, that is the last fixed row.
									Me.SetCellStyle(diffRow.Index, headerCol, Me.GetCellStyle(diffRow.Index - 1, headerCol))
								Next

								If fixedCols - Me.FirstHeaderCol > 1 Then
									If Me.PivotRowRanges.Count > 0 Then
										' Row ranges from RangesAfterRow for the new index are
										' moved down by one to follow the pushed rows, but only
										' when the header spans several columns.
										Dim movedRanges As PivotRanges = Me.PivotRowRanges.RangesAfterRow(diffRow.Index)
										If movedRanges.Count > 0 Then
											For Each movedRange As PivotRange In movedRanges
												movedRange.FirstRowIndex += 1
												movedRange.LastRowIndex += 1
											Next
										End If
									End If
									Dim headerRange As New PivotRange(diffRow.Index, diffRow.Index, Me.FirstHeaderCol, fixedCols - 1)
									headerRange.Value = measure.Caption & " (Diff)"
									Me.PivotRowRanges.Add(headerRange)
									diffRowCol.AddRange(headerRange)
								End If

								Me.Rows(diffRowCol.Index).UserData = diffRowCol
								Me.CalculatedRowCols.Add(diffRowCol)

								Dim NewDiff As Double = 0
								Dim NewDiffRanges As New DifferenceSetters
								' Totals and changes are built as in the Row branch. The scan
								' reaches the inserted row too, and its UserData mark keeps it
								' out.
								For ColCounter As Integer = fixedCols To Me.Cols.Count - 1
									If Me.Cols(ColCounter).UserData IsNot Nothing Then
										Me.SetCellStyle(diffRow.Index, ColCounter, Me.Styles("DataSumStyle"))
									Else
										NewDiff = 0
										NewDiffRanges = New DifferenceSetters
										For RowCounter As Integer = fixedRows To Me.Rows.Count - 1
											If Me.Rows(RowCounter).UserData IsNot Nothing Then Continue For
											Dim OtherMeasure As PivotMeasure = Me.GetUserData(RowCounter, ColCounter)
											If OtherMeasure IsNot Nothing AndAlso String.Equals(measure.UniqueName, OtherMeasure.UniqueName) Then
												Dim DiffCell As Object = Me.GetData(RowCounter, ColCounter)
												Dim Dif As New DifferenceSetter(RowCounter, ColCounter)
												If DiffCell IsNot Nothing Then
													If CDbl(DiffCell) <> 0 Then
														NewDiff += CDbl(DiffCell)
													End If
													Dif.NewWeek = CDbl(DiffCell)
												End If
												NewDiffRanges.Add(Dif)
											End If
										Next

										If NewDiffRanges.Count > 1 Then
											For i As Integer = 1 To NewDiffRanges.Count - 1
												Dim currdiff As DifferenceSetter = NewDiffRanges.Item(i - 1)
												Dim previousDiff As DifferenceSetter = NewDiffRanges.Item(i)
												Dim percent As Double = Double.NaN
												If currdiff.NewWeek <> 0 Then
													If previousDiff.NewWeek <> 0 Then
														percent = previousDiff.NewWeek / currdiff.NewWeek * 100 - 100
													Else
														percent = -100
													End If
												End If
												If percent.Equals(Double.NaN) Then
													Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, "")
												Else
													Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, FormatNumber(percent, 2, TriState.True, TriState.False, TriState.True) & "%")
												End If
											Next
										End If

										Me.SetData(diffRow.Index, ColCounter, NewDiff)
										Me.SetCellStyle(diffRow.Index, ColCounter, Me.Styles("DataSumStyle"))
									End If
								Next

								' The second pass along the inserted row formats each total and
								' replaces every total after the first with its change from the
								' previous data column's total.
								NewDiff = 0
								NewDiffRanges = New DifferenceSetters
								For ColCounter As Integer = fixedCols To Me.Cols.Count - 1
									If Me.Cols(ColCounter).UserData IsNot Nothing Then Continue For
									Dim DiffCell As Object = Me(diffRow.Index, ColCounter)
									Dim Dif As New DifferenceSetter(diffRow.Index, ColCounter)
									If DiffCell IsNot Nothing Then
										Dif.NewWeek = CDbl(DiffCell)
										Me.SetData(diffRow.Index, ColCounter, FormatNumber(CDbl(DiffCell), 2, TriState.True, TriState.False, TriState.True))
									End If
									NewDiffRanges.Add(Dif)
								Next

								If NewDiffRanges.Count > 1 Then
									For i As Integer = 1 To NewDiffRanges.Count - 1
										Dim currdiff As DifferenceSetter = NewDiffRanges.Item(i - 1)
										Dim previousDiff As DifferenceSetter = NewDiffRanges.Item(i)
										Dim percent As Double = Double.NaN
										If currdiff.NewWeek <> 0 Then
											If previousDiff.NewWeek <> 0 Then
												percent = previousDiff.NewWeek / currdiff.NewWeek * 100 - 100
											Else
												percent = -100
											End If
										End If
										If percent.Equals(Double.NaN) Then
											Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, "")
										Else
											Me.SetData(previousDiff.RowIndex, previousDiff.ColumnIndex, FormatNumber(percent, 2, TriState.True, TriState.False, TriState.True) & "%")
										End If
									Next
								End If
							End If
						Next

					' With measures on rows, MeasureCol inserts one column at fixedCols. Data
					' cells become shares of their row total, and the totals in the new column
					' become shares of each measure's overall total.
					Case PivotShowMode.MeasureCol
						Dim diffCol As Column = Me.Cols.Insert(fixedCols)
						Dim diffRowCol As New CalculatedRowCol(diffCol.Index, PivotShowMode.MeasureCol)

						For headerRow As Integer = Me.FirstHeaderRow To fixedRows - 1
							Me.SetData(headerRow, diffCol.Index, " (Diff)")
							' The header style is copied from the column to the left, which is the
							' last fixed column.
							Me.SetCellStyle(headerRow, diffCol.Index, Me.GetCellStyle(headerRow, diffCol.Index - 1))
						Next

						If fixedRows - Me.FirstHeaderRow > 1 Then
							If Me.PivotColRanges.Count > 0 Then
								' Column ranges that RangesAfterCol returns for the new index are
								' moved one column right, following the columns the insert pushed.
								Dim movedRanges As PivotRanges = Me.PivotColRanges.RangesAfterCol(diffCol.Index)
								If movedRanges.Count > 0 Then
									For Each movedRange As PivotRange In movedRanges
										movedRange.StartColIndex += 1
										movedRange.EndColIndex += 1
									Next
								End If
							End If
							Dim headerRange As New PivotRange(Me.FirstHeaderRow, fixedRows - 1, diffCol.Index, diffCol.Index)
							headerRange.Value = " (Diff)"
							Me.PivotColRanges.Add(headerRange)
							diffRowCol.AddRange(headerRange)
						End If

						Me.Cols(diffRowCol.Index).UserData = diffRowCol
						Me.CalculatedRowCols.Add(diffRowCol)

						' The scan moves from the new column rightward, looking for calculated
						' columns whose CalculatedRowCol has MeasureCol mode. The new column
						' qualifies itself, and any other such column to its right is visited the
						' same way.
						Dim RowSum As Double = 0
						For ColCounter As Integer = diffCol.Index To Me.Cols.Count - 1
							If Me.Cols(ColCounter).UserData Is Nothing Then Continue For
							' This is an exact-type test, so UserData of a type derived from
							' CalculatedRowCol is skipped as well.
							If Me.Cols(ColCounter).UserData.GetType() IsNot GetType(CalculatedRowCol) Then Continue For
							Dim SumCol As CalculatedRowCol = CType(Me.Cols(ColCounter).UserData, CalculatedRowCol)
							If SumCol.ShowMode <> PivotShowMode.MeasureCol Then Continue For

							For RowCounter As Integer = fixedRows To Me.Rows.Count - 1
								' For each data row whose cell in the visited calculated column
								' has a measure, the row's total is written to the new column, and
								' each data cell becomes its share. For example, 30 and 70 give
								' 100, 30.00% and 70.00%. Empty or zero cells show 0.00%, and a
								' total of 0 leaves the data cells as numbers.
								If Me.Rows(RowCounter).UserData Is Nothing Then
									Dim CellMeasure As PivotMeasure = Me.GetUserData(RowCounter, ColCounter)
									If CellMeasure IsNot Nothing Then
										RowSum = 0
										' The loop starts at the new column, which sits at
										' fixedCols, so it covers every data column. Calculated
										' columns are skipped through their UserData.
										For OtherColCounter As Integer = diffCol.Index To Me.Cols.Count - 1
											If Me.Cols(OtherColCounter).UserData IsNot Nothing Then Continue For
											Dim DiffCell As Object = Me.GetData(RowCounter, OtherColCounter)
											If DiffCell IsNot Nothing Then
												RowSum += CDbl(DiffCell)
											End If
										Next
										Me.SetData(RowCounter, diffCol.Index, RowSum)
										If RowSum <> 0 Then
											For OtherColCounter As Integer = diffCol.Index To Me.Cols.Count - 1
												If Me.Cols(OtherColCounter).UserData IsNot Nothing Then Continue For
												Dim ShareCell As Object = Me.GetData(RowCounter, OtherColCounter)
												If ShareCell IsNot Nothing AndAlso CDbl(ShareCell) <> 0 Then
													Me.SetData(RowCounter, OtherColCounter, FormatNumber(100 * CDbl(ShareCell) / RowSum, 2, TriState.True, TriState.False, TriState.True) & "%")
												Else
													Me.SetData(RowCounter, OtherColCounter, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True) & "%")
												End If
											Next
										End If
									End If
								End If
								' The calculated column's style is applied to every row from
								' fixedRows onward, including calculated rows and rows without a
								' measure.
								Me.SetCellStyle(RowCounter, ColCounter, Me.Styles("DataSumStyle"))
							Next

							' The row totals just written are then turned into shares of their
							' measure's grand total. For example, for a measure with row totals
							' 100 and 300 the sum is 400, and the cells become 25.00% and 75.00%.
							' If the measure's sum is 0, its totals stay as numbers.
							For Each measure As PivotMeasure In Me.Measures
								RowSum = 0
								For RowCounter As Integer = fixedRows To Me.Rows.Count - 1
									If Me.Rows(RowCounter).UserData IsNot Nothing Then Continue For
									Dim OtherMeasure As PivotMeasure = Me.GetUserData(RowCounter, ColCounter)
									If OtherMeasure IsNot Nothing AndAlso String.Equals(OtherMeasure.UniqueName, measure.UniqueName) Then
										Dim SumCell As Object = Me(RowCounter, diffCol.Index)
										If SumCell IsNot Nothing Then
											RowSum += CDbl(SumCell)
										End If
									End If
								Next
								If RowSum <> 0 Then
									For RowCounter As Integer = fixedRows To Me.Rows.Count - 1
										If Me.Rows(RowCounter).UserData IsNot Nothing Then Continue For
										Dim OtherMeasure As PivotMeasure = Me.GetUserData(RowCounter, ColCounter)
										If OtherMeasure IsNot Nothing AndAlso String.Equals(OtherMeasure.UniqueName, measure.UniqueName) Then
											Dim SumCell As Object = Me(RowCounter, diffCol.Index)
											If SumCell IsNot Nothing AndAlso CDbl(SumCell) <> 0 Then
												Me.SetData(RowCounter, diffCol.Index, FormatNumber(100 * CDbl(SumCell) / RowSum, 2, TriState.True, TriState.False, TriState.True) & "%")
											Else
												Me.SetData(RowCounter, diffCol.Index, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True) & "%")
											End If
										End If
									Next
								End If
							Next
						Next

					' With measures on rows, Col appends one column at the end. The share logic is
					' the same as in MeasureCol, but only the data columns to the left of the new
					' column are summed.
					Case PivotShowMode.Col
						Dim diffCol As Column = Me.Cols.Add()
						Dim diffRowCol As New CalculatedRowCol(diffCol.Index, PivotShowMode.Col)

						For headerRow As Integer = Me.FirstHeaderRow To fixedRows - 1
							Me.SetData(headerRow, diffCol.Index, " (Diff)")
							Me.SetCellStyle(headerRow, diffCol.Index, Me.GetCellStyle(headerRow, diffCol.Index - 1))
						Next

						If fixedRows - Me.FirstHeaderRow > 1 Then
							Dim headerRange As New PivotRange(Me.FirstHeaderRow, fixedRows - 1, diffCol.Index, diffCol.Index)
							headerRange.Value = " (Diff)"
							Me.PivotColRanges.Add(headerRange)
							diffRowCol.AddRange(headerRange)
						End If

						Me.Cols(diffRowCol.Index).UserData = diffRowCol
						Me.CalculatedRowCols.Add(diffRowCol)

						Dim RowSum As Double = 0
						' The scan starts at fixedCols and visits every calculated column whose
						' mode is Col, including the new one. Totals are always written to the new
						' column.
						For ColCounter As Integer = fixedCols To Me.Cols.Count - 1
							If Me.Cols(ColCounter).UserData Is Nothing Then Continue For
							If Me.Cols(ColCounter).UserData.GetType() IsNot GetType(CalculatedRowCol) Then Continue For
							Dim SumCol As CalculatedRowCol = CType(Me.Cols(ColCounter).UserData, CalculatedRowCol)
							If SumCol.ShowMode <> PivotShowMode.Col Then Continue For

							For RowCounter As Integer = fixedRows To Me.Rows.Count - 1
								If Me.Rows(RowCounter).UserData Is Nothing Then
									Dim CellMeasure As PivotMeasure = Me.GetUserData(RowCounter, ColCounter)
									If CellMeasure IsNot Nothing Then
										RowSum = 0
										' The row total covers fixedCols up to the column before
										' the new one, skipping calculated columns. For example,
										' 20, 5 and 25 give 50, and the cells become 40.00%,
										' 10.00% and 50.00%.
										For OtherColCounter As Integer = fixedCols To diffCol.Index - 1
											If Me.Cols(OtherColCounter).UserData IsNot Nothing Then Continue For
											Dim DiffCell As Object = Me.GetData(RowCounter, OtherColCounter)
											If DiffCell IsNot Nothing Then
												RowSum += CDbl(DiffCell)
											End If
										Next
										Me.SetData(RowCounter, diffCol.Index, RowSum)
										If RowSum <> 0 Then
											For OtherColCounter As Integer = fixedCols To diffCol.Index - 1
												If Me.Cols(OtherColCounter).UserData IsNot Nothing Then Continue For
												Dim ShareCell As Object = Me.GetData(RowCounter, OtherColCounter)
												If ShareCell IsNot Nothing AndAlso CDbl(ShareCell) <> 0 Then
													Me.SetData(RowCounter, OtherColCounter, FormatNumber(100 * CDbl(ShareCell) / RowSum, 2, TriState.True, TriState.False, TriState.True) & "%")
												Else
													Me.SetData(RowCounter, OtherColCounter, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True) & "%")
												End If
											Next
										End If
									End If
								End If
								' The style is applied down the visited calculated column for
								' every row from fixedRows onward, whether or not that row
								' received a total.
								Me.SetCellStyle(RowCounter, ColCounter, Me.Styles("DataSumStyle"))
							Next

							' Each measure's row totals in the new column become percentages of
							' that measure's sum. For example, 60 and 20 give 80, so the cells
							' become 75.00% and 25.00%. A sum of 0 leaves the values unformatted.
							For Each measure As PivotMeasure In Me.Measures
								RowSum = 0
								For RowCounter As Integer = fixedRows To Me.Rows.Count - 1
									If Me.Rows(RowCounter).UserData IsNot Nothing Then Continue For
									Dim OtherMeasure As PivotMeasure = Me.GetUserData(RowCounter, ColCounter)
									If OtherMeasure IsNot Nothing AndAlso String.Equals(OtherMeasure.UniqueName, measure.UniqueName) Then
										Dim SumCell As Object = Me(RowCounter, diffCol.Index)
										If SumCell IsNot Nothing Then
											RowSum += CDbl(SumCell)
										End If
									End If
								Next
								If RowSum <> 0 Then
									For RowCounter As Integer = fixedRows To Me.Rows.Count - 1
										If Me.Rows(RowCounter).UserData IsNot Nothing Then Continue For
										Dim OtherMeasure As PivotMeasure = Me.GetUserData(RowCounter, ColCounter)
										If OtherMeasure IsNot Nothing AndAlso String.Equals(OtherMeasure.UniqueName, measure.UniqueName) Then
											Dim SumCell As Object = Me(RowCounter, diffCol.Index)
											If SumCell IsNot Nothing AndAlso CDbl(SumCell) <> 0 Then
												Me.SetData(RowCounter, diffCol.Index, FormatNumber(100 * CDbl(SumCell) / RowSum, 2, TriState.True, TriState.False, TriState.True) & "%")
											Else
												Me.SetData(RowCounter, diffCol.Index, FormatNumber(0, 2, TriState.True, TriState.False, TriState.True) & "%")
											End If
										End If
									Next
								End If
							Next
						Next
				End Select
		End Select
	End Sub

End Class
