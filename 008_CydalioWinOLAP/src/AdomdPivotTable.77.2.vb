' Adds calculated sum rows or sum columns to the flxPivot grid. Where they go depends on the
' requested PivotShowMode and on whether measures are laid out across the columns or down the
' rows. Each added row or column is tagged through its UserData with a CalculatedRowCol, which is
' also recorded in CalculatedRowCols. When the header area is more than one cell deep, a
' PivotRange spanning the new header cells is added to RowRanges or ColumnRanges. Every totals
' loop skips rows or columns whose UserData is set, so sums never count other sums. Totals are
' written as text, formatted by the measure's FormatString, else its NumberFormat, else two
' grouped decimals.
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    'Show Sums and totals
    Private Sub OnShowSums(ByVal MyMode As PivotShowMode)
        ' The grid layout is read once: dataRow and dataColumn mark the first data cell, and the
        ' header cells run from FirstScrollableRow or FirstScrollableColumn up to just before
        ' them. Nothing is added when MeasureCount is zero or when MyMode matches no branch for
        ' the current measure layout. dataRow and dataColumn are not updated after an insert, so
        ' later loops that start at them also pass over the inserted sum cells. Those cells are
        ' skipped only because their UserData tag is already set.
        Dim countMeasures As Integer
        Dim dataRow As Integer
        Dim dataColumn As Integer
        Dim offset As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim total As Double
        Dim cellValue As Object
        Dim sumStyle As CellStyle
        Dim headerStyle As CellStyle
        Dim measure As PivotMeasure
        Dim cellMeasure As PivotMeasure
        Dim sumRow As Row
        Dim sumCol As C1.Win.C1FlexGrid.Column
        Dim calc As CalculatedRowCol
        Dim existing As CalculatedRowCol
        Dim rng As PivotRange
        Dim ranges As PivotRanges

        countMeasures = Me.MeasureCount
        If countMeasures > 0 Then
            dataRow = Me.FirstDataRow
            dataColumn = Me.FirstDataColumn

            ' NotSet and Auto are handled exactly like Columns. Per-measure sums then become
            ' columns, and a single SUM row adds down each column. In the Rows case the roles of
            ' rows and columns swap.
            Select Case Me.MeasurePosition
                Case MeasurePosition.NotSet, MeasurePosition.Auto, MeasurePosition.Columns
                    ' Plain Sums falls into the right-hand case, so for column measures the
                    ' default is one extra column per measure, appended at the right edge.
                    If MyMode = PivotShowMode.Sums OrElse MyMode = PivotShowMode.SumsRight Then
                        'Add a sum column per measure at the end
                        sumStyle = Me.GetStyle(PivotTableStyles.SumColumnLast)
                        headerStyle = Me.GetStyle(PivotTableStyles.ColumnHeader)
                        For Each measure In Me.PivotMeasures
                            If measure.ShowSum Then
                                ' A measure with Width 0 gets no sum column here, while the
                                ' per-measure row branch for Rows layout has no such check.
                                If measure.Width <> 0 Then
                                    ' Cols.Add appends, so no existing column index or range
                                    ' moves. That is why no range shifting is done here, unlike
                                    ' the insert cases.
                                    sumCol = Me.flxPivot.Cols.Add()
                                    calc = New CalculatedRowCol(sumCol.Index, PivotShowMode.SumsRight)
                                    ' Every header row of the new column repeats the caption. With
                                    ' FirstScrollableRow 0 and dataRow 2, rows 0 and 1 both read
                                    ' the measure caption followed by " (Sum)".
                                    For i = Me.FirstScrollableRow To dataRow - 1
                                        Me.SetCellValue(i, sumCol.Index, measure.Caption & " (Sum)")
                                        Me.SetStyle(i, sumCol.Index, headerStyle)
                                    Next
                                    ' A range is added only when there are at least two header
                                    ' rows. With a single header row there is nothing to span, and
                                    ' calc.Range stays unset.
                                    If dataRow - Me.FirstScrollableRow > 1 Then
                                        rng = New PivotRange(Me.FirstScrollableRow, dataRow - 1, sumCol.Index, sumCol.Index)
                                        rng.Caption = measure.Caption & " (Sum)"
                                        Me.ColumnRanges.Add(rng)
                                        calc.Range = rng
                                    End If
                                    ' Tagging the column keeps it out of the j loop below and out
                                    ' of later sum passes, since those read only columns whose
                                    ' UserData is Nothing.
                                    Me.flxPivot.Cols(calc.Index).UserData = calc
                                    Me.CalculatedRowCols.Add(calc)
                                    For i = dataRow To Me.flxPivot.Rows.Count - 1
                                        ' Rows that are already tagged, such as sum rows from an
                                        ' earlier SumsTop or SumsBottom pass, get only the style
                                        ' and stay empty in this column.
                                        If Me.flxPivot.Rows(i).UserData Is Nothing Then
                                            total = 0
                                            ' The scan covers the whole data area but adds only
                                            ' cells whose measure has the same Name. For example,
                                            ' if measures A and B alternate starting at column 3,
                                            ' A's total adds columns 3, 5 and 7, and B's adds 4, 6
                                            ' and 8.
                                            For j = dataColumn To Me.flxPivot.Cols.Count - 1
                                                If Me.flxPivot.Cols(j).UserData Is Nothing Then
                                                    cellMeasure = DirectCast(Me.GetMeasure(i, j), PivotMeasure)
                                                    If cellMeasure IsNot Nothing AndAlso measure.Name = cellMeasure.Name Then
                                                        cellValue = Me.GetCellValue(i, j)
                                                        ' Nothing and zero cells add nothing to the total.
                                                        ' Any other value passes through CDbl, so a cell
                                                        ' holding text that cannot convert to a number
                                                        ' raises an exception here.
                                                        If cellValue IsNot Nothing AndAlso CDbl(cellValue) <> 0 Then
                                                            total += CDbl(cellValue)
                                                        End If
                                                    End If
                                                End If
                                            Next
                                            ' FormatString takes priority over NumberFormat.
                                            ' Without either, FormatNumber gives two decimals, a
                                            ' leading zero, a minus sign rather than parentheses,
                                            ' and group separators, so 1234.5 becomes 1,234.50
                                            ' under an en-US culture.
                                            If Not String.IsNullOrEmpty(measure.FormatString) Then
                                                Me.SetCellValue(i, sumCol.Index, Format(total, measure.FormatString))
                                            ElseIf Not String.IsNullOrEmpty(measure.NumberFormat) Then
                                                Me.SetCellValue(i, sumCol.Index, Format(total, measure.NumberFormat))
                                            Else
                                                Me.SetCellValue(i, sumCol.Index, FormatNumber(total, 2, TriState.True, TriState.False, TriState.True))
                                            End If
                                            ' Data rows get the sum style after their value is
                                            ' written, and tagged rows get the same style in the
                                            ' Else branch.
                                            Me.SetStyle(i, sumCol.Index, sumStyle)
                                        Else
                                            Me.SetStyle(i, sumCol.Index, sumStyle)
                                        End If
                                    Next
                                End If
                            End If
                        Next

                    ElseIf MyMode = PivotShowMode.SumsLeft Then
                        'Insert a sum column per measure before the data
                        offset = -1
                        sumStyle = Me.GetStyle(PivotTableStyles.SumColumnFirst)
                        headerStyle = Me.GetStyle(PivotTableStyles.ColumnHeader)
                        For Each measure In Me.PivotMeasures
                            If measure.ShowSum Then
                                If measure.Width <> 0 Then
                                    ' offset starts at -1 and rises only for measures that
                                    ' actually get a column, so skipped measures leave no gaps.
                                    offset += 1
                                    ' Sum columns land at dataColumn, dataColumn + 1 and so on, in
                                    ' measure order. With dataColumn 3 and two qualifying
                                    ' measures, they occupy columns 3 and 4, and the original
                                    ' first data column moves to 5.
                                    sumCol = Me.flxPivot.Cols.Insert(dataColumn + offset)
                                    ' The CalculatedRowCol index is the insert position, which is
                                    ' the same as sumCol.Index at this point.
                                    calc = New CalculatedRowCol(dataColumn + offset, PivotShowMode.SumsLeft)
                                    For i = Me.FirstScrollableRow To dataRow - 1
                                        Me.SetCellValue(i, sumCol.Index, measure.Caption & " (Sum)")
                                        Me.SetStyle(i, sumCol.Index, headerStyle)
                                    Next
                                    If dataRow - Me.FirstScrollableRow > 1 Then
                                        ' The insert moved every column from the insert position
                                        ' one step right. So each range that GetColumnRanges
                                        ' returns for that index is moved one column right before
                                        ' the new range takes the freed position. This shift runs
                                        ' only when the header is at least two rows deep.
                                        If Me.ColumnRanges.Count > 0 Then
                                            ranges = Me.ColumnRanges.GetColumnRanges(sumCol.Index)
                                            If ranges.Count > 0 Then
                                                For Each rng In ranges
                                                    rng.StartColumn += 1
                                                    rng.EndColumn += 1
                                                Next
                                            End If
                                        End If
                                        rng = New PivotRange(Me.FirstScrollableRow, dataRow - 1, sumCol.Index, sumCol.Index)
                                        rng.Caption = measure.Caption & " (Sum)"
                                        Me.ColumnRanges.Add(rng)
                                        calc.Range = rng
                                    End If
                                    ' The tag is set before the totals loop, so the j loop below
                                    ' skips this column and every sum column inserted before it in
                                    ' this pass.
                                    Me.flxPivot.Cols(calc.Index).UserData = calc
                                    Me.CalculatedRowCols.Add(calc)
                                    For i = dataRow To Me.flxPivot.Rows.Count - 1
                                        ' Tagged rows get only the style. Each untagged data row
                                        ' gets this measure's total across the untagged columns,
                                        ' even though the j loop starts at dataColumn, where the
                                        ' sum columns now sit.
                                        If Me.flxPivot.Rows(i).UserData IsNot Nothing Then
                                            Me.SetStyle(i, sumCol.Index, sumStyle)
                                        Else
                                            total = 0
                                            For j = dataColumn To Me.flxPivot.Cols.Count - 1
                                                If Me.flxPivot.Cols(j).UserData Is Nothing Then
                                                    cellMeasure = DirectCast(Me.GetMeasure(i, j), PivotMeasure)
                                                    If cellMeasure IsNot Nothing AndAlso measure.Name = cellMeasure.Name Then
                                                        cellValue = Me.GetCellValue(i, j)
                                                        If cellValue IsNot Nothing AndAlso CDbl(cellValue) <> 0 Then
                                                            total += CDbl(cellValue)
                                                        End If
                                                    End If
                                                End If
                                            Next
                                            If Not String.IsNullOrEmpty(measure.FormatString) Then
                                                Me.SetCellValue(i, sumCol.Index, Format(total, measure.FormatString))
                                            ElseIf Not String.IsNullOrEmpty(measure.NumberFormat) Then
                                                Me.SetCellValue(i, sumCol.Index, Format(total, measure.NumberFormat))
                                            Else
                                                Me.SetCellValue(i, sumCol.Index, FormatNumber(total, 2, TriState.True, TriState.False, TriState.True))
                                            End If
                                            Me.SetStyle(i, sumCol.Index, sumStyle)
                                        End If
                                    Next
                                End If
                            End If
                        Next

                    ElseIf MyMode = PivotShowMode.SumsTop Then
                        'Insert one sum row above the data
                        sumStyle = Me.GetStyle(PivotTableStyles.SumRowFirst)
                        headerStyle = Me.GetStyle(PivotTableStyles.RowHeader)
                        ' Inserting at dataRow pushes every data row down by one. The sum row then
                        ' sits directly above the data, and index dataRow now refers to it.
                        sumRow = Me.flxPivot.Rows.Insert(dataRow)
                        calc = New CalculatedRowCol(sumRow.Index, PivotShowMode.SumsTop)
                        ' Each row-header column of the new row reads "SUM", because this one row
                        ' totals every measure column by column.
                        For i = Me.FirstScrollableColumn To dataColumn - 1
                            Me.SetCellValue(sumRow.Index, i, "SUM")
                            Me.SetStyle(sumRow.Index, i, headerStyle)
                        Next
                        ' A range spanning the row-header columns is added only when there are at
                        ' least two of them.
                        If dataColumn - Me.FirstScrollableColumn > 1 Then
                            ' The insert moved rows down by one, so the row ranges returned for
                            ' the new index are shifted one row down before the SUM range is
                            ' added.
                            If Me.RowRanges.Count > 0 Then
                                ranges = Me.RowRanges.GetRowRanges(sumRow.Index)
                                If ranges.Count > 0 Then
                                    For Each rng In ranges
                                        rng.StartRow += 1
                                        rng.EndRow += 1
                                    Next
                                End If
                            End If
                            rng = New PivotRange(sumRow.Index, sumRow.Index, Me.FirstScrollableColumn, dataColumn - 1)
                            rng.Caption = "SUM"
                            Me.RowRanges.Add(rng)
                            calc.Range = rng
                        End If
                        ' Tagging the row keeps it out of its own totals and out of any later sum
                        ' pass.
                        Me.flxPivot.Rows(calc.Index).UserData = calc
                        Me.CalculatedRowCols.Add(calc)
                        ' This loop looks for rows, from the new row downwards, tagged with a
                        ' CalculatedRowCol in SumsTop mode. The GetType comparison matches that
                        ' exact type only. Each match, including the new row, recomputes the
                        ' column totals, and the results always go into the new row at
                        ' sumRow.Index.
                        For i = sumRow.Index To Me.flxPivot.Rows.Count - 1
                            If Me.flxPivot.Rows(i).UserData IsNot Nothing Then
                                If Me.flxPivot.Rows(i).UserData.GetType() Is GetType(CalculatedRowCol) Then
                                    existing = DirectCast(Me.flxPivot.Rows(i).UserData, CalculatedRowCol)
                                    If existing.ShowMode = PivotShowMode.SumsTop Then
                                        For j = dataColumn To Me.flxPivot.Cols.Count - 1
                                            If Me.flxPivot.Cols(j).UserData Is Nothing Then
                                                ' The measure is looked up at the tagged row's cell.
                                                ' Where GetMeasure yields Nothing, that column gets
                                                ' no value but is still styled below.
                                                cellMeasure = DirectCast(Me.GetMeasure(i, j), PivotMeasure)
                                                If cellMeasure IsNot Nothing Then
                                                    total = 0
                                                    ' The loop adds every untagged row from the sum row
                                                    ' down, which leaves out the sum row itself and any
                                                    ' other tagged rows. A column holding 10, Nothing
                                                    ' and 5 totals 15.
                                                    For k = sumRow.Index To Me.flxPivot.Rows.Count - 1
                                                        If Me.flxPivot.Rows(k).UserData Is Nothing Then
                                                            cellValue = Me.GetCellValue(k, j)
                                                            If cellValue IsNot Nothing AndAlso CDbl(cellValue) <> 0 Then
                                                                total += CDbl(cellValue)
                                                            End If
                                                        End If
                                                    Next
                                                    ' The formats come from the measure found in that
                                                    ' column, so each column of the SUM row follows its
                                                    ' own measure's format.
                                                    If Not String.IsNullOrEmpty(cellMeasure.FormatString) Then
                                                        Me.SetCellValue(sumRow.Index, j, Format(total, cellMeasure.FormatString))
                                                    ElseIf Not String.IsNullOrEmpty(cellMeasure.NumberFormat) Then
                                                        Me.SetCellValue(sumRow.Index, j, Format(total, cellMeasure.NumberFormat))
                                                    Else
                                                        Me.SetCellValue(sumRow.Index, j, FormatNumber(total, 2, TriState.True, TriState.False, TriState.True))
                                                    End If
                                                End If
                                            End If
                                            ' Styling covers every column from dataColumn on,
                                            ' calculated columns included, so sum columns that
                                            ' cross this row also take the sum-row style.
                                            Me.SetStyle(i, j, sumStyle)
                                        Next
                                    End If
                                End If
                            End If
                        Next

                    ElseIf MyMode = PivotShowMode.SumsBottom Then
                        'Add one sum row below the data
                        sumStyle = Me.GetStyle(PivotTableStyles.SumRowLast)
                        headerStyle = Me.GetStyle(PivotTableStyles.RowHeader)
                        ' Rows.Add appends after all data, so no row index or row range moves and
                        ' no shifting is needed.
                        sumRow = Me.flxPivot.Rows.Add()
                        calc = New CalculatedRowCol(sumRow.Index, PivotShowMode.SumsBottom)
                        For i = Me.FirstScrollableColumn To dataColumn - 1
                            Me.SetCellValue(sumRow.Index, i, "SUM")
                            Me.SetStyle(sumRow.Index, i, headerStyle)
                        Next
                        If dataColumn - Me.FirstScrollableColumn > 1 Then
                            rng = New PivotRange(sumRow.Index, sumRow.Index, Me.FirstScrollableColumn, dataColumn - 1)
                            rng.Caption = "SUM"
                            Me.RowRanges.Add(rng)
                            calc.Range = rng
                        End If
                        Me.flxPivot.Rows(calc.Index).UserData = calc
                        Me.CalculatedRowCols.Add(calc)
                        ' This follows the same pattern as SumsTop, but scans from dataRow and
                        ' matches only rows tagged in SumsBottom mode.
                        For i = dataRow To Me.flxPivot.Rows.Count - 1
                            If Me.flxPivot.Rows(i).UserData IsNot Nothing Then
                                If Me.flxPivot.Rows(i).UserData.GetType() Is GetType(CalculatedRowCol) Then
                                    existing = DirectCast(Me.flxPivot.Rows(i).UserData, CalculatedRowCol)
                                    If existing.ShowMode = PivotShowMode.SumsBottom Then
                                        For j = dataColumn To Me.flxPivot.Cols.Count - 1
                                            If Me.flxPivot.Cols(j).UserData Is Nothing Then
                                                cellMeasure = DirectCast(Me.GetMeasure(i, j), PivotMeasure)
                                                If cellMeasure IsNot Nothing Then
                                                    ' Unlike SumsTop, a column whose measure has Width 0
                                                    ' gets no total here, though it is still styled.
                                                    If cellMeasure.Width <> 0 Then
                                                        total = 0
                                                        ' The range ends at sumRow.Index, the last row,
                                                        ' whose tag excludes it, so every untagged data row
                                                        ' is added.
                                                        For k = dataRow To sumRow.Index
                                                            If Me.flxPivot.Rows(k).UserData Is Nothing Then
                                                                cellValue = Me.GetCellValue(k, j)
                                                                If cellValue IsNot Nothing AndAlso CDbl(cellValue) <> 0 Then
                                                                    total += CDbl(cellValue)
                                                                End If
                                                            End If
                                                        Next
                                                        If Not String.IsNullOrEmpty(cellMeasure.FormatString) Then
                                                            Me.SetCellValue(sumRow.Index, j, Format(total, cellMeasure.FormatString))
                                                        ElseIf Not String.IsNullOrEmpty(cellMeasure.NumberFormat) Then
                                                            Me.SetCellValue(sumRow.Index, j, Format(total, cellMeasure.NumberFormat))
                                                        Else
                                                            Me.SetCellValue(sumRow.Index, j, FormatNumber(total, 2, TriState.True, TriState.False, TriState.True))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                            Me.SetStyle(i, j, sumStyle)
                                        Next
                                    End If
                                End If
                            End If
                        Next
                    End If

                Case MeasurePosition.Rows
                    ' With measures down the rows, Sums means one appended sum row per measure.
                    ' Each column of that row adds only the cells whose measure Name matches.
                    If MyMode = PivotShowMode.Sums OrElse MyMode = PivotShowMode.SumsBottom Then
                        'Add a sum row per measure at the end
                        sumStyle = Me.GetStyle(PivotTableStyles.SumRowLast)
                        headerStyle = Me.GetStyle(PivotTableStyles.RowHeader)
                        For Each measure In Me.PivotMeasures
                            ' There is no Width check here, so every measure with ShowSum gets a
                            ' row.
                            If measure.ShowSum Then
                                ' Appending puts each measure's sum row below the previous one in
                                ' measure order, and no existing row or range moves.
                                sumRow = Me.flxPivot.Rows.Add()
                                calc = New CalculatedRowCol(sumRow.Index, PivotShowMode.SumsBottom)
                                For i = Me.FirstScrollableColumn To dataColumn - 1
                                    Me.SetCellValue(sumRow.Index, i, measure.Caption & " (Sum)")
                                    Me.SetStyle(sumRow.Index, i, headerStyle)
                                Next
                                ' A range spanning the row-header columns is added only when there
                                ' are at least two of them.
                                If dataColumn - Me.FirstScrollableColumn > 1 Then
                                    rng = New PivotRange(sumRow.Index, sumRow.Index, Me.FirstScrollableColumn, dataColumn - 1)
                                    rng.Caption = measure.Caption & " (Sum)"
                                    Me.RowRanges.Add(rng)
                                    calc.Range = rng
                                End If
                                Me.flxPivot.Rows(calc.Index).UserData = calc
                                Me.CalculatedRowCols.Add(calc)
                                ' Each untagged column gets this measure's total over untagged
                                ' data rows. The new row and earlier per-measure sum rows are
                                ' tagged, so they are skipped. Tagged columns get only the style.
                                For j = dataColumn To Me.flxPivot.Cols.Count - 1
                                    If Me.flxPivot.Cols(j).UserData Is Nothing Then
                                        total = 0
                                        For i = dataRow To Me.flxPivot.Rows.Count - 1
                                            If Me.flxPivot.Rows(i).UserData Is Nothing Then
                                                cellMeasure = DirectCast(Me.GetMeasure(i, j), PivotMeasure)
                                                If cellMeasure IsNot Nothing AndAlso measure.Name = cellMeasure.Name Then
                                                    cellValue = Me.GetCellValue(i, j)
                                                    If cellValue IsNot Nothing AndAlso CDbl(cellValue) <> 0 Then
                                                        total += CDbl(cellValue)
                                                    End If
                                                End If
                                            End If
                                        Next
                                        If Not String.IsNullOrEmpty(measure.FormatString) Then
                                            Me.SetCellValue(sumRow.Index, j, Format(total, measure.FormatString))
                                        ElseIf Not String.IsNullOrEmpty(measure.NumberFormat) Then
                                            Me.SetCellValue(sumRow.Index, j, Format(total, measure.NumberFormat))
                                        Else
                                            Me.SetCellValue(sumRow.Index, j, FormatNumber(total, 2, TriState.True, TriState.False, TriState.True))
                                        End If
                                        Me.SetStyle(sumRow.Index, j, sumStyle)
                                    Else
                                        Me.SetStyle(sumRow.Index, j, sumStyle)
                                    End If
                                Next
                            End If
                        Next

                    ElseIf MyMode = PivotShowMode.SumsTop Then
                        'Insert a sum row per measure above the data
                        offset = -1
                        sumStyle = Me.GetStyle(PivotTableStyles.SumRowFirst)
                        headerStyle = Me.GetStyle(PivotTableStyles.RowHeader)
                        For Each measure In Me.PivotMeasures
                            If measure.ShowSum Then
                                offset += 1
                                ' As with the column inserts, offset rises only for measures with
                                ' ShowSum. The sum rows therefore land at dataRow, dataRow + 1 and
                                ' so on; with dataRow 4 and two measures they take rows 4 and 5.
                                sumRow = Me.flxPivot.Rows.Insert(dataRow + offset)
                                calc = New CalculatedRowCol(sumRow.Index, PivotShowMode.SumsTop)
                                For i = Me.FirstScrollableColumn To dataColumn - 1
                                    Me.SetCellValue(sumRow.Index, i, measure.Caption & " (Sum)")
                                    Me.SetStyle(sumRow.Index, i, headerStyle)
                                Next
                                If dataColumn - Me.FirstScrollableColumn > 1 Then
                                    ' The insert moved rows down by one, so the row ranges
                                    ' returned for the new index are shifted down before the new
                                    ' caption range is added.
                                    If Me.RowRanges.Count > 0 Then
                                        ranges = Me.RowRanges.GetRowRanges(sumRow.Index)
                                        If ranges.Count > 0 Then
                                            For Each rng In ranges
                                                rng.StartRow += 1
                                                rng.EndRow += 1
                                            Next
                                        End If
                                    End If
                                    rng = New PivotRange(sumRow.Index, sumRow.Index, Me.FirstScrollableColumn, dataColumn - 1)
                                    rng.Caption = measure.Caption & " (Sum)"
                                    Me.RowRanges.Add(rng)
                                    calc.Range = rng
                                End If
                                ' The row is tagged before its totals are computed, so the i loop
                                ' below, which starts at dataRow, skips it and every earlier
                                ' inserted sum row.
                                Me.flxPivot.Rows(calc.Index).UserData = calc
                                Me.CalculatedRowCols.Add(calc)
                                ' Tagged columns get only the style. Each untagged column gets
                                ' this measure's total over the untagged data rows.
                                For j = dataColumn To Me.flxPivot.Cols.Count - 1
                                    If Me.flxPivot.Cols(j).UserData IsNot Nothing Then
                                        Me.SetStyle(sumRow.Index, j, sumStyle)
                                    Else
                                        total = 0
                                        For i = dataRow To Me.flxPivot.Rows.Count - 1
                                            If Me.flxPivot.Rows(i).UserData Is Nothing Then
                                                cellMeasure = DirectCast(Me.GetMeasure(i, j), PivotMeasure)
                                                If cellMeasure IsNot Nothing AndAlso measure.Name = cellMeasure.Name Then
                                                    cellValue = Me.GetCellValue(i, j)
                                                    If cellValue IsNot Nothing AndAlso CDbl(cellValue) <> 0 Then
                                                        total += CDbl(cellValue)
                                                    End If
                                                End If
                                            End If
                                        Next
                                        If Not String.IsNullOrEmpty(measure.FormatString) Then
                                            Me.SetCellValue(sumRow.Index, j, Format(total, measure.FormatString))
                                        ElseIf Not String.IsNullOrEmpty(measure.NumberFormat) Then
                                            Me.SetCellValue(sumRow.Index, j, Format(total, measure.NumberFormat))
                                        Else
                                            Me.SetCellValue(sumRow.Index, j, FormatNumber(total, 2, TriState.True, TriState.False, TriState.True))
                                        End If
                                        Me.SetStyle(sumRow.Index, j, sumStyle)
                                    End If
                                Next
                            End If
                        Next

                    ElseIf MyMode = PivotShowMode.SumsLeft Then
                        'Insert one sum column before the data
                        sumStyle = Me.GetStyle(PivotTableStyles.SumColumnFirst)
                        headerStyle = Me.GetStyle(PivotTableStyles.ColumnHeader)
                        ' One column is inserted at dataColumn, moving every data column right by
                        ' one. Its header reads "Sum" rather than a measure caption, because it
                        ' adds across all columns of each row.
                        sumCol = Me.flxPivot.Cols.Insert(dataColumn)
                        calc = New CalculatedRowCol(sumCol.Index, PivotShowMode.SumsLeft)
                        For i = Me.FirstScrollableRow To dataRow - 1
                            Me.SetCellValue(i, sumCol.Index, "Sum")
                            Me.SetStyle(i, sumCol.Index, headerStyle)
                        Next
                        ' A range is added only when the header is at least two rows deep.
                        If dataRow - Me.FirstScrollableRow > 1 Then
                            If Me.ColumnRanges.Count > 0 Then
                                ' The insert moved columns right, so the column ranges returned
                                ' for the new index are shifted one column right before the Sum
                                ' range is added.
                                ranges = Me.ColumnRanges.GetColumnRanges(sumCol.Index)
                                If ranges.Count > 0 Then
                                    For Each rng In ranges
                                        rng.StartColumn += 1
                                        rng.EndColumn += 1
                                    Next
                                End If
                            End If
                            rng = New PivotRange(Me.FirstScrollableRow, dataRow - 1, sumCol.Index, sumCol.Index)
                            rng.Caption = "Sum"
                            Me.ColumnRanges.Add(rng)
                            calc.Range = rng
                        End If
                        Me.flxPivot.Cols(calc.Index).UserData = calc
                        Me.CalculatedRowCols.Add(calc)
                        ' This loop visits each column, from the new one rightwards, tagged with a
                        ' CalculatedRowCol in SumsLeft mode. For each such column j, it fills
                        ' every untagged row with the total of that row's untagged cells. Unlike
                        ' SumsTop, the value is written into the visited column j, not into
                        ' sumCol.
                        For j = sumCol.Index To Me.flxPivot.Cols.Count - 1
                            If Me.flxPivot.Cols(j).UserData IsNot Nothing Then
                                If Me.flxPivot.Cols(j).UserData.GetType() Is GetType(CalculatedRowCol) Then
                                    existing = DirectCast(Me.flxPivot.Cols(j).UserData, CalculatedRowCol)
                                    If existing.ShowMode = PivotShowMode.SumsLeft Then
                                        For i = dataRow To Me.flxPivot.Rows.Count - 1
                                            If Me.flxPivot.Rows(i).UserData Is Nothing Then
                                                ' A row is totalled only when GetMeasure finds a
                                                ' measure at the sum column's cell, and that
                                                ' measure's formats are used. The total itself adds
                                                ' cells of every measure in the row.
                                                cellMeasure = DirectCast(Me.GetMeasure(i, j), PivotMeasure)
                                                If cellMeasure IsNot Nothing Then
                                                    total = 0
                                                    ' The loop adds untagged columns from the sum column
                                                    ' rightwards, so the sum column is excluded. A row
                                                    ' holding 2, 3 and Nothing totals 5.
                                                    For k = sumCol.Index To Me.flxPivot.Cols.Count - 1
                                                        If Me.flxPivot.Cols(k).UserData Is Nothing Then
                                                            cellValue = Me.GetCellValue(i, k)
                                                            If cellValue IsNot Nothing AndAlso CDbl(cellValue) <> 0 Then
                                                                total += CDbl(cellValue)
                                                            End If
                                                        End If
                                                    Next
                                                    If Not String.IsNullOrEmpty(cellMeasure.FormatString) Then
                                                        Me.SetCellValue(i, j, Format(total, cellMeasure.FormatString))
                                                    ElseIf Not String.IsNullOrEmpty(cellMeasure.NumberFormat) Then
                                                        Me.SetCellValue(i, j, Format(total, cellMeasure.NumberFormat))
                                                    Else
                                                        Me.SetCellValue(i, j, FormatNumber(total, 2, TriState.True, TriState.False, TriState.True))
                                                    End If
                                                End If
                                            End If
                                            ' Every row in this column is styled, tagged rows
                                            ' included, so sum rows crossing it also take the
                                            ' sum-column style.
                                            Me.SetStyle(i, j, sumStyle)
                                        Next
                                    End If
                                End If
                            End If
                        Next

                    ElseIf MyMode = PivotShowMode.SumsRight Then
                        'Add one sum column after the data
                        sumStyle = Me.GetStyle(PivotTableStyles.SumColumnLast)
                        headerStyle = Me.GetStyle(PivotTableStyles.ColumnHeader)
                        ' Cols.Add appends after all data, so no column index or range moves.
                        sumCol = Me.flxPivot.Cols.Add()
                        calc = New CalculatedRowCol(sumCol.Index, PivotShowMode.SumsRight)
                        For i = Me.FirstScrollableRow To dataRow - 1
                            Me.SetCellValue(i, sumCol.Index, "Sum")
                            Me.SetStyle(i, sumCol.Index, headerStyle)
                        Next
                        If dataRow - Me.FirstScrollableRow > 1 Then
                            rng = New PivotRange(Me.FirstScrollableRow, dataRow - 1, sumCol.Index, sumCol.Index)
                            rng.Caption = "Sum"
                            Me.ColumnRanges.Add(rng)
                            calc.Range = rng
                        End If
                        Me.flxPivot.Cols(calc.Index).UserData = calc
                        Me.CalculatedRowCols.Add(calc)
                        ' This follows the same pattern as SumsLeft, but scans from dataColumn and
                        ' matches only columns tagged in SumsRight mode.
                        For j = dataColumn To Me.flxPivot.Cols.Count - 1
                            If Me.flxPivot.Cols(j).UserData IsNot Nothing Then
                                If Me.flxPivot.Cols(j).UserData.GetType() Is GetType(CalculatedRowCol) Then
                                    existing = DirectCast(Me.flxPivot.Cols(j).UserData, CalculatedRowCol)
                                    If existing.ShowMode = PivotShowMode.SumsRight Then
                                        For i = dataRow To Me.flxPivot.Rows.Count - 1
                                            If Me.flxPivot.Rows(i).UserData Is Nothing Then
                                                cellMeasure = DirectCast(Me.GetMeasure(i, j), PivotMeasure)
                                                If cellMeasure IsNot Nothing Then
                                                    total = 0
                                                    ' k stops at sumCol.Index, the last column, whose
                                                    ' tag excludes it, so every untagged data column in
                                                    ' the row is added.
                                                    For k = dataColumn To sumCol.Index
                                                        If Me.flxPivot.Cols(k).UserData Is Nothing Then
                                                            cellValue = Me.GetCellValue(i, k)
                                                            If cellValue IsNot Nothing AndAlso CDbl(cellValue) <> 0 Then
                                                                total += CDbl(cellValue)
                                                            End If
                                                        End If
                                                    Next
                                                    If Not String.IsNullOrEmpty(cellMeasure.FormatString) Then
                                                        Me.SetCellValue(i, j, Format(total, cellMeasure.FormatString))
                                                    ElseIf Not String.IsNullOrEmpty(cellMeasure.NumberFormat) Then
                                                        Me.SetCellValue(i, j, Format(total, cellMeasure.NumberFormat))
                                                    Else
                                                        Me.SetCellValue(i, j, FormatNumber(total, 2, TriState.True, TriState.False, TriState.True))
                                                    End If
                                                End If
                                            End If
                                            ' Every row of the sum column is styled, including
                                            ' tagged rows that received no value.
                                            Me.SetStyle(i, j, sumStyle)
                                        Next
                                    End If
                                End If
                            End If
                        Next
                    End If
            End Select
        End If

    End Sub
End Class
