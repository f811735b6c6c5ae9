' Adds "% in Set" figures to a pivot grid that is already filled. Each data cell gets its value's
' percentage of its measure's Value on a second line. Depending on the show mode, calculated rows
' or columns are also added that total values and show the total's percentage. The branch taken
' depends first on which axis carries the measures, then on the requested mode. Every added row or
' column is marked by storing a CalculatedRowCol in its UserData and registering it in
' CalculatedRowsCols, and all loops skip lines that carry UserData, so added lines never feed back
' into the sums. When the header area is more than one cell deep, a PivotRange covering it is
' added to ColRanges or RowRanges and attached to the CalculatedRowCol, and existing ranges are
' shifted when an insert pushes grid lines over.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
Inherits PivotTable

#Region " Private Functions "
#Region " Manage % in SET "
	''' <summary>
	''' Expects the grid to be built already, with FixRows and FixCols marking where data starts and
	''' with CubeValue and Measure answering for each cell. Run it once per fill: ordinary data
	''' cells are not marked, so a second pass would append a second percentage to their text and
	''' add another set of calculated lines.
	''' </summary>
	Private Sub OnShowPercentInSet(ByVal MyMode As PivotShowMode)
		Dim Count As Integer
		Dim FirstRow, FirstCol As Integer
		Dim RowIndex, ColIndex, ByColIndex As Integer
		Dim Index, NbValues, RowHeight As Integer
		Dim Total, MaxValue As Double
		Dim CellText As String
		Dim MyMeasure, CellMeasure As PivotMeasure
		Dim CellValue As Object
		Dim ValueStyle, HeaderStyle As CellStyle
		Dim MyRow As C1.Win.C1FlexGrid.Row
		Dim MyColumn As C1.Win.C1FlexGrid.Column
		Dim MyCalculatedRowCol, OtherRowCol As CalculatedRowCol
		Dim MyRange, ShiftedRange As PivotRange
		Dim Ranges As PivotRanges

		' With no measures there is nothing to take a percentage of, so the grid is left
		' untouched.
		Count = Me.MeasuresCount
		If Count <= 0 Then Exit Sub
		' These are read once, before any insert, and serve as the first data row and column in
		' every loop below, so lines inserted later do not move these start points.
		FirstRow = Me.FixRows
		FirstCol = Me.FixCols

		Select Case Me.MeasuresAxis
			' Auto and None are handled exactly like Columns: percentages go into each cell, and
			' totals are built per row or per column depending on the mode.
			Case PivotAxisIndex.Auto, PivotAxisIndex.None, PivotAxisIndex.Columns

