' Adds standard-deviation rows or columns to the pivot grid, placed according to where the
' measures lie (MeasuresAxis) and to the requested show mode. Each branch first creates the new
' row or column and writes its header labels. When the headers span more than one row or column,
' it also records a merged PivotRange for them. It then tags the new row or column with a
' CalculatedRowCol in UserData and in CalculatedRowCols. Next it walks the grid, copies the
' numeric values of the matching cells into a one-based two-dimensional Double array, passes that
' to DescriptiveStatistics and writes the formatted StandardDeviation back. Every scan treats a
' row or column with non-Nothing UserData as calculated and leaves it out, so the tagging must
' happen before the value scans.
Option Explicit On 

Imports System.Math

Imports Cydalio.Olap

Imports Cydalio.Olap.Data

Imports C1.Win.C1FlexGrid

Imports Cydalio.Common.Math.Statistics

Partial Public Class AdomdPivotTable
	Inherits PivotTable

	''' <summary>
	''' Handles every standard-deviation show mode; MyMode chooses where the results go. If
	''' MeasuresAxis or MyMode is not one of the cases handled below, the grid is left unchanged.
	''' </summary>
	Private Sub OnShowStdev(ByVal MyMode As PivotShowMode)
		Dim ColStart, RowStart, NumMeasures As Integer

		NumMeasures = Me.MeasureCount
		' With no measures the method returns before any row, column, style or range is touched.
		If NumMeasures <= 0 Then Exit Sub

		' RowStart and ColStart are read once, before any insert. Later inserts at these indices
		' push the data down or right, and the scans below rely on UserData, not on these bounds,
		' to skip the new cells.
		RowStart = Me.FirstDataRow
		ColStart = Me.FirstDataCol

		' Auto and None are handled like Columns: measures run across the columns, so each
		' measure's standard deviation is taken across a row.
		Select Case Me.PivotLayout.MeasuresAxis
			Case PivotAxis.Auto, PivotAxis.None, PivotAxis.Columns

				Select Case MyMode
					' Plain StdDev is handled the same as StdDevLastColumn: one trailing column
					' per measure.
					Case PivotShowMode.StdDev, PivotShowMode.StdDevLastColumn
						'---------------------------------------------------------------------
						'   One column per measure, appended after the data columns.
						'---------------------------------------------------------------------
						Dim DataStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.StdDevLastColumn), CellStyle)
						Dim LabelsStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.ColumnLabels), CellStyle)

						Dim Measure As PivotMeasure
						' Measures are visited in the order of Me.PivotMeasures, so the appended
						' columns follow that order left to right.
						For Each Measure In Me.PivotMeasures
							If Measure.Visible Then
								' A measure with Weight 0 gets no column in this branch.
								If Measure.Weight <> 0 Then
									' Cols.Add appends at the far right, so the existing data and
									' header cells keep their indices and no PivotRange needs
									' shifting here.
									Dim MyCol As Column = Me.Cols.Add()
									Dim ColInfo As New CalculatedRowCol(MyCol.Index, PivotShowMode.StdDevLastColumn)

									Dim r As Integer
									' Every column-header row from FirstColLabelRow to the row
									' just above the data gets the same caption; a measure
									' captioned Sales yields "Sales (Std dev.)" in each of those
									' rows.
									For r = Me.FirstColLabelRow To RowStart - 1
										Me.SetData(r, MyCol.Index, Measure.Caption & " (Std dev.)")
										Me.SetCellStyle(r, MyCol.Index, LabelsStyle)
									Next r

									' A merged header range is recorded only when the headers span
									' at least two rows. For example, FirstColLabelRow 1 and
									' RowStart 3 give a range over rows 1 to 2 of the new column,
									' while RowStart 2 gives none and ColInfo.Range stays unset.
									If RowStart - Me.FirstColLabelRow > 1 Then
										Dim NewRange As New PivotRange(Me.FirstColLabelRow, RowStart - 1, MyCol.Index, MyCol.Index)
										NewRange.Caption = Measure.Caption & " (Std dev.)"
										Me.ColumnRanges.Add(NewRange)
										ColInfo.Range = NewRange
									End If

									' The column must be tagged before the value scan. That scan
									' reads only columns whose UserData is Nothing, so neither the
									' new column nor any earlier standard-deviation column is ever
									' fed back in as data.
									Me.Cols(ColInfo.Index).UserData = ColInfo
									Me.CalculatedRowCols.Add(ColInfo)

									' Rows that carry UserData are calculated rows; they receive
									' only the data style and no value.
									For r = RowStart To Me.Rows.Count - 1
										If Me.Rows(r).UserData IsNot Nothing Then
											Me.SetCellStyle(r, MyCol.Index, DataStyle)
										Else
											Dim Sum As Double = 0.0
											' NumRows fixes the first dimension at 1, so a row
											' sample is stored as a 1-by-NumVals array.
											Dim NumRows As Integer = 1
											Dim NumVals As Integer = 0

											Dim c As Integer
											' The first pass only counts the non-Nothing cells of
											' this measure in the row, because the array has to be
											' sized before it is filled. Cells match on the
											' PivotMeasure.UniqueName held in the cell's user
											' data, so values of other measures in the same row
											' are ignored.
											For c = ColStart To Me.Cols.Count - 1
												If Me.Cols(c).UserData Is Nothing Then
													Dim CellMeasure As PivotMeasure = CType(Me.GetUserData(r, c), PivotMeasure)
													If CellMeasure IsNot Nothing AndAlso String.Equals(Measure.UniqueName, CellMeasure.UniqueName) Then
														Dim Val As Object = Me.GetData(r, c)
														If Val IsNot Nothing Then
															NumVals += 1
														End If
													End If
												End If
											Next c

											' A row with no value for the measure is left with an
											' empty cell and no data style.
											If NumVals > 0 Then
												Dim Lengths() As Integer = New Integer() {NumRows, NumVals}
												Dim LowerBounds() As Integer = New Integer() {1, 1}
												' Array.CreateInstance with lower bounds {1, 1}
												' builds a one-based array; for three values the
												' bounds are (1 To 1, 1 To 3), filled at (1,1),
												' (1,2) and (1,3).
												Dim CalcVal As Array = Array.CreateInstance(GetType(Double), Lengths, LowerBounds)

												' The second pass applies the same filters in the
												' same column order, so ValIdx finishes exactly at
												' NumVals and every slot is written.
												Dim ValIdx As Integer = 0
												For c = ColStart To Me.Cols.Count - 1
													If Me.Cols(c).UserData Is Nothing Then
														Dim CellMeasure As PivotMeasure = CType(Me.GetUserData(r, c), PivotMeasure)
														If CellMeasure IsNot Nothing AndAlso String.Equals(Measure.UniqueName, CellMeasure.UniqueName) Then
															Dim Val As Object = Me.GetData(r, c)
															If Val IsNot Nothing Then
																ValIdx += 1
																' Each slot is zeroed first and then overwritten
																' with the clamped value. Anything below -1.0E+308
																' is stored as 0, anything above 1.0E+308 as
																' 1.0E+308, and other values unchanged; for example,
																' 1.5E+308 becomes 1.0E+308 and -1.5E+308 becomes 0.
																' A value CDbl cannot convert raises an exception
																' and ends the method.
																CalcVal.SetValue(0, 1, ValIdx)
																If CDbl(Val) < -1.0E+308 Then
																	CalcVal.SetValue(0, 1, ValIdx)
																ElseIf CDbl(Val) > 1.0E+308 Then
																	CalcVal.SetValue(1.0E+308, 1, ValIdx)
																Else
																	CalcVal.SetValue(CDbl(Val), 1, ValIdx)
																End If
															End If
														End If
													End If
												Next c

												Dim Stats As New DescriptiveStatistics
												' The statistic itself comes from
												' DescriptiveStatistics; this method only gathers
												' the samples and formats the result.
												Stats.SetData(CalcVal, False)
												' Formatting precedence: the measure's FormatString,
												' then its DisplayFormat, then a fixed numeric
												' fallback.
												If Not String.IsNullOrEmpty(Measure.FormatString) Then
													Me.SetData(r, MyCol.Index, Format(Stats.StandardDeviation, Measure.FormatString))
												ElseIf Not String.IsNullOrEmpty(Measure.DisplayFormat) Then
													Me.SetData(r, MyCol.Index, Format(Stats.StandardDeviation, Measure.DisplayFormat))
												Else
													' The fallback uses two decimals, shows a leading
													' zero, prints negatives with a minus sign rather
													' than parentheses, and groups digits; 1234.5 shows
													' as 1,234.50 under a culture that groups with
													' commas.
													Me.SetData(r, MyCol.Index, FormatNumber(Stats.StandardDeviation, 2, TriState.True, TriState.False, TriState.True))
												End If
												' The data style is applied only to cells that
												' received a value.
												Me.SetCellStyle(r, MyCol.Index, DataStyle)
											End If
										End If
									Next r
								End If
							End If
						Next Measure

					Case PivotShowMode.StdDevFirstColumn
						'---------------------------------------------------------------------
						'   One column per measure, inserted before the data columns.
						'---------------------------------------------------------------------
						Dim ColIdx As Integer = -1
						Dim DataStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.StdDevFirstColumn), CellStyle)
						Dim LabelsStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.ColumnLabels), CellStyle)

						Dim Measure As PivotMeasure
						For Each Measure In Me.PivotMeasures
							If Measure.Visible Then
								' Weight-0 measures are skipped before ColIdx advances, so a
								' skipped measure leaves no gap among the inserted columns.
								If Measure.Weight = 0 Then Continue For

								ColIdx += 1
								' ColIdx makes each measure's column land directly after the
								' previous one, at ColStart, then ColStart + 1, and so on. The
								' columns therefore keep the order of Me.PivotMeasures.
								Dim MyCol As Column = Me.Cols.Insert(ColStart + ColIdx)
								' Right after the insert, ColStart + ColIdx is the same index as
								' MyCol.Index.
								Dim ColInfo As New CalculatedRowCol(ColStart + ColIdx, PivotShowMode.StdDevFirstColumn)

								Dim r As Integer
								For r = Me.FirstColLabelRow To RowStart - 1
									Me.SetData(r, MyCol.Index, Measure.Caption & " (Std dev.)")
									Me.SetCellStyle(r, MyCol.Index, LabelsStyle)
								Next r

								If RowStart - Me.FirstColLabelRow > 1 Then
									' The insert moves every later grid column one place right.
									' The PivotRanges that GetRangesFrom returns for the new index
									' have LeftCol and RightCol raised by one, so they stay over
									' the header cells they covered. This happens before the new
									' range is added, so the new range itself is not shifted.
									If Me.ColumnRanges.Count > 0 Then
										Dim Ranges As PivotRanges = CType(Me.ColumnRanges.GetRangesFrom(MyCol.Index), PivotRanges)
										If Ranges.Count > 0 Then
											Dim Rng As PivotRange
											For Each Rng In Ranges
												Rng.LeftCol += 1
												Rng.RightCol += 1
											Next Rng
										End If
									End If
									Dim NewRange As New PivotRange(Me.FirstColLabelRow, RowStart - 1, MyCol.Index, MyCol.Index)
									NewRange.Caption = Measure.Caption & " (Std dev.)"
									Me.ColumnRanges.Add(NewRange)
									ColInfo.Range = NewRange
								End If

								' Tagging here also makes later measures' scans skip this column,
								' because they begin at ColStart where the inserted columns now
								' sit.
								Me.Cols(ColInfo.Index).UserData = ColInfo
								Me.CalculatedRowCols.Add(ColInfo)

								For r = RowStart To Me.Rows.Count - 1
									If Me.Rows(r).UserData IsNot Nothing Then
										Me.SetCellStyle(r, MyCol.Index, DataStyle)
									Else
										Dim Sum As Double = 0.0
										Dim NumRows As Integer = 1
										Dim NumVals As Integer = 0

										Dim c As Integer
										' Scanning from ColStart first passes over the inserted
										' standard-deviation columns, which are skipped by their
										' UserData, and then reads the data columns that the
										' inserts pushed to the right.
										For c = ColStart To Me.Cols.Count - 1
											If Me.Cols(c).UserData Is Nothing Then
												Dim CellMeasure As PivotMeasure = CType(Me.GetUserData(r, c), PivotMeasure)
												If CellMeasure IsNot Nothing AndAlso String.Equals(Measure.UniqueName, CellMeasure.UniqueName) Then
													Dim Val As Object = Me.GetData(r, c)
													If Val IsNot Nothing Then
														NumVals += 1
													End If
												End If
											End If
										Next c

										If NumVals > 0 Then
											' Same 1-by-NumVals row-sample layout as the
											' trailing-column branch.
											Dim Lengths() As Integer = New Integer() {NumRows, NumVals}
											Dim LowerBounds() As Integer = New Integer() {1, 1}
											Dim CalcVal As Array = Array.CreateInstance(GetType(Double), Lengths, LowerBounds)

											Dim ValIdx As Integer = 0
											For c = ColStart To Me.Cols.Count - 1
												If Me.Cols(c).UserData Is Nothing Then
													Dim CellMeasure As PivotMeasure = CType(Me.GetUserData(r, c), PivotMeasure)
													If CellMeasure IsNot Nothing AndAlso String.Equals(Measure.UniqueName, CellMeasure.UniqueName) Then
														Dim Val As Object = Me.GetData(r, c)
														If Val IsNot Nothing Then
															ValIdx += 1
															' Zero first, then the clamped value: below
															' -1.0E+308 gives 0 and above 1.0E+308 gives
															' 1.0E+308.
															CalcVal.SetValue(0, 1, ValIdx)
															If CDbl(Val) < -1.0E+308 Then
																CalcVal.SetValue(0, 1, ValIdx)
															ElseIf CDbl(Val) > 1.0E+308 Then
																CalcVal.SetValue(1.0E+308, 1, ValIdx)
															Else
																CalcVal.SetValue(CDbl(Val), 1, ValIdx)
															End If
														End If
													End If
												End If
											Next c

											Dim Stats As New DescriptiveStatistics
											Stats.SetData(CalcVal, False)
											' The format is taken from the measure of the column
											' being filled, not from the cell measure.
											If Not String.IsNullOrEmpty(Measure.FormatString) Then
												Me.SetData(r, MyCol.Index, Format(Stats.StandardDeviation, Measure.FormatString))
											ElseIf Not String.IsNullOrEmpty(Measure.DisplayFormat) Then
												Me.SetData(r, MyCol.Index, Format(Stats.StandardDeviation, Measure.DisplayFormat))
											Else
												Me.SetData(r, MyCol.Index, FormatNumber(Stats.StandardDeviation, 2, TriState.True, TriState.False, TriState.True))
											End If
											Me.SetCellStyle(r, MyCol.Index, DataStyle)
										End If
									End If
								Next r
							End If
						Next Measure

					' A single row holds, for each data column, the standard deviation taken down
					' that column over all data rows, whatever measure the cells hold.
					Case PivotShowMode.StdDevFirstRow
						'---------------------------------------------------------------------
						'   A single row inserted before the data rows.
						'---------------------------------------------------------------------
						Dim DataStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.StdDevFirstRow), CellStyle)
						Dim LabelsStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.RowLabels), CellStyle)

						' Inserting at RowStart pushes every data row down by one, so the new row
						' becomes the first row of the data area.
						Dim MyRow As Row = Me.Rows.Insert(RowStart)
						Dim RowInfo As New CalculatedRowCol(MyRow.Index, PivotShowMode.StdDevFirstRow)

						Dim c As Integer
						For c = Me.FirstRowLabelCol To ColStart - 1
							Me.SetData(MyRow.Index, c, "Std dev.")
							Me.SetCellStyle(MyRow.Index, c, LabelsStyle)
						Next c

						' A merged label range is created only when there are at least two
						' row-label columns, i.e. ColStart - FirstRowLabelCol is 2 or more.
						If ColStart - Me.FirstRowLabelCol > 1 Then
							If Me.RowRanges.Count > 0 Then
								' Existing row ranges returned by GetRangesFrom for the new row's
								' index are moved down one row to follow the cells the insert
								' displaced, before the new range is added.
								Dim Ranges As PivotRanges = CType(Me.RowRanges.GetRangesFrom(MyRow.Index), PivotRanges)
								If Ranges.Count > 0 Then
									Dim Rng As PivotRange
									For Each Rng In Ranges
										Rng.TopRow += 1
										Rng.BottomRow += 1
									Next Rng
								End If
							End If
							Dim NewRange As New PivotRange(MyRow.Index, MyRow.Index, Me.FirstRowLabelCol, ColStart - 1)
							NewRange.Caption = "Std dev."
							Me.RowRanges.Add(NewRange)
							RowInfo.Range = NewRange
						End If

						Me.Rows(RowInfo.Index).UserData = RowInfo
						Me.CalculatedRowCols.Add(RowInfo)

						Dim r As Integer
						' The loop visits every row tagged StdDevFirstRow from the new row
						' downward, not only the one just added. Each such row is processed, but
						' values are always written to MyRow.Index, while the style goes to row r.
						For r = MyRow.Index To Me.Rows.Count - 1
							If Me.Rows(r).UserData IsNot Nothing AndAlso Me.Rows(r).UserData.GetType() Is GetType(CalculatedRowCol) Then
								Dim CalcInfo As CalculatedRowCol = CType(Me.Rows(r).UserData, CalculatedRowCol)
								If CalcInfo.ShowMode = PivotShowMode.StdDevFirstRow Then
									For c = ColStart To Me.Cols.Count - 1
										If Me.Cols(c).UserData IsNot Nothing Then
											Me.SetCellStyle(r, c, DataStyle)
										Else
											' The measure used for formatting is read from the
											' cell user data on the calculated row itself; where
											' that is Nothing, the cell receives only the style.
											Dim CellMeasure As PivotMeasure = CType(Me.GetUserData(r, c), PivotMeasure)
											If CellMeasure Is Nothing Then
												Me.SetCellStyle(r, c, DataStyle)
											Else
												Dim Sum As Double = 0.0
												Dim NumVals As Integer = 0
												Dim NumCols As Integer = 1

												Dim RowIdx As Integer
												' Values are collected down column c from the new
												' row to the end, over rows whose UserData is
												' Nothing. This leaves out the new row and any other
												' calculated rows.
												For RowIdx = MyRow.Index To Me.Rows.Count - 1
													If Me.Rows(RowIdx).UserData Is Nothing Then
														Dim Val As Object = Me.GetData(RowIdx, c)
														If Val IsNot Nothing Then
															NumVals += 1
														End If
													End If
												Next RowIdx

												If NumVals > 0 Then
													' Column samples use an NumVals-by-1 array, the
													' transpose of the 1-by-NumVals shape used for row
													' samples.
													Dim Lengths() As Integer = New Integer() {NumVals, NumCols}
													Dim LowerBounds() As Integer = New Integer() {1, 1}
													Dim CalcVal As Array = Array.CreateInstance(GetType(Double), Lengths, LowerBounds)

													Dim ValIdx As Integer = 0
													For RowIdx = MyRow.Index To Me.Rows.Count - 1
														If Me.Rows(RowIdx).UserData Is Nothing Then
															Dim Val As Object = Me.GetData(RowIdx, c)
															If Val IsNot Nothing Then
																ValIdx += 1
																' Clamping mirrors the other branches, indexed here
																' by row: (ValIdx, 1).
																CalcVal.SetValue(0, ValIdx, 1)
																If CDbl(Val) < -1.0E+308 Then
																	CalcVal.SetValue(0, ValIdx, 1)
																ElseIf CDbl(Val) > 1.0E+308 Then
																	CalcVal.SetValue(1.0E+308, ValIdx, 1)
																Else
																	CalcVal.SetValue(CDbl(Val), ValIdx, 1)
																End If
															End If
														End If
													Next RowIdx

													Dim Stats As New DescriptiveStatistics
													Stats.SetData(CalcVal, False)
													If Not String.IsNullOrEmpty(CellMeasure.FormatString) Then
														Me.SetData(MyRow.Index, c, Format(Stats.StandardDeviation, CellMeasure.FormatString))
													ElseIf Not String.IsNullOrEmpty(CellMeasure.DisplayFormat) Then
														Me.SetData(MyRow.Index, c, Format(Stats.StandardDeviation, CellMeasure.DisplayFormat))
													Else
														Me.SetData(MyRow.Index, c, FormatNumber(Stats.StandardDeviation, 2, TriState.True, TriState.False, TriState.True))
													End If
													Me.SetCellStyle(r, c, DataStyle)
												End If
											End If
										End If
									Next c
								End If
							End If
						Next r

					' A single row is appended below all data rows, and each data column gets one
					' standard deviation.
					Case PivotShowMode.StdDevLastRow
						'---------------------------------------------------------------------
						'   A single row appended after the data rows.
						'---------------------------------------------------------------------
						Dim DataStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.StdDevLastRow), CellStyle)
						Dim LabelsStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.RowLabels), CellStyle)

						' Rows.Add appends, so RowStart and every data row keep their indices and
						' no row range needs shifting.
						Dim MyRow As Row = Me.Rows.Add()
						Dim RowInfo As New CalculatedRowCol(MyRow.Index, PivotShowMode.StdDevLastRow)

						Dim c As Integer
						For c = Me.FirstRowLabelCol To ColStart - 1
							Me.SetData(MyRow.Index, c, "Std dev.")
							Me.SetCellStyle(MyRow.Index, c, LabelsStyle)
						Next c

						If ColStart - Me.FirstRowLabelCol > 1 Then
							Dim NewRange As New PivotRange(MyRow.Index, MyRow.Index, Me.FirstRowLabelCol, ColStart - 1)
							NewRange.Caption = "Std dev."
							Me.RowRanges.Add(NewRange)
							RowInfo.Range = NewRange
						End If

						Me.Rows(RowInfo.Index).UserData = RowInfo
						Me.CalculatedRowCols.Add(RowInfo)

						Dim r As Integer
						' Starts at RowStart and fills only rows whose tag carries the
						' StdDevLastRow mode.
						For r = RowStart To Me.Rows.Count - 1
							If Me.Rows(r).UserData IsNot Nothing AndAlso Me.Rows(r).UserData.GetType() Is GetType(CalculatedRowCol) Then
								Dim CalcInfo As CalculatedRowCol = CType(Me.Rows(r).UserData, CalculatedRowCol)
								If CalcInfo.ShowMode = PivotShowMode.StdDevLastRow Then
									For c = ColStart To Me.Cols.Count - 1
										If Me.Cols(c).UserData IsNot Nothing Then
											Me.SetCellStyle(r, c, DataStyle)
										Else
											Dim CellMeasure As PivotMeasure = CType(Me.GetUserData(r, c), PivotMeasure)
											' Unlike the first-row branch, a column whose cell
											' measure has Weight 0 receives only the style.
											If CellMeasure Is Nothing OrElse CellMeasure.Weight = 0 Then
												Me.SetCellStyle(r, c, DataStyle)
											Else
												Dim Sum As Double = 0.0
												Dim NumVals As Integer = 0
												Dim NumCols As Integer = 1

												Dim RowIdx As Integer
												' The range ends at MyRow.Index, the appended row;
												' that row carries UserData, so only data rows
												' contribute.
												For RowIdx = RowStart To MyRow.Index
													If Me.Rows(RowIdx).UserData Is Nothing Then
														Dim Val As Object = Me.GetData(RowIdx, c)
														If Val IsNot Nothing Then
															NumVals += 1
														End If
													End If
												Next RowIdx

												If NumVals > 0 Then
													Dim Lengths() As Integer = New Integer() {NumVals, NumCols}
													Dim LowerBounds() As Integer = New Integer() {1, 1}
													Dim CalcVal As Array = Array.CreateInstance(GetType(Double), Lengths, LowerBounds)

													Dim ValIdx As Integer = 0
													For RowIdx = RowStart To MyRow.Index
														If Me.Rows(RowIdx).UserData Is Nothing Then
															Dim Val As Object = Me.GetData(RowIdx, c)
															If Val IsNot Nothing Then
																ValIdx += 1
																CalcVal.SetValue(0, ValIdx, 1)
																If CDbl(Val) < -1.0E+308 Then
																	CalcVal.SetValue(0, ValIdx, 1)
																ElseIf CDbl(Val) > 1.0E+308 Then
																	CalcVal.SetValue(1.0E+308, ValIdx, 1)
																Else
																	CalcVal.SetValue(CDbl(Val), ValIdx, 1)
																End If
															End If
														End If
													Next RowIdx

													Dim Stats As New DescriptiveStatistics
													Stats.SetData(CalcVal, False)
													If Not String.IsNullOrEmpty(CellMeasure.FormatString) Then
														' The result always goes to the newly appended row,
														' while the style is applied to row r.
														Me.SetData(MyRow.Index, c, Format(Stats.StandardDeviation, CellMeasure.FormatString))
													ElseIf Not String.IsNullOrEmpty(CellMeasure.DisplayFormat) Then
														Me.SetData(MyRow.Index, c, Format(Stats.StandardDeviation, CellMeasure.DisplayFormat))
													Else
														Me.SetData(MyRow.Index, c, FormatNumber(Stats.StandardDeviation, 2, TriState.True, TriState.False, TriState.True))
													End If
													Me.SetCellStyle(r, c, DataStyle)
												End If
											End If
										End If
									Next c
								End If
							End If
						Next r
				End Select

			' Measures run down the rows, so each measure's standard deviation is taken down every
			' column over the rows holding that measure.
			Case PivotAxis.Rows

				Select Case MyMode
					' Plain StdDev is handled the same as StdDevLastRow here; every visible
					' measure gets a row, and Weight is not checked on this axis.
					Case PivotShowMode.StdDev, PivotShowMode.StdDevLastRow
						'---------------------------------------------------------------------
						'   One row per measure, appended after the data rows.
						'---------------------------------------------------------------------
						Dim DataStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.StdDevLastRow), CellStyle)
						Dim LabelsStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.RowLabels), CellStyle)

						Dim Measure As PivotMeasure
						For Each Measure In Me.PivotMeasures
							If Measure.Visible Then
								' Each visible measure gets its own appended row, in the order
								' of Me.PivotMeasures.
								Dim MyRow As Row = Me.Rows.Add()
								' The appended row sits at the bottom, so existing row ranges keep
								' their positions.
								Dim RowInfo As New CalculatedRowCol(MyRow.Index, PivotShowMode.StdDevLastRow)

								Dim c As Integer
								For c = Me.FirstRowLabelCol To ColStart - 1
									Me.SetData(MyRow.Index, c, Measure.Caption & " (Std dev.)")
									Me.SetCellStyle(MyRow.Index, c, LabelsStyle)
								Next c

								' A label range is recorded only when the row labels span two or
								' more columns.
								If ColStart - Me.FirstRowLabelCol > 1 Then
									Dim NewRange As New PivotRange(MyRow.Index, MyRow.Index, Me.FirstRowLabelCol, ColStart - 1)
									NewRange.Caption = Measure.Caption & " (Std dev.)"
									Me.RowRanges.Add(NewRange)
									RowInfo.Range = NewRange
								End If

								' Tagging before the scan keeps this row, and the rows of measures
								' already handled, out of the sample.
								Me.Rows(RowInfo.Index).UserData = RowInfo
								Me.CalculatedRowCols.Add(RowInfo)

								' Tagged calculated columns only get the data style; every other
								' column gets its own standard deviation for this measure.
								For c = ColStart To Me.Cols.Count - 1
									If Me.Cols(c).UserData IsNot Nothing Then
										Me.SetCellStyle(MyRow.Index, c, DataStyle)
									Else
										Dim Sum As Double = 0.0
										Dim NumVals As Integer = 0
										Dim NumCols As Integer = 1

										Dim r As Integer
										For r = RowStart To Me.Rows.Count - 1
											' Only data rows whose cell measure matches this
											' measure by UniqueName are counted, so with two
											' measures interleaved down a column each row sample
											' holds only its own measure's values.
											If Me.Rows(r).UserData Is Nothing Then
												Dim CellMeasure As PivotMeasure = CType(Me.GetUserData(r, c), PivotMeasure)
												If CellMeasure IsNot Nothing AndAlso String.Equals(Measure.UniqueName, CellMeasure.UniqueName) Then
													Dim Val As Object = Me.GetData(r, c)
													If Val IsNot Nothing Then
														NumVals += 1
													End If
												End If
											End If
										Next r

										If NumVals > 0 Then
											' The sample is NumVals by 1, filled at (1,1), (2,1)
											' and so on.
											Dim Lengths() As Integer = New Integer() {NumVals, NumCols}
											Dim LowerBounds() As Integer = New Integer() {1, 1}
											Dim CalcVal As Array = Array.CreateInstance(GetType(Double), Lengths, LowerBounds)

											Dim ValIdx As Integer = 0
											For r = RowStart To Me.Rows.Count - 1
												If Me.Rows(r).UserData Is Nothing Then
													Dim CellMeasure As PivotMeasure = CType(Me.GetUserData(r, c), PivotMeasure)
													If CellMeasure IsNot Nothing AndAlso String.Equals(Measure.UniqueName, CellMeasure.UniqueName) Then
														Dim Val As Object = Me.GetData(r, c)
														If Val IsNot Nothing Then
															ValIdx += 1
															' Clamp: values below -1.0E+308 become 0 and values
															' above 1.0E+308 become 1.0E+308.
															CalcVal.SetValue(0, ValIdx, 1)
															If CDbl(Val) < -1.0E+308 Then
																CalcVal.SetValue(0, ValIdx, 1)
															ElseIf CDbl(Val) > 1.0E+308 Then
																CalcVal.SetValue(1.0E+308, ValIdx, 1)
															Else
																CalcVal.SetValue(CDbl(Val), ValIdx, 1)
															End If
														End If
													End If
												End If
											Next r

											Dim Stats As New DescriptiveStatistics
											Stats.SetData(CalcVal, False)
											If Not String.IsNullOrEmpty(Measure.FormatString) Then
												Me.SetData(MyRow.Index, c, Format(Stats.StandardDeviation, Measure.FormatString))
											ElseIf Not String.IsNullOrEmpty(Measure.DisplayFormat) Then
												Me.SetData(MyRow.Index, c, Format(Stats.StandardDeviation, Measure.DisplayFormat))
											Else
												Me.SetData(MyRow.Index, c, FormatNumber(Stats.StandardDeviation, 2, TriState.True, TriState.False, TriState.True))
											End If
											Me.SetCellStyle(MyRow.Index, c, DataStyle)
										End If
									End If
								Next c
							End If
						Next Measure

					Case PivotShowMode.StdDevFirstRow
						'---------------------------------------------------------------------
						'   One row per measure, inserted before the data rows.
						'---------------------------------------------------------------------
						Dim RowIdx As Integer = -1
						Dim DataStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.StdDevFirstRow), CellStyle)
						Dim LabelsStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.RowLabels), CellStyle)

						Dim Measure As PivotMeasure
						For Each Measure In Me.PivotMeasures
							If Measure.Visible Then
								RowIdx += 1
								' Each insert pushes the data rows down one more place.
								Dim MyRow As Row = Me.Rows.Insert(RowStart + RowIdx)
								Dim RowInfo As New CalculatedRowCol(MyRow.Index, PivotShowMode.StdDevFirstRow)

								Dim c As Integer
								For c = Me.FirstRowLabelCol To ColStart - 1
									Me.SetData(MyRow.Index, c, Measure.Caption & " (Std dev.)")
									Me.SetCellStyle(MyRow.Index, c, LabelsStyle)
								Next c

								If ColStart - Me.FirstRowLabelCol > 1 Then
									If Me.RowRanges.Count > 0 Then
										' Row ranges returned by GetRangesFrom at the insertion
										' index shift down one row before the new label range is
										' added.
										Dim Ranges As PivotRanges = CType(Me.RowRanges.GetRangesFrom(MyRow.Index), PivotRanges)
										If Ranges.Count > 0 Then
											Dim Rng As PivotRange
											For Each Rng In Ranges
												Rng.TopRow += 1
												Rng.BottomRow += 1
											Next Rng
										End If
									End If
									Dim NewRange As New PivotRange(MyRow.Index, MyRow.Index, Me.FirstRowLabelCol, ColStart - 1)
									NewRange.Caption = Measure.Caption & " (Std dev.)"
									Me.RowRanges.Add(NewRange)
									RowInfo.Range = NewRange
								End If

								Me.Rows(RowInfo.Index).UserData = RowInfo
								Me.CalculatedRowCols.Add(RowInfo)

								For c = ColStart To Me.Cols.Count - 1
									If Me.Cols(c).UserData IsNot Nothing Then
										Me.SetCellStyle(MyRow.Index, c, DataStyle)
									Else
										Dim Sum As Double = 0.0
										Dim NumVals As Integer = 0
										Dim NumCols As Integer = 1

										Dim r As Integer
										' Scanning from RowStart first meets the inserted
										' standard-deviation rows; their UserData keeps them out
										' of the count and the sample.
										For r = RowStart To Me.Rows.Count - 1
											If Me.Rows(r).UserData Is Nothing Then
												Dim CellMeasure As PivotMeasure = CType(Me.GetUserData(r, c), PivotMeasure)
												If CellMeasure IsNot Nothing AndAlso String.Equals(Measure.UniqueName, CellMeasure.UniqueName) Then
													Dim Val As Object = Me.GetData(r, c)
													If Val IsNot Nothing Then
														NumVals += 1
													End If
												End If
											End If
										Next r

										If NumVals > 0 Then
											' The array is sized from the count of the first pass;
											' the second pass applies the same filters so it fills
											' exactly that many slots.
											Dim Lengths() As Integer = New Integer() {NumVals, NumCols}
											Dim LowerBounds() As Integer = New Integer() {1, 1}
											Dim CalcVal As Array = Array.CreateInstance(GetType(Double), Lengths, LowerBounds)

											Dim ValIdx As Integer = 0
											For r = RowStart To Me.Rows.Count - 1
												If Me.Rows(r).UserData Is Nothing Then
													Dim CellMeasure As PivotMeasure = CType(Me.GetUserData(r, c), PivotMeasure)
													If CellMeasure IsNot Nothing AndAlso String.Equals(Measure.UniqueName, CellMeasure.UniqueName) Then
														Dim Val As Object = Me.GetData(r, c)
														If Val IsNot Nothing Then
															ValIdx += 1
															CalcVal.SetValue(0, ValIdx, 1)
															If CDbl(Val) < -1.0E+308 Then
																CalcVal.SetValue(0, ValIdx, 1)
															ElseIf CDbl(Val) > 1.0E+308 Then
																CalcVal.SetValue(1.0E+308, ValIdx, 1)
															Else
																CalcVal.SetValue(CDbl(Val), ValIdx, 1)
															End If
														End If
													End If
												End If
											Next r

											Dim Stats As New DescriptiveStatistics
											Stats.SetData(CalcVal, False)
											' The format comes from the measure being processed in
											' this iteration.
											If Not String.IsNullOrEmpty(Measure.FormatString) Then
												Me.SetData(MyRow.Index, c, Format(Stats.StandardDeviation, Measure.FormatString))
											ElseIf Not String.IsNullOrEmpty(Measure.DisplayFormat) Then
												Me.SetData(MyRow.Index, c, Format(Stats.StandardDeviation, Measure.DisplayFormat))
											Else
												Me.SetData(MyRow.Index, c, FormatNumber(Stats.StandardDeviation, 2, TriState.True, TriState.False, TriState.True))
											End If
											Me.SetCellStyle(MyRow.Index, c, DataStyle)
										End If
									End If
								Next c
							End If
						Next Measure

					' A single column is inserted before the data, and each data row gets the
					' standard deviation across its data columns.
					Case PivotShowMode.StdDevFirstColumn
						'---------------------------------------------------------------------
						'   A single column inserted before the data columns.
						'---------------------------------------------------------------------
						Dim DataStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.StdDevFirstColumn), CellStyle)
						Dim LabelsStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.ColumnLabels), CellStyle)

						' Inserting at ColStart pushes every data column right by one.
						Dim MyCol As Column = Me.Cols.Insert(ColStart)
						Dim ColInfo As New CalculatedRowCol(MyCol.Index, PivotShowMode.StdDevFirstColumn)

						Dim r As Integer
						For r = Me.FirstColLabelRow To RowStart - 1
							Me.SetData(r, MyCol.Index, "Std dev.")
							Me.SetCellStyle(r, MyCol.Index, LabelsStyle)
						Next r

						If RowStart - Me.FirstColLabelRow > 1 Then
							If Me.ColumnRanges.Count > 0 Then
								' Column ranges returned by GetRangesFrom for the new index move
								' one column right so they stay over their original header cells.
								Dim Ranges As PivotRanges = CType(Me.ColumnRanges.GetRangesFrom(MyCol.Index), PivotRanges)
								If Ranges.Count > 0 Then
									Dim Rng As PivotRange
									For Each Rng In Ranges
										Rng.LeftCol += 1
										Rng.RightCol += 1
									Next Rng
								End If
							End If
							Dim NewRange As New PivotRange(Me.FirstColLabelRow, RowStart - 1, MyCol.Index, MyCol.Index)
							NewRange.Caption = "Std dev."
							Me.ColumnRanges.Add(NewRange)
							ColInfo.Range = NewRange
						End If

						Me.Cols(ColInfo.Index).UserData = ColInfo
						Me.CalculatedRowCols.Add(ColInfo)

						Dim c As Integer
						' Every column tagged StdDevFirstColumn from the new one rightward is
						' processed for each data row.
						For c = MyCol.Index To Me.Cols.Count - 1
							If Me.Cols(c).UserData IsNot Nothing AndAlso Me.Cols(c).UserData.GetType() Is GetType(CalculatedRowCol) Then
								Dim CalcInfo As CalculatedRowCol = CType(Me.Cols(c).UserData, CalculatedRowCol)
								If CalcInfo.ShowMode = PivotShowMode.StdDevFirstColumn Then
									For r = RowStart To Me.Rows.Count - 1
										If Me.Rows(r).UserData IsNot Nothing Then
											Me.SetCellStyle(r, c, DataStyle)
										Else
											Dim CellMeasure As PivotMeasure = CType(Me.GetUserData(r, c), PivotMeasure)
											' If the cell in the calculated column has no measure
											' in its user data, it receives only the style.
											If CellMeasure Is Nothing Then
												Me.SetCellStyle(r, c, DataStyle)
											Else
												Dim Sum As Double = 0.0
												Dim NumRows As Integer = 1
												Dim NumVals As Integer = 0

												Dim ColIdx As Integer
												' Values are taken across row r from the new column
												' rightward, skipping tagged columns, and the result
												' is written at (r, c).
												For ColIdx = MyCol.Index To Me.Cols.Count - 1
													If Me.Cols(ColIdx).UserData Is Nothing Then
														Dim Val As Object = Me.GetData(r, ColIdx)
														If Val IsNot Nothing Then
															NumVals += 1
														End If
													End If
												Next ColIdx

												If NumVals > 0 Then
													' Row sample again: 1 by NumVals, filled at (1,
													' ValIdx).
													Dim Lengths() As Integer = New Integer() {NumRows, NumVals}
													Dim LowerBounds() As Integer = New Integer() {1, 1}
													Dim CalcVal As Array = Array.CreateInstance(GetType(Double), Lengths, LowerBounds)

													Dim ValIdx As Integer = 0
													For ColIdx = MyCol.Index To Me.Cols.Count - 1
														If Me.Cols(ColIdx).UserData Is Nothing Then
															Dim Val As Object = Me.GetData(r, ColIdx)
															If Val IsNot Nothing Then
																ValIdx += 1
																' Zero, then clamp: below -1.0E+308 stores 0, above
																' 1.0E+308 stores 1.0E+308.
																CalcVal.SetValue(0, 1, ValIdx)
																If CDbl(Val) < -1.0E+308 Then
																	CalcVal.SetValue(0, 1, ValIdx)
																ElseIf CDbl(Val) > 1.0E+308 Then
																	CalcVal.SetValue(1.0E+308, 1, ValIdx)
																Else
																	CalcVal.SetValue(CDbl(Val), 1, ValIdx)
																End If
															End If
														End If
													Next ColIdx

													Dim Stats As New DescriptiveStatistics
													Stats.SetData(CalcVal, False)
													' The format comes from the measure held in this
													' row's cell.
													If Not String.IsNullOrEmpty(CellMeasure.FormatString) Then
														Me.SetData(r, c, Format(Stats.StandardDeviation, CellMeasure.FormatString))
													ElseIf Not String.IsNullOrEmpty(CellMeasure.DisplayFormat) Then
														Me.SetData(r, c, Format(Stats.StandardDeviation, CellMeasure.DisplayFormat))
													Else
														Me.SetData(r, c, FormatNumber(Stats.StandardDeviation, 2, TriState.True, TriState.False, TriState.True))
													End If
													Me.SetCellStyle(r, c, DataStyle)
												End If
											End If
										End If
									Next r
								End If
							End If
						Next c

					' A single column is appended after the data, and each data row gets one
					' standard deviation across its data columns.
					Case PivotShowMode.StdDevLastColumn
						'---------------------------------------------------------------------
						'   A single column appended after the data columns.
						'---------------------------------------------------------------------
						Dim DataStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.StdDevLastColumn), CellStyle)
						Dim LabelsStyle As CellStyle = CType(Me.GetPivotStyle(PivotTableStyles.ColumnLabels), CellStyle)

						' Appending leaves every existing column index unchanged, so no column
						' range needs shifting.
						Dim MyCol As Column = Me.Cols.Add()
						Dim ColInfo As New CalculatedRowCol(MyCol.Index, PivotShowMode.StdDevLastColumn)

						Dim r As Integer
						For r = Me.FirstColLabelRow To RowStart - 1
							Me.SetData(r, MyCol.Index, "Std dev.")
							Me.SetCellStyle(r, MyCol.Index, LabelsStyle)
						Next r

						If RowStart - Me.FirstColLabelRow > 1 Then
							Dim NewRange As New PivotRange(Me.FirstColLabelRow, RowStart - 1, MyCol.Index, MyCol.Index)
							NewRange.Caption = "Std dev."
							Me.ColumnRanges.Add(NewRange)
							ColInfo.Range = NewRange
						End If

						Me.Cols(ColInfo.Index).UserData = ColInfo
						Me.CalculatedRowCols.Add(ColInfo)

						Dim c As Integer
						For c = ColStart To Me.Cols.Count - 1
							' Fills only columns whose tag carries the StdDevLastColumn mode,
							' starting from ColStart.
							If Me.Cols(c).UserData IsNot Nothing AndAlso Me.Cols(c).UserData.GetType() Is GetType(CalculatedRowCol) Then
								Dim CalcInfo As CalculatedRowCol = CType(Me.Cols(c).UserData, CalculatedRowCol)
								If CalcInfo.ShowMode = PivotShowMode.StdDevLastColumn Then
									For r = RowStart To Me.Rows.Count - 1
										If Me.Rows(r).UserData IsNot Nothing Then
											Me.SetCellStyle(r, c, DataStyle)
										Else
											Dim CellMeasure As PivotMeasure = CType(Me.GetUserData(r, c), PivotMeasure)
											If CellMeasure Is Nothing Then
												Me.SetCellStyle(r, c, DataStyle)
											Else
												Dim Sum As Double = 0.0
												Dim NumRows As Integer = 1
												Dim NumVals As Integer = 0

												Dim ColIdx As Integer
												' The range runs through MyCol.Index, the appended
												' column; its tag keeps it out, so only data columns
												' contribute.
												For ColIdx = ColStart To MyCol.Index
													If Me.Cols(ColIdx).UserData Is Nothing Then
														Dim Val As Object = Me.GetData(r, ColIdx)
														If Val IsNot Nothing Then
															NumVals += 1
														End If
													End If
												Next ColIdx

												If NumVals > 0 Then
													Dim Lengths() As Integer = New Integer() {NumRows, NumVals}
													Dim LowerBounds() As Integer = New Integer() {1, 1}
													Dim CalcVal As Array = Array.CreateInstance(GetType(Double), Lengths, LowerBounds)

													Dim ValIdx As Integer = 0
													For ColIdx = ColStart To MyCol.Index
														If Me.Cols(ColIdx).UserData Is Nothing Then
															Dim Val As Object = Me.GetData(r, ColIdx)
															If Val IsNot Nothing Then
																ValIdx += 1
																' Same clamp as the other branches, stored in the
																' 1-by-NumVals row sample.
																CalcVal.SetValue(0, 1, ValIdx)
																If CDbl(Val) < -1.0E+308 Then
																	CalcVal.SetValue(0, 1, ValIdx)
																ElseIf CDbl(Val) > 1.0E+308 Then
																	CalcVal.SetValue(1.0E+308, 1, ValIdx)
																Else
																	CalcVal.SetValue(CDbl(Val), 1, ValIdx)
																End If
															End If
														End If
													Next ColIdx

													Dim Stats As New DescriptiveStatistics
													Stats.SetData(CalcVal, False)
													If Not String.IsNullOrEmpty(CellMeasure.FormatString) Then
														Me.SetData(r, c, Format(Stats.StandardDeviation, CellMeasure.FormatString))
													ElseIf Not String.IsNullOrEmpty(CellMeasure.DisplayFormat) Then
														Me.SetData(r, c, Format(Stats.StandardDeviation, CellMeasure.DisplayFormat))
													Else
														Me.SetData(r, c, FormatNumber(Stats.StandardDeviation, 2, TriState.True, TriState.False, TriState.True))
													End If
													' As elsewhere, only cells that received a value get
													' the data style here.
													Me.SetCellStyle(r, c, DataStyle)
												End If
											End If
										End If
									Next r
								End If
							End If
						Next c
				End Select

		End Select
	End Sub

End Class