#Region " Column "
				For ColIndex = FirstCol To Me.Cols.Count - 1
					' Columns with UserData set are calculated columns added by a show mode;
					' skipping them keeps derived figures out of the percentage pass.
					If Me.Cols(ColIndex).UserData IsNot Nothing Then Continue For
					MaxValue = 0
					For RowIndex = FirstRow To Me.Rows.Count - 1
						If Me.Rows(RowIndex).UserData IsNot Nothing Then Continue For
						MyMeasure = Me.Measure(RowIndex, ColIndex)
						If MyMeasure Is Nothing Then Continue For
						If Not MyMeasure.Visible Then Continue For
						' A measure Value of zero would make the percentage a division by zero, so
						' such cells keep their plain text.
						If MyMeasure.Value = 0 Then Continue For
						CellValue = Me.CubeValue(RowIndex, ColIndex)
						CellText = Me.GetCellText(RowIndex, ColIndex)
						If CellValue IsNot Nothing AndAlso CDbl(CellValue) <> 0 Then
							' MaxValue starts at 0, so a column holding only negative values
							' reports 0.
							If MaxValue < CDbl(CellValue) Then MaxValue = CDbl(CellValue)
							' Appends the share on a second line. For example, a cell showing 25
							' for a measure whose Value is 200 becomes "25" then "(12.50%)".
							' FormatNumber gives two decimals, a leading zero, a minus sign rather
							' than parentheses for negatives, and digit grouping.
							Me.SetCellValue(RowIndex, ColIndex, CellText & vbCrLf & "(" & FormatNumber(100.0 * CDbl(CellValue) / MyMeasure.Value, 2, TriState.True, TriState.False, TriState.True) & "%)")
						End If
					Next
					' Hands the column's largest value, found during this pass, to SetMaxValue
					' with row index 0.
					Me.SetMaxValue(0, ColIndex, MaxValue)
				Next

				' The default mode and OnRight both append one column per measure at the right
				' edge of the grid.
				If MyMode = PivotShowMode.ShowValueAndPercentInSet OrElse MyMode = PivotShowMode.ShowValueAndPercentInSetOnRight Then
					ValueStyle = Me.GetStyle(PivotTableStyles.TableStylePercentInSetRight)
					HeaderStyle = Me.GetStyle(PivotTableStyles.TableStyleColHeader)
					For Each MyMeasure In Me.Measures
						' Hidden measures and those with a zero Value get no column, which also
						' keeps the later division by MyMeasure.Value away from zero.
						If MyMeasure.Visible AndAlso MyMeasure.Value <> 0 Then
							MyColumn = Me.Cols.Add()
							MyCalculatedRowCol = New CalculatedRowCol(MyColumn.Index, PivotShowMode.ShowValueAndPercentInSetOnRight)
							' Every fixed header row, from FirstRowIndex down to the row above the
							' data, gets the caption and the column-header style.
							For RowIndex = Me.FirstRowIndex To FirstRow - 1
								Me.SetCellValue(RowIndex, MyColumn.Index, MyMeasure.Caption & " (% in Set)")
								Me.SetCellStyle(RowIndex, MyColumn.Index, HeaderStyle)
							Next
							' With more than one header row, the caption cells are covered by one
							' PivotRange that is registered both in ColRanges and on the
							' CalculatedRowCol.
							If FirstRow - Me.FirstRowIndex > 1 Then
								MyRange = New PivotRange(Me.FirstRowIndex, FirstRow - 1, MyColumn.Index, MyColumn.Index)
								MyRange.Caption = MyMeasure.Caption & " (% in Set)"
								Me.ColRanges.Add(MyRange)
								MyCalculatedRowCol.AddRange(MyRange)
							End If
							' UserData must be set before the row loop below. Its inner loop runs
							' to Cols.Count - 1, which now includes this new column, and the
							' UserData check is what keeps the column out of its own total.
							Me.Cols(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
							Me.CalculatedRowsCols.Add(MyCalculatedRowCol)
							For RowIndex = FirstRow To Me.Rows.Count - 1
								' Calculated rows added earlier only receive the style; they are
								' not totalled.
								If Me.Rows(RowIndex).UserData IsNot Nothing Then
									Me.SetCellStyle(RowIndex, MyColumn.Index, ValueStyle)
								Else
									Total = 0
									NbValues = 0
									' Sums, across the ordinary columns of this row, the nonzero
									' values whose cell measure has the same UniqueName as the
									' current measure. For example, values 30 and 50 with a
									' measure Value of 400 give 80 and "(20.00%)".
									For ColIndex = FirstCol To Me.Cols.Count - 1
										If Me.Cols(ColIndex).UserData IsNot Nothing Then Continue For
										CellMeasure = Me.Measure(RowIndex, ColIndex)
										If CellMeasure IsNot Nothing AndAlso MyMeasure.UniqueName.Equals(CellMeasure.UniqueName) Then
											CellValue = Me.CubeValue(RowIndex, ColIndex)
											If CellValue IsNot Nothing AndAlso CDbl(CellValue) <> 0 Then
												Total += CDbl(CellValue)
												NbValues += 1
											End If
										End If
									Next
									' The raw total is written first, so a row with nothing to sum
									' still shows 0. It is replaced by formatted text with a
									' percentage only when something was summed and the total is
									' not zero.
									Me.SetCellValue(RowIndex, MyColumn.Index, Total)
									If NbValues > 0 AndAlso Total <> 0 Then
										Me.SetCellValue(RowIndex, MyColumn.Index, Me.FormatValue(MyMeasure, Total) & vbCrLf & "(" & FormatNumber(100.0 * Total / MyMeasure.Value, 2, TriState.True, TriState.False, TriState.True) & "%)")
									End If
									Me.SetCellStyle(RowIndex, MyColumn.Index, ValueStyle)
								End If
							Next
						End If
					Next

				ElseIf MyMode = PivotShowMode.ShowValueAndPercentInSetOnLeft Then
					' Index counts visible measures from 0, so the first goes in at FirstCol, the
					' next at FirstCol + 1, and so on; the new columns keep measure order and all
					' sit before the original data columns.
					Index = -1
					ValueStyle = Me.GetStyle(PivotTableStyles.TableStylePercentInSetLeft)
					HeaderStyle = Me.GetStyle(PivotTableStyles.TableStyleColHeader)
					For Each MyMeasure In Me.Measures
						If MyMeasure.Visible Then
							Index += 1
							MyColumn = Me.Cols.Insert(FirstCol + Index)
							MyCalculatedRowCol = New CalculatedRowCol(FirstCol + Index, PivotShowMode.ShowValueAndPercentInSetOnLeft)
							For RowIndex = Me.FirstRowIndex To FirstRow - 1
								Me.SetCellValue(RowIndex, MyColumn.Index, MyMeasure.Caption & " (% in Set)")
								Me.SetCellStyle(RowIndex, MyColumn.Index, HeaderStyle)
							Next
							' Inserting moved every later grid column one to the right. Ranges
							' that GetRangesAtCol reports at the new index are therefore moved
							' right by one before the new header range is added there.
							If FirstRow - Me.FirstRowIndex > 1 Then
								If Me.ColRanges.Count > 0 Then
									Ranges = Me.ColRanges.GetRangesAtCol(MyColumn.Index)
									If Ranges.Count > 0 Then
										For Each ShiftedRange In Ranges
											ShiftedRange.LeftCol += 1
											ShiftedRange.RightCol += 1
										Next
									End If
								End If
								MyRange = New PivotRange(Me.FirstRowIndex, FirstRow - 1, MyColumn.Index, MyColumn.Index)
								MyRange.Caption = MyMeasure.Caption & " (% in Set)"
								Me.ColRanges.Add(MyRange)
								MyCalculatedRowCol.AddRange(MyRange)
							End If
							' As in the right-hand branch, setting UserData before the row loop
							' keeps this column, and the ones inserted before it, out of the
							' per-row totals.
							Me.Cols(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
							Me.CalculatedRowsCols.Add(MyCalculatedRowCol)
							For RowIndex = FirstRow To Me.Rows.Count - 1
								If Me.Rows(RowIndex).UserData IsNot Nothing Then
									Me.SetCellStyle(RowIndex, MyColumn.Index, ValueStyle)
								Else
									Total = 0
									NbValues = 0
									For ColIndex = FirstCol To Me.Cols.Count - 1
										If Me.Cols(ColIndex).UserData IsNot Nothing Then Continue For
										CellMeasure = Me.Measure(RowIndex, ColIndex)
										If CellMeasure IsNot Nothing AndAlso MyMeasure.UniqueName.Equals(CellMeasure.UniqueName) Then
											CellValue = Me.CubeValue(RowIndex, ColIndex)
											If CellValue IsNot Nothing AndAlso CDbl(CellValue) <> 0 Then
												Total += CDbl(CellValue)
												NbValues += 1
											End If
										End If
									Next
									Me.SetCellValue(RowIndex, MyColumn.Index, Total)
									If NbValues > 0 AndAlso Total <> 0 Then
										Me.SetCellValue(RowIndex, MyColumn.Index, Me.FormatValue(MyMeasure, Total) & vbCrLf & "(" & FormatNumber(100.0 * Total / MyMeasure.Value, 2, TriState.True, TriState.False, TriState.True) & "%)")
									End If
									Me.SetCellStyle(RowIndex, MyColumn.Index, ValueStyle)
								End If
							Next
						End If
					Next

				ElseIf MyMode = PivotShowMode.ShowValueAndPercentInSetOnTop Then
					' OnTop adds a single row, not one per measure, directly above the first data
					' row.
					ValueStyle = Me.GetStyle(PivotTableStyles.TableStylePercentInSetTop)
					HeaderStyle = Me.GetStyle(PivotTableStyles.TableStyleNormal)
					MyRow = Me.Rows.Insert(FirstRow)
					MyCalculatedRowCol = New CalculatedRowCol(MyRow.Index, PivotShowMode.ShowValueAndPercentInSetOnTop)
					For ColIndex = Me.FirstColIndex To FirstCol - 1
						Me.SetCellValue(MyRow.Index, ColIndex, "% In Set")
						Me.SetCellStyle(MyRow.Index, ColIndex, HeaderStyle)
					Next
					' The insert pushed later rows down, so row ranges found at the new index move
					' down one row before a range over the fixed columns is added.
					If FirstCol - Me.FirstColIndex > 1 Then
						If Me.RowRanges.Count > 0 Then
							Ranges = Me.RowRanges.GetRangesAtRow(MyRow.Index)
							If Ranges.Count > 0 Then
								For Each ShiftedRange In Ranges
									ShiftedRange.TopRow += 1
									ShiftedRange.BottomRow += 1
								Next
							End If
						End If
						MyRange = New PivotRange(MyRow.Index, MyRow.Index, Me.FirstColIndex, FirstCol - 1)
						MyRange.Caption = "% In Set"
						Me.RowRanges.Add(MyRange)
						MyCalculatedRowCol.AddRange(MyRange)
					End If
					Me.Rows(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
					Me.CalculatedRowsCols.Add(MyCalculatedRowCol)
					' After the insert, the row at FirstRow is the new row. Its height, raised to
					' at least 42, is applied below to every ordinary data row visited, giving the
					' two-line value-and-percentage text room.
					RowHeight = Me.Rows(FirstRow).Height
					If RowHeight < 42 Then RowHeight = 42
					' Each ordinary column is totalled over all ordinary rows, counting nonzero
					' values only and without filtering by measure.
					For ColIndex = FirstCol To Me.Cols.Count - 1
						If Me.Cols(ColIndex).UserData IsNot Nothing Then Continue For
						Total = 0
						For RowIndex = FirstRow To Me.Rows.Count - 1
							If Me.Rows(RowIndex).UserData IsNot Nothing Then Continue For
							Me.Rows(RowIndex).Height = RowHeight
							CellValue = Me.CubeValue(RowIndex, ColIndex)
							If CellValue IsNot Nothing AndAlso CDbl(CellValue) <> 0 Then Total += CDbl(CellValue)
						Next
						Me.SetCellValue(MyRow.Index, ColIndex, Total)
						If Total <> 0 Then
							' The measure used for the format and the percentage is the one
							' Measure reports at the new row's cell. If none is found or its Value
							' is 0, the plain total stays.
							MyMeasure = Me.Measure(MyRow.Index, ColIndex)
							If MyMeasure IsNot Nothing AndAlso MyMeasure.Value <> 0 Then
								Me.SetCellValue(MyRow.Index, ColIndex, Me.FormatValue(MyMeasure, Total) & vbCrLf & "(" & FormatNumber(100.0 * Total / MyMeasure.Value, 2, TriState.True, TriState.False, TriState.True) & "%)")
							End If
						End If
						Me.SetCellStyle(MyRow.Index, ColIndex, ValueStyle)
					Next

				ElseIf MyMode = PivotShowMode.ShowValueAndPercentInSetOnBottom Then
					ValueStyle = Me.GetStyle(PivotTableStyles.TableStylePercentInSetBottom)
					HeaderStyle = Me.GetStyle(PivotTableStyles.TableStyleNormal)
					' OnBottom appends the single total row after the last row, so no existing
					' range needs shifting and row heights are left as they are.
					MyRow = Me.Rows.Add()
					MyCalculatedRowCol = New CalculatedRowCol(MyRow.Index, PivotShowMode.ShowValueAndPercentInSetOnBottom)
					For ColIndex = Me.FirstColIndex To FirstCol - 1
						Me.SetCellValue(MyRow.Index, ColIndex, "% In Set")
						Me.SetCellStyle(MyRow.Index, ColIndex, HeaderStyle)
					Next
					If FirstCol - Me.FirstColIndex > 1 Then
						MyRange = New PivotRange(MyRow.Index, MyRow.Index, Me.FirstColIndex, FirstCol - 1)
						MyRange.Caption = "% In Set"
						Me.RowRanges.Add(MyRange)
						MyCalculatedRowCol.AddRange(MyRange)
					End If
					Me.Rows(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
					Me.CalculatedRowsCols.Add(MyCalculatedRowCol)
					For ColIndex = FirstCol To Me.Cols.Count - 1
						If Me.Cols(ColIndex).UserData IsNot Nothing Then Continue For
						Total = 0
						For RowIndex = FirstRow To Me.Rows.Count - 1
							If Me.Rows(RowIndex).UserData IsNot Nothing Then Continue For
							CellValue = Me.CubeValue(RowIndex, ColIndex)
							If CellValue IsNot Nothing AndAlso CDbl(CellValue) <> 0 Then Total += CDbl(CellValue)
						Next
						Me.SetCellValue(MyRow.Index, ColIndex, Total)
						If Total <> 0 Then
							MyMeasure = Me.Measure(MyRow.Index, ColIndex)
							If MyMeasure IsNot Nothing AndAlso MyMeasure.Value <> 0 Then
								Me.SetCellValue(MyRow.Index, ColIndex, Me.FormatValue(MyMeasure, Total) & vbCrLf & "(" & FormatNumber(100.0 * Total / MyMeasure.Value, 2, TriState.True, TriState.False, TriState.True) & "%)")
							End If
						End If
						Me.SetCellStyle(MyRow.Index, ColIndex, ValueStyle)
					Next
				End If
#End Region

			' Measures on rows: the same per-cell percentage pass runs, without MaxValue tracking,
			' and the modes below build their totals per column instead.
			Case PivotAxisIndex.Rows

#Region " Rows "
				For RowIndex = FirstRow To Me.Rows.Count - 1
					If Me.Rows(RowIndex).UserData IsNot Nothing Then Continue For
					For ColIndex = FirstCol To Me.Cols.Count - 1
						If Me.Cols(ColIndex).UserData IsNot Nothing Then Continue For
						MyMeasure = Me.Measure(RowIndex, ColIndex)
						If MyMeasure Is Nothing Then Continue For
						If Not MyMeasure.Visible Then Continue For
						If MyMeasure.Value = 0 Then Continue For
						CellValue = Me.CubeValue(RowIndex, ColIndex)
						CellText = Me.GetCellText(RowIndex, ColIndex)
						If CellValue IsNot Nothing AndAlso CDbl(CellValue) <> 0 Then
							Me.SetCellValue(RowIndex, ColIndex, CellText & vbCrLf & "(" & FormatNumber(100.0 * CDbl(CellValue) / MyMeasure.Value, 2, TriState.True, TriState.False, TriState.True) & "%)")
						End If
					Next
				Next

				' The default mode and OnBottom append one row per visible measure below the data.
				If MyMode = PivotShowMode.ShowValueAndPercentInSet OrElse MyMode = PivotShowMode.ShowValueAndPercentInSetOnBottom Then
					ValueStyle = Me.GetStyle(PivotTableStyles.TableStylePercentInSetBottom)
					HeaderStyle = Me.GetStyle(PivotTableStyles.TableStyleNormal)
					For Each MyMeasure In Me.Measures
						If MyMeasure.Visible Then
							MyRow = Me.Rows.Add()
							MyCalculatedRowCol = New CalculatedRowCol(MyRow.Index, PivotShowMode.ShowValueAndPercentInSetOnBottom)
							For ColIndex = Me.FirstColIndex To FirstCol - 1
								Me.SetCellValue(MyRow.Index, ColIndex, MyMeasure.Caption & " (% in Set)")
								Me.SetCellStyle(MyRow.Index, ColIndex, HeaderStyle)
							Next
							If FirstCol - Me.FirstColIndex > 1 Then
								MyRange = New PivotRange(MyRow.Index, MyRow.Index, Me.FirstColIndex, FirstCol - 1)
								MyRange.Caption = MyMeasure.Caption & " (% in Set)"
								Me.RowRanges.Add(MyRange)
								MyCalculatedRowCol.AddRange(MyRange)
							End If
							Me.Rows(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
							Me.CalculatedRowsCols.Add(MyCalculatedRowCol)
							' For each ordinary column, sums down the ordinary rows the nonzero
							' values of cells whose measure matches this row's measure by
							' UniqueName. Calculated columns only get the value style.
							For ColIndex = FirstCol To Me.Cols.Count - 1
								If Me.Cols(ColIndex).UserData IsNot Nothing Then
									Me.SetCellStyle(MyRow.Index, ColIndex, ValueStyle)
								Else
									Total = 0
									NbValues = 0
									For RowIndex = FirstRow To Me.Rows.Count - 1
										If Me.Rows(RowIndex).UserData IsNot Nothing Then Continue For
										CellMeasure = Me.Measure(RowIndex, ColIndex)
										If CellMeasure IsNot Nothing AndAlso MyMeasure.UniqueName.Equals(CellMeasure.UniqueName) Then
											CellValue = Me.CubeValue(RowIndex, ColIndex)
											If CellValue IsNot Nothing AndAlso CDbl(CellValue) <> 0 Then
												Total += CDbl(CellValue)
												NbValues += 1
											End If
										End If
									Next
									Me.SetCellValue(MyRow.Index, ColIndex, Total)
									If Total <> 0 AndAlso NbValues > 0 Then
										Me.SetCellValue(MyRow.Index, ColIndex, Me.FormatValue(MyMeasure, Total) & vbCrLf & "(" & FormatNumber(100.0 * Total / MyMeasure.Value, 2, TriState.True, TriState.False, TriState.True) & "%)")
									End If
									Me.SetCellStyle(MyRow.Index, ColIndex, ValueStyle)
								End If
							Next
						End If
					Next

				ElseIf MyMode = PivotShowMode.ShowValueAndPercentInSetOnTop Then
					' As with left-hand columns, Index places the first visible measure's row at
					' FirstRow and each later one just below the previous, keeping measure order
					' above the data rows.
					Index = -1
					ValueStyle = Me.GetStyle(PivotTableStyles.TableStylePercentInSetTop)
					HeaderStyle = Me.GetStyle(PivotTableStyles.TableStyleNormal)
					For Each MyMeasure In Me.Measures
						If MyMeasure.Visible Then
							Index += 1
							MyRow = Me.Rows.Insert(FirstRow + Index)
							MyCalculatedRowCol = New CalculatedRowCol(MyRow.Index, PivotShowMode.ShowValueAndPercentInSetOnTop)
							For ColIndex = Me.FirstColIndex To FirstCol - 1
								Me.SetCellValue(MyRow.Index, ColIndex, MyMeasure.Caption & " (% in Set)")
								Me.SetCellStyle(MyRow.Index, ColIndex, HeaderStyle)
							Next
							' Ranges at the new row index are pushed down one row to follow the
							' rows that the insert moved.
							If FirstCol - Me.FirstColIndex > 1 Then
								If Me.RowRanges.Count > 0 Then
									Ranges = Me.RowRanges.GetRangesAtRow(MyRow.Index)
									If Ranges.Count > 0 Then
										For Each ShiftedRange In Ranges
											ShiftedRange.TopRow += 1
											ShiftedRange.BottomRow += 1
										Next
									End If
								End If
								MyRange = New PivotRange(MyRow.Index, MyRow.Index, Me.FirstColIndex, FirstCol - 1)
								MyRange.Caption = MyMeasure.Caption & " (% in Set)"
								Me.RowRanges.Add(MyRange)
								MyCalculatedRowCol.AddRange(MyRange)
							End If
							Me.Rows(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
							Me.CalculatedRowsCols.Add(MyCalculatedRowCol)
							For ColIndex = FirstCol To Me.Cols.Count - 1
								If Me.Cols(ColIndex).UserData IsNot Nothing Then
									Me.SetCellStyle(MyRow.Index, ColIndex, ValueStyle)
								Else
									Total = 0
									NbValues = 0
									For RowIndex = FirstRow To Me.Rows.Count - 1
										If Me.Rows(RowIndex).UserData IsNot Nothing Then Continue For
										CellMeasure = Me.Measure(RowIndex, ColIndex)
										If CellMeasure IsNot Nothing AndAlso MyMeasure.UniqueName.Equals(CellMeasure.UniqueName) Then
											CellValue = Me.CubeValue(RowIndex, ColIndex)
											If CellValue IsNot Nothing AndAlso CDbl(CellValue) <> 0 Then
												Total += CDbl(CellValue)
												NbValues += 1
											End If
										End If
									Next
									Me.SetCellValue(MyRow.Index, ColIndex, Total)
									If Total <> 0 AndAlso NbValues > 0 Then
										Me.SetCellValue(MyRow.Index, ColIndex, Me.FormatValue(MyMeasure, Total) & vbCrLf & "(" & FormatNumber(100.0 * Total / MyMeasure.Value, 2, TriState.True, TriState.False, TriState.True) & "%)")
									End If
									Me.SetCellStyle(MyRow.Index, ColIndex, ValueStyle)
								End If
							Next
						End If
					Next

				ElseIf MyMode = PivotShowMode.ShowValueAndPercentInSetOnLeft Then
					' OnLeft with measures on rows adds one column in front of the data. It fills
					' that column only on rows covered by a ShowTotalOnLeft calculated column;
					' with no such column, the new column holds just its header.
					MyColumn = Me.Cols.Insert(FirstCol)
					ValueStyle = Me.GetStyle(PivotTableStyles.TableStylePercentInSetLeft)
					HeaderStyle = Me.GetStyle(PivotTableStyles.TableStyleNormal)
					MyCalculatedRowCol = New CalculatedRowCol(MyColumn.Index, PivotShowMode.ShowValueAndPercentInSetOnLeft)
					For RowIndex = Me.FirstRowIndex To FirstRow - 1
						Me.SetCellValue(RowIndex, MyColumn.Index, "% In Set")
						Me.SetCellStyle(RowIndex, MyColumn.Index, HeaderStyle)
					Next
					' As with row inserts, column ranges at the new index shift right by one
					' column before the header range is added.
					If FirstRow - Me.FirstRowIndex > 1 Then
						If Me.ColRanges.Count > 0 Then
							Ranges = Me.ColRanges.GetRangesAtCol(MyColumn.Index)
							If Ranges.Count > 0 Then
								For Each ShiftedRange In Ranges
									ShiftedRange.LeftCol += 1
									ShiftedRange.RightCol += 1
								Next
							End If
						End If
						MyRange = New PivotRange(Me.FirstRowIndex, FirstRow - 1, MyColumn.Index, MyColumn.Index)
						MyRange.Caption = "% In Set"
						Me.ColRanges.Add(MyRange)
						MyCalculatedRowCol.AddRange(MyRange)
					End If
					Me.Cols(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
					Me.CalculatedRowsCols.Add(MyCalculatedRowCol)
					' Scanning starts at the new column, but its own ShowMode is OnLeft, so it is
					' never taken as a totals column.
					For ColIndex = MyColumn.Index To Me.Cols.Count - 1
						' GetType() Is compares the exact type, so UserData of any other type,
						' including a derived one, is passed over.
						If Me.Cols(ColIndex).UserData IsNot Nothing AndAlso Me.Cols(ColIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
							OtherRowCol = CType(Me.Cols(ColIndex).UserData, CalculatedRowCol)
							If OtherRowCol.ShowMode = PivotShowMode.ShowTotalOnLeft Then
								For RowIndex = FirstRow To Me.Rows.Count - 1
									If Me.Rows(RowIndex).UserData Is Nothing Then
										MyMeasure = Me.Measure(RowIndex, ColIndex)
										If MyMeasure IsNot Nothing Then
											Total = 0
											' Each row's total sums every ordinary column from the
											' new column rightward, with zeros included and
											' without regard to measure. Each ShowTotalOnLeft
											' column found rewrites the same cells, so with
											' several of them the last one that has a measure on
											' the row decides the format and the percentage.
											For ByColIndex = MyColumn.Index To Me.Cols.Count - 1
												If Me.Cols(ByColIndex).UserData Is Nothing Then
													CellValue = Me.CubeValue(RowIndex, ByColIndex)
													If CellValue IsNot Nothing Then Total += CDbl(CellValue)
												End If
											Next
											Me.SetCellValue(RowIndex, MyColumn.Index, Total)
											If Total <> 0 AndAlso MyMeasure.Value <> 0 Then
												Me.SetCellValue(RowIndex, MyColumn.Index, Me.FormatValue(MyMeasure, Total) & vbCrLf & "(" & FormatNumber(100.0 * Total / MyMeasure.Value, 2, TriState.True, TriState.False, TriState.True) & "%)")
											End If
										End If
									End If
									' The value style lands on the cell of the totals column at
									' ColIndex, for every row, calculated ones included.
									Me.SetCellStyle(RowIndex, ColIndex, ValueStyle)
								Next
							End If
						End If
					Next

				ElseIf MyMode = PivotShowMode.ShowValueAndPercentInSetOnRight Then
					' OnRight appends the column at the far right and, like OnLeft, fills it only
					' on rows covered by a ShowTotalOnRight column.
					MyColumn = Me.Cols.Add()
					ValueStyle = Me.GetStyle(PivotTableStyles.TableStylePercentInSetRight)
					HeaderStyle = Me.GetStyle(PivotTableStyles.TableStyleNormal)
					MyCalculatedRowCol = New CalculatedRowCol(MyColumn.Index, PivotShowMode.ShowValueAndPercentInSetOnRight)
					For RowIndex = Me.FirstRowIndex To FirstRow - 1
						Me.SetCellValue(RowIndex, MyColumn.Index, "% In Set")
						Me.SetCellStyle(RowIndex, MyColumn.Index, HeaderStyle)
					Next
					If FirstRow - Me.FirstRowIndex > 1 Then
						MyRange = New PivotRange(Me.FirstRowIndex, FirstRow - 1, MyColumn.Index, MyColumn.Index)
						MyRange.Caption = "% In Set"
						Me.ColRanges.Add(MyRange)
						MyCalculatedRowCol.AddRange(MyRange)
					End If
					Me.Cols(MyCalculatedRowCol.Index).UserData = MyCalculatedRowCol
					Me.CalculatedRowsCols.Add(MyCalculatedRowCol)
					For ColIndex = FirstCol To Me.Cols.Count - 1
						If Me.Cols(ColIndex).UserData IsNot Nothing AndAlso Me.Cols(ColIndex).UserData.GetType() Is GetType(CalculatedRowCol) Then
							OtherRowCol = CType(Me.Cols(ColIndex).UserData, CalculatedRowCol)
							If OtherRowCol.ShowMode = PivotShowMode.ShowTotalOnRight Then
								For RowIndex = FirstRow To Me.Rows.Count - 1
									If Me.Rows(RowIndex).UserData Is Nothing Then
										MyMeasure = Me.Measure(RowIndex, ColIndex)
										If MyMeasure IsNot Nothing Then
											Total = 0
											' Sums only the ordinary columns left of the new one,
											' so the appended column is excluded. For example,
											' values 10, 20 and 30 on a row give 60, and with a
											' measure Value of 240 the cell reads 60 then
											' "(25.00%)".
											For ByColIndex = FirstCol To MyColumn.Index - 1
												If Me.Cols(ByColIndex).UserData Is Nothing Then
													CellValue = Me.CubeValue(RowIndex, ByColIndex)
													If CellValue IsNot Nothing Then Total += CDbl(CellValue)
												End If
											Next
											Me.SetCellValue(RowIndex, MyColumn.Index, Total)
											If Total <> 0 AndAlso MyMeasure.Value <> 0 Then
												Me.SetCellValue(RowIndex, MyColumn.Index, Me.FormatValue(MyMeasure, Total) & vbCrLf & "(" & FormatNumber(100.0 * Total / MyMeasure.Value, 2, TriState.True, TriState.False, TriState.True) & "%)")
											End If
										End If
									End If
									Me.SetCellStyle(RowIndex, ColIndex, ValueStyle)
								Next
							End If
						End If
					Next
				End If
#End Region

		End Select
	End Sub

#End Region
#End Region


End Class
